''' <summary>
''' Drives the favourites window F_FavoView through its real controls and checks both what it shows
''' and what reaches the favourites file. Each test seeds the file with WriteFavorites, opens a
''' window with OpenView, selects rows with Pick, and then clicks buttons and menus or raises list
''' events through the base class's Raise. Results are read back with ReadFavorites or from the
''' controls. Edits stay in the window until Close writes them, so several tests check the file both
''' before and after that click. Modal boxes are answered or closed by the base class timer, and
''' Answered records their captions.
''' </summary>
Public Class FavoViewTests
    Inherits FormTest

    ''' <summary>
    ''' Show followed by DoEvents lets the window's load handling run, so the list, thumbnails and
    ''' groups are filled before a test reads them.
    ''' </summary>
    Private Shared Function OpenView() As F_FavoView
        Dim view As New F_FavoView
        view.Show()
        Application.DoEvents()
        Return view
    End Function

    ''' <summary>Selects the items and releases the mouse on the list, as a click does.</summary>
    Private Shared Sub Pick(view As F_FavoView, ParamArray indices() As Integer)
        ' Clearing first makes the selection exactly the given indices; otherwise rows picked in
        ' an earlier call would stay selected and join a later delete or use.
        view.lvwFavorite.SelectedItems.Clear()
        For Each i In indices
            view.lvwFavorite.Items(i).Selected = True
        Next
        ' Raise calls the protected OnMouseUp and then pumps messages, so whatever the window does
        ' on a mouse release, such as refreshing the preview, has finished when Pick returns.
        Raise(view.lvwFavorite, "MouseUp", New MouseEventArgs(MouseButtons.Left, 1, 0, 0, 0))
    End Sub

    ''' <summary>
    ''' Yields one header per item in item order, not one per group, so a group reappears wherever
    ''' its items do: entries written as G1, G2, G1 give G1, G2, G1.
    ''' </summary>
    Private Shared Function Headers(view As F_FavoView) As IEnumerable(Of String)
        Return view.lvwFavorite.Items.Cast(Of ListViewItem)().Select(Function(i) i.Group.Header)
    End Function

    <Fact>
    Public Sub ListsEntriesUnderTheirGroupsWithThumbnailsAndPreviewsTheSelected()
        ' The ring keeps the default 80 by 80 size with CircleWide 10, so in its preview the point
        ' 5,40 lies inside the left band of the ring while the centre 40,40 lies in its hole.
        Dim ring = Entry(StampFormID.CIRCLE, group:="G1")
        ring.CircleWide = 10
        WriteFavorites(Entry(StampFormID.NORMAL, group:="G1"), Entry(StampFormID.SQUAREnoIMAGE, 100, 50, "#0000FF", "G2"), ring)
        Dim view = OpenView()
        ' Items keep file order rather than being sorted by group, and each gets its own
        ' thumbnail: ImageIndex 0, 1 and 2 against three images in imgListL.
        Assert.Equal({"G1", "G2", "G1"}, Headers(view))
        Assert.Equal({0, 1, 2}, view.lvwFavorite.Items.Cast(Of ListViewItem)().Select(Function(i) i.ImageIndex))
        Assert.Equal(3, view.imgListL.Images.Count)

        Pick(view, 1)
        Assert.True(view.pbxPreview.Visible)
        ' The preview takes the entry's own size and colour; colours are compared as ARGB values
        ' because Color equality also weighs whether a colour is a named one.
        Assert.Equal(New Size(100, 50), view.pbxPreview.Size)
        Assert.Equal(Color.Blue.ToArgb(), view.pbxPreview.BackColor.ToArgb())
        Assert.True(Covers(view.pbxPreview.Region, 1, 1))
        Pick(view, 2)
        Assert.Equal(New Size(80, 80), view.pbxPreview.Size)
        Assert.True(Covers(view.pbxPreview.Region, 5, 40))
        Assert.False(Covers(view.pbxPreview.Region, 40, 40))
    End Sub

    <Fact>
    Public Sub UseByButtonMenuOrDoubleClickReturnsTheIndexAndWritesItInUse()
        ' Each way of using an entry runs on a freshly written file and a new window, because a
        ' use rewrites the in-use flags and closes the window.
        Dim uses As Action(Of F_FavoView)() = {
            Sub(v) v.btnUse.PerformClick(),
            Sub(v) v.tsmUseThis.PerformClick(),
            Sub(v) Raise(v.lvwFavorite, "DoubleClick", EventArgs.Empty)}
        For Each use In uses
            WriteFavorites(Entry(StampFormID.NORMAL, inUse:=True), Entry(StampFormID.SQUARE))
            Dim view = OpenView()
            Pick(view, 1)
            use(view)
            ' Using row 1 sets SelectIndex to 1, disposes the window, and moves the in-use flag in
            ' the file from entry 0 to entry 1.
            Assert.Equal(1, view.SelectIndex)
            Assert.True(view.IsDisposed)
            Assert.Equal({False, True}, ReadFavorites().Select(Function(s) s.IsUseThis))
        Next
    End Sub

    <Fact>
    Public Sub DeleteByButtonMenuOrKeyRemovesTheSelectedAndOnlySaveWrites()
        WriteFavorites({10, 20, 30, 40, 50, 60}.Select(Function(w) Entry(StampFormID.NORMAL, w, w)).ToArray())
        Dim view = OpenView()
        ' Trace: deleting rows 1 and 3 removes 20 and 40, leaving 10, 30, 50, 60; deleting row 0
        ' by menu removes 10; deleting row 2 with the Delete key removes 60, leaving 30 and 50.
        Pick(view, 1, 3)
        view.btnDel.PerformClick()
        Pick(view, 0)
        view.tsmDelete.PerformClick()
        Pick(view, 2)
        Raise(view.lvwFavorite, "KeyUp", New KeyEventArgs(Keys.Delete))
        ' Deletions change only the list; the file still holds all six entries until Close writes
        ' it, and closing without a use leaves SelectIndex at -1.
        Assert.Equal(6, ReadFavorites().Count)
        view.btnClose.PerformClick()
        Assert.Equal({30, 50}, ReadFavorites().Select(Function(s) s.Width))
        Assert.Equal(-1, view.SelectIndex)

        ' A second window over the saved 30, 50 list deletes row 0 and then cancels; the file is
        ' unchanged.
        Dim cancelled = OpenView()
        Pick(cancelled, 0)
        cancelled.btnDel.PerformClick()
        cancelled.btnCancel.PerformClick()
        Assert.Equal({30, 50}, ReadFavorites().Select(Function(s) s.Width))
        Assert.Equal(-1, cancelled.SelectIndex)

        Dim locked = OpenView()
        ' Swapping the data file for a folder of the same name makes writing it fail.
        File.Delete(Path.Combine("Data", "FavoriteStamps.xml"))
        Directory.CreateDirectory(Path.Combine("Data", "FavoriteStamps.xml"))
        ' The test expects these two clicks to bring two boxes captioned 確認, both closed by the
        ' timer since no answer is queued, and the window to stay open.
        locked.btnGroup.PerformClick()
        locked.btnClose.PerformClick()
        Assert.False(locked.IsDisposed)
        Assert.Equal({"確認", "確認"}, Answered)
    End Sub

    <Fact>
    Public Sub DroppedImagesTakeTheCheckedShapeAndOtherFilesAreSkipped()
        Dim view = OpenView()
        ' With Square checked, an image entry made from a drop is saved as SQUARE, the form with
        ' an image, pointing at the dropped file.
        view.rdoSquare.Checked = True
        Dim img = MakeImage("a.png", Color.Blue)
        File.WriteAllText("b.txt", "text")
        File.WriteAllText("bad.png", "text")
        ' One drop carries a text file named .png, a real PNG and a .txt file; only one box opens,
        ' and only the real PNG becomes a row, in グループなし.
        Raise(view.lvwFavorite, "DragDrop", Drop(Path.Combine(WorkDir, "bad.png"), img, Path.Combine(WorkDir, "b.txt")))
        Assert.Single(Answered)
        Assert.Equal(1, view.lvwFavorite.Items.Count)
        view.btnClose.PerformClick()
        Dim saved = ReadFavorites().Single()
        Assert.Equal(StampFormID.SQUARE, saved.StampForm)
        Assert.Equal(img, saved.PointerFile)
        Assert.Equal("グループなし", saved.GroupName)
    End Sub

    <Fact>
    Public Sub DroppedFolderGroupsItsImagesByFolderNames()
        ' Dropping Stamps, which holds b.png and the subfolder Red with a.png, names groups after
        ' the folder path joined by underscores: Stamps and Stamps_Red, with the folder's own
        ' image listed first.
        Directory.CreateDirectory(Path.Combine("Stamps", "Red"))
        MakeImage(Path.Combine("Stamps", "Red", "a.png"), Color.Blue)
        MakeImage(Path.Combine("Stamps", "b.png"), Color.Blue)
        Dim view = OpenView()
        Raise(view.lvwFavorite, "DragDrop", Drop(Path.Combine(WorkDir, "Stamps")))
        view.btnClose.PerformClick()
        Assert.Equal({"b.png Stamps", "a.png Stamps_Red"}, ReadFavorites().Select(Function(s) Path.GetFileName(s.PointerFile) & " " & s.GroupName))
    End Sub

    <Fact>
    Public Sub AnEmptyOrFailingDroppedFolderNamesNoGroup()
        ' Three drops: Stamps, the empty folder Empty and a loose c3.png; then S7, whose subfolder
        ' b is empty; then Notes, which holds only a non-image, with a loose d.png. Empty folders
        ' add nothing, Red still gives S7_Red, and each loose file stays in グループなし.
        Directory.CreateDirectory("Stamps")
        Directory.CreateDirectory("Empty")
        Directory.CreateDirectory(Path.Combine("S7", "b"))
        Directory.CreateDirectory(Path.Combine("S7", "Red"))
        Directory.CreateDirectory("Notes")
        File.WriteAllText(Path.Combine("Notes", "readme"), "text")
        MakeImage(Path.Combine("Stamps", "b.png"), Color.Blue)
        MakeImage(Path.Combine("S7", "Red", "a.png"), Color.Blue)
        Dim view = OpenView()
        Raise(view.lvwFavorite, "DragDrop", Drop(Path.Combine(WorkDir, "Stamps"), Path.Combine(WorkDir, "Empty"), MakeImage("c3.png", Color.Blue)))
        Raise(view.lvwFavorite, "DragDrop", Drop(Path.Combine(WorkDir, "S7")))
        Raise(view.lvwFavorite, "DragDrop", Drop(Path.Combine(WorkDir, "Notes"), MakeImage("d.png", Color.Blue)))
        Assert.Single(Answered)
        view.btnClose.PerformClick()
        Assert.Equal({"b.png Stamps", "c3.png グループなし", "a.png S7_Red", "d.png グループなし"}, ReadFavorites().Select(Function(s) Path.GetFileName(s.PointerFile) & " " & s.GroupName))
    End Sub

    <Fact>
    Public Sub DraggedItemsMoveToTheDropPlaceAndTakeItsGroup()
        ' Trace: row 0 (width 10, G1) is dropped on row 3 (width 40, G2); it lands just before
        ' that row and takes G2, giving 20 G1, 30 G2, 10 G2, 40 G2.
        WriteFavorites(Entry(StampFormID.NORMAL, 10, 10, group:="G1"), Entry(StampFormID.NORMAL, 20, 20, group:="G1"),
                       Entry(StampFormID.NORMAL, 30, 30, group:="G2"), Entry(StampFormID.NORMAL, 40, 40, group:="G2"))
        Dim view = OpenView()
        Pick(view, 0)
        ' Bounds is in list coordinates, so the centre of row 3 is turned into screen coordinates.
        ' The drag event itself carries 0,0, so the drop place the test expects comes from the
        ' cursor position set here.
        Dim target = view.lvwFavorite.Items(3).Bounds
        Cursor.Position = view.lvwFavorite.PointToScreen(New Point(target.X + target.Width \ 2, target.Y + target.Height \ 2))
        Raise(view.lvwFavorite, "DragDrop", New DragEventArgs(New DataObject(view.lvwFavorite.Items(0)), 0, 0, 0, DragDropEffects.Move, DragDropEffects.Move))
        view.btnClose.PerformClick()
        Assert.Equal({"20 G1", "30 G2", "10 G2", "40 G2"}, ReadFavorites().Select(Function(s) s.Width & " " & s.GroupName))
    End Sub

    <Fact>
    Public Sub AddGroupTakesANewNameAsksAgainForAnExistingOneAndAddsNothingOnEmpty()
        WriteFavorites(Entry(StampFormID.NORMAL, group:="G1"))
        Dim view = OpenView()
        ' G1 is typed first and, being an existing group, brings a second box that OK closes; then
        ' G5 is accepted and shows as the header of a new row.
        Answer(Input("G1"), Press("OK"), Input("G5"))
        view.tsmAddGroup.PerformClick()
        Assert.Equal({"G1", "G5"}, Headers(view))
        ' An empty name adds no row, and its one box brings Answered to four.
        Answer(Input(""))
        view.tsmAddGroup.PerformClick()
        Assert.Equal(2, view.lvwFavorite.Items.Count)
        Assert.Equal(4, Answered.Count)
    End Sub

End Class
