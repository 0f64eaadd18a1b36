''' <summary>
''' Tests the group manager D_GroupMan, whose grid lists one row per favourite with an ID, a
''' thumbnail and a group name. Each test seeds the favourites file, edits groups through the text
''' box, combo box, grid and buttons, and checks the grid with Rows and the file with ReadFavorites.
''' Nothing is written until OK, and Cancel leaves the file as it was.
''' </summary>
Public Class GroupManTests
    Inherits FormTest

    Private Shared Function OpenManager() As D_GroupMan
        Dim man As New D_GroupMan
        man.Show()
        Application.DoEvents()
        Return man
    End Function

    Private Shared Function Rows(man As D_GroupMan) As IEnumerable(Of String)
        Return man.dgvGroup.Rows.Cast(Of DataGridViewRow)().Select(Function(r) $"{r.Cells("ID").Value} {r.Cells("GroupName").Value}")
    End Function

    <Fact>
    Public Sub ListsEntriesAddsANewGroupRefusesAnExistingOneAndSaves()
        WriteFavorites(Entry(StampFormID.NORMAL, group:="G1"), Entry(StampFormID.SQUARE, 50, 50, group:="G2"))
        Dim man = OpenManager()
        Assert.Equal({"0 G1", "1 G2"}, Rows(man))
        Assert.All(man.dgvGroup.Rows.Cast(Of DataGridViewRow)(), Sub(r) Assert.IsAssignableFrom(Of Image)(r.Cells("Image").Value))

        ' G3 is new, so it becomes row 2 and a choice in cmbGroup; G1 already exists, so adding it
        ' is refused with the one box.
        man.txtNewGroup.Text = "G3"
        man.btnGroupAdd.PerformClick()
        man.txtNewGroup.Text = "G1"
        man.btnGroupAdd.PerformClick()
        Assert.Single(Answered)
        Assert.Equal({"0 G1", "1 G2", "2 G3"}, Rows(man))
        Assert.Contains("G3", man.cmbGroup.Items.Cast(Of String)())

        man.dgvGroup.CurrentCell = man.dgvGroup.Rows(0).Cells("GroupName")
        man.dgvGroup.BeginEdit(True)
        ' The GroupName cell edits through a ComboBox, so the new group is chosen as its
        ' SelectedItem.
        CType(man.dgvGroup.EditingControl, ComboBox).SelectedItem = "G3"
        man.dgvGroup.EndEdit()
        ' With the data file replaced by a folder, OK brings a second box and the manager stays
        ' open; once the folder is gone, OK writes three entries, including the added G3 row.
        File.Delete(Path.Combine("Data", "FavoriteStamps.xml"))
        Directory.CreateDirectory(Path.Combine("Data", "FavoriteStamps.xml"))
        man.OK_Button.PerformClick()
        Assert.Equal(2, Answered.Count)
        Assert.False(man.IsDisposed)
        Directory.Delete(Path.Combine("Data", "FavoriteStamps.xml"))
        man.OK_Button.PerformClick()
        Assert.Equal({"G3", "G2", "G3"}, ReadFavorites().Select(Function(s) s.GroupName))
    End Sub

    <Fact>
    Public Sub DeleteUngroupsAndDropsTwinsChangeMovesRowsAndCancelWritesNothing()
        WriteFavorites(Entry(StampFormID.NORMAL, group:="G1"), Entry(StampFormID.NORMAL),
                       Entry(StampFormID.SQUARE, 50, 50, group:="G1"), Entry(StampFormID.CIRCLE, group:="G2"))
        Dim man = OpenManager()
        man.cmbGroup.SelectedItem = "G1"
        ' Deleting G1 moves its entries to グループなし, where the normal one twins the existing
        ' ungrouped entry and one of the two is dropped, leaving three rows renumbered from 0.
        ' Deleting グループなし itself is refused with a box.
        man.btnGroupDel.PerformClick()
        Assert.Equal({"0 グループなし", "1 グループなし", "2 G2"}, Rows(man))
        man.cmbGroup.SelectedItem = "グループなし"
        man.btnGroupDel.PerformClick()
        Assert.Single(Answered)
        Assert.Equal(3, man.dgvGroup.Rows.Count)

        man.dgvGroup.ClearSelection()
        man.dgvGroup.Rows(0).Selected = True
        man.cmbGroup.SelectedItem = "G2"
        man.btnGroupChange.PerformClick()
        Assert.Equal({"0 G2", "1 グループなし", "2 G2"}, Rows(man))
        man.Cancel_Button.PerformClick()
        Assert.Equal({"G1", "グループなし", "G1", "G2"}, ReadFavorites().Select(Function(s) s.GroupName))
    End Sub

End Class
