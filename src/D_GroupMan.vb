''' <summary>
''' Lets the user move the stamps in _Pctrl.FavoStampsArray between named groups, add a group and
''' delete a group. Load reads the list with XMLRead, copies each stamp into _wkTable as an ID,
''' group name and preview image, and binds that table to dgvGroup. It then swaps the grid's text
''' GroupName column for a combo column of the distinct names, and binds cmbGroup to that column's
''' Items. Each button edits FavoStampsArray first and then rebuilds the table from it, so the ID
''' column always holds the stamp's current index in the array. Nothing is written back until OK
''' calls XMLWrite.
''' </summary>
Public Class D_GroupMan

    ''' <summary>
    ''' Created in the constructor and shared by every handler. Load fills it and the buttons and
    ''' grid edits change it in memory.
    ''' </summary>
    Dim _Pctrl As C_stamp
    ''' <summary>
    ''' Display copy of FavoStampsArray. It is cleared and refilled after each change, so that row
    ''' N's ID equals N and matches the array index.
    ''' </summary>
    Dim _wkTable As DataTable
    Dim _IsLoading As Boolean
    ''' <summary>
    ''' Replaced by each MakeGroupNameComboBox call. cmbGroup is bound to this object's Items, so it
    ''' must be bound again after every rebuild.
    ''' </summary>
    Dim _GrpCmbCol As DataGridViewComboBoxColumn

#Region "DIALOG展開時処理"

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        ' This is the only place the edited list is saved. If that fails, the dialog stays open
        ' with the edits.
        If Not _Pctrl.XMLWrite() Then
            MessageBox.Show("保存に失敗しました", "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End If
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        ' The caller reads Cancel here. The list was not saved, because XMLWrite runs only from
        ' OK.
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub


    Private Sub D_GroupMan_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            ' On failure this returns before _wkTable and _GrpCmbCol are created, which leaves the
            ' grid empty.
            If Not _Pctrl.XMLRead() Then
                MessageBox.Show("ポインタデータを取得できませんでした", "確認", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Exit Sub
            End If

            '表用データセットの作成
            _wkTable = New System.Data.DataTable
            ' Column order matters: the handlers read Cells(0) as the ID, which is the index into
            ' FavoStampsArray.
            _wkTable.Columns.Add("ID", GetType(Integer))
            _wkTable.Columns.Add("GroupName", GetType(String))
            _wkTable.Columns.Add("Image", GetType(Image))

            ' Binding creates the grid columns from the table, so the lookups by column name below
            ' only work after this line.
            dgvGroup.DataSource = _wkTable      '表の関連付け

            ' The template affects only rows added later, so it is set before the table is filled.
            dgvGroup.RowTemplate.Height = 50    '行の高さ設定(限度50まで)
            dgvGroup.RowHeadersWidth = 30       '行W設定(SQかRec)

            '列の幅設定
            dgvGroup.Columns("ID").Width = 50
            dgvGroup.Columns("Image").Width = 50

            '自動サイズ調整モード変更
            dgvGroup.Columns("ID").ReadOnly = True
            ' ID and Image keep the fixed width of 50 set above, while GroupName later takes the
            ' remaining width with Fill.
            dgvGroup.Columns("ID").AutoSizeMode = DataGridViewAutoSizeColumnMode.None
            dgvGroup.Columns("Image").AutoSizeMode = DataGridViewAutoSizeColumnMode.None

            'コンボボックスに変更
            MakeGroupNameComboBox()

            '自動サイズ調整モード変更
            dgvGroup.Columns("GroupName").HeaderText = "グループ名"
            dgvGroup.Columns("GroupName").AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill


            'データセットに代入
            Dim idx As Integer = 0

            ' Stamps get IDs in array order: the third stamp gets ID 2.
            For Each wkData As C_stamp.StampData In _Pctrl.FavoStampsArray
                Dim wkRow As DataRow = _wkTable.NewRow()

                wkRow("ID") = idx
                wkRow("GroupName") = wkData.GroupName

                ' The form with an image and the form without one both use the same preview
                ' builder. A StampForm not listed here leaves Image empty.
                Select Case wkData.StampForm
                    Case C_stamp.StampData.StampFormID.CIRCLE, C_stamp.StampData.StampFormID.CIRCLEnoIMAGE
                        wkRow("Image") = M_Common.MakeCirclePointer(wkData)
                    Case C_stamp.StampData.StampFormID.NORMAL, C_stamp.StampData.StampFormID.NORMALnoIMAGE
                        wkRow("Image") = M_Common.MakeNormalPointer(wkData)
                    Case C_stamp.StampData.StampFormID.SQUARE, C_stamp.StampData.StampFormID.SQUAREnoIMAGE
                        wkRow("Image") = M_Common.MakeSquarePointer(wkData)
                    Case C_stamp.StampData.StampFormID.SQUAREFRAME, C_stamp.StampData.StampFormID.SQUAREFRAMEnoIMAGE
                        wkRow("Image") = M_Common.MakeFramePointer(wkData)
                End Select

                _wkTable.Rows.Add(wkRow)

                idx += 1
            Next


            '操作パネルの初期化

            cmbGroup.DataSource = _GrpCmbCol.Items

            '最小サイズの制限
            Me.MinimumSize = New Size(Me.Width, Me.Height)

        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub


#End Region

#Region "一覧・操作パネル初期化処理"

    ''' <summary>
    ''' _Pctrl must exist before Load runs, because Load calls XMLRead on it.
    ''' </summary>
    Sub New()

        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        _Pctrl = New C_stamp

    End Sub


    ''' <summary>
    ''' Builds a combo column of the group names in first-seen order, so names A, B, A give the
    ''' items A, B. It puts the column where the current GroupName column sits and removes the old
    ''' column. Any exception is swallowed, which can leave the grid half changed.
    ''' </summary>
    Private Sub MakeGroupNameComboBox()

        Try
            _GrpCmbCol = New DataGridViewComboBoxColumn()

            Dim chkflag As Boolean = True

            ' The inner loop checks the names collected so far. chkflag is set back to True after
            ' each stamp so that the next stamp is tested fresh.
            For Each pattern As C_stamp.StampData In _Pctrl.FavoStampsArray
                For Each wkItem As String In _GrpCmbCol.Items
                    If pattern.GroupName = wkItem Then
                        chkflag = False
                        Exit For
                    End If
                Next

                If chkflag Then
                    _GrpCmbCol.Items.Add(pattern.GroupName)
                End If

                chkflag = True
            Next

            _GrpCmbCol.DisplayStyleForCurrentCellOnly = True '選択されているセルにのみコンボボックスを表示
            _GrpCmbCol.DataPropertyName = "GroupName"         'データソースの列名
            ' The new column is inserted before the old one is removed, so it takes the old
            ' column's position.
            dgvGroup.Columns.Insert(dgvGroup.Columns("GroupName").Index, _GrpCmbCol) '生成した列を挿入
            dgvGroup.Columns.Remove("GroupName")              '既存の列を削除
            ' The name is set only after the old column is gone, so later Columns("GroupName")
            ' lookups find this column alone.
            _GrpCmbCol.Name = "GroupName"                     'コンボボックスの列名を指定

        Catch ex As Exception
            'デバッグ用に何もしないというコードを書いておけば割り込む（無視する）ことが可能（何かしら題を設定しないとコンパイルが通らないため）
            Dim wkEx = ex
        End Try

    End Sub


#End Region

#Region "一覧操作処理"

    '新規グループ追加処理
    Private Sub btnGroupAdd_Click(sender As Object, e As EventArgs) Handles btnGroupAdd.Click

        Try
            ' Contains compares the trimmed text exactly and is case sensitive. Blank input trims
            ' to an empty name, which is added unless one already exists.
            If cmbGroup.Items.Contains(txtNewGroup.Text.Trim) Then
                MessageBox.Show("同じグループ名があります", "確認", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub
            Else
                ' The column is rebuilt from the array before the new name is added. The array has
                ' no stamp with that name yet, so the name is appended by hand.
                MakeGroupNameComboBox()

                _GrpCmbCol.Items.Add(txtNewGroup.Text.Trim)

                '自動サイズ調整モード変更
                dgvGroup.Columns("GroupName").HeaderText = "グループ名"
                dgvGroup.Columns("GroupName").AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill

                cmbGroup.DataSource = _GrpCmbCol.Items

                Dim wkData As New C_stamp.StampData

                wkData.GroupName = txtNewGroup.Text.Trim
                ' The new group gets a placeholder stamp so that the name survives the save and
                ' later rebuilds.
                _Pctrl.FavoStampsArray.Add(wkData)

                Dim wkRow As DataRow = _wkTable.NewRow()

                ' With N rows the new row gets ID N. This matches its array index only while the
                ' table and the array have the same length.
                wkRow("ID") = _wkTable.Rows.Count
                wkRow("GroupName") = txtNewGroup.Text.Trim
                ' The new stamp's preview always uses MakeNormalPointer, whatever its StampForm.
                wkRow("Image") = M_Common.MakeNormalPointer(wkData)

                _wkTable.Rows.Add(wkRow)

                txtNewGroup.Text = ""
            End If

        Catch ex As Exception
            Dim wkEx = ex
        End Try
    End Sub

    '選択されたグループの削除
    Private Sub btnGroupDel_Click(sender As Object, e As EventArgs) Handles btnGroupDel.Click

        Try
            ' This literal name is protected from deletion. Every other name can be removed.
            If CStr(cmbGroup.SelectedValue) = "グループなし" Then
                MessageBox.Show("「グループなし」は、削除できません", "確認", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub
            End If

            '削除対象のグループ名を保持
            Dim wkSelGroupName As String
            wkSelGroupName = CStr(cmbGroup.SelectedValue)

            '先にコンボボックスのバインドを外す（Delete後だと例外となつてしまう）
            cmbGroup.DataSource = Nothing

            '戻り値の判定
            Dim delStampRes As M_Common.RESULT_DELETE

            ' Calls DuplicateStampDelete again for as long as it returns DELETE, and stops on the
            ' first other result.
            Do
                delStampRes = M_Common.DuplicateStampDelete(wkSelGroupName, _Pctrl.FavoStampsArray)
            Loop While delStampRes = M_Common.RESULT_DELETE.DELETE

            ' The table is refilled from the array as it stands after the deletions, so IDs are
            ' renumbered without gaps.
            _wkTable.Clear()

            'データセットに代入
            Dim idx As Integer = 0

            For Each wkData As C_stamp.StampData In _Pctrl.FavoStampsArray
                Dim wkRow As DataRow = _wkTable.NewRow()

                wkRow("ID") = idx
                wkRow("GroupName") = wkData.GroupName

                Select Case wkData.StampForm
                    Case C_stamp.StampData.StampFormID.CIRCLE, C_stamp.StampData.StampFormID.CIRCLEnoIMAGE
                        wkRow("Image") = M_Common.MakeCirclePointer(wkData)
                    Case C_stamp.StampData.StampFormID.NORMAL, C_stamp.StampData.StampFormID.NORMALnoIMAGE
                        wkRow("Image") = M_Common.MakeNormalPointer(wkData)
                    Case C_stamp.StampData.StampFormID.SQUARE, C_stamp.StampData.StampFormID.SQUAREnoIMAGE
                        wkRow("Image") = M_Common.MakeSquarePointer(wkData)
                    Case C_stamp.StampData.StampFormID.SQUAREFRAME, C_stamp.StampData.StampFormID.SQUAREFRAMEnoIMAGE
                        wkRow("Image") = M_Common.MakeFramePointer(wkData)
                End Select

                _wkTable.Rows.Add(wkRow)

                idx += 1
            Next

            'コンボボックスに作り直し      
            MakeGroupNameComboBox()

            '自動サイズ調整モード変更
            dgvGroup.Columns("GroupName").HeaderText = "グループ名"
            dgvGroup.Columns("GroupName").AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill

            ' Binds cmbGroup again, because it was unbound before the deletion and the column
            ' object is new.
            cmbGroup.DataSource = _GrpCmbCol.Items

        Catch ex As Exception

            'デバッグ行
            Dim wkEx = ex

        End Try

    End Sub

    '選択されたポインタのグループを変更
    Private Sub btnGroupChange_Click(sender As Object, e As EventArgs) Handles btnGroupChange.Click

        Try
            '選択グループ名を取得
            Dim wkGrpName As String = CStr(cmbGroup.SelectedItem)

            '一覧で選択されているポインタで、
            Dim selRows As DataGridViewSelectedRowCollection = dgvGroup.SelectedRows

            For Each selRow As DataGridViewRow In selRows
                'データ配列の該当データ取得
                With CType(_Pctrl.FavoStampsArray.Item(CInt(selRow.Cells(0).Value)), C_stamp.StampData)
                    'グループ名を変更する
                    .GroupName = wkGrpName

                End With
            Next


            '変更後に一覧を再構築する
            _wkTable.Clear()

            'データセットに代入
            Dim idx As Integer = 0

            For Each wkData As C_stamp.StampData In _Pctrl.FavoStampsArray
                Dim wkRow As DataRow = _wkTable.NewRow()

                wkRow("ID") = idx
                wkRow("GroupName") = wkData.GroupName

                Select Case wkData.StampForm
                    Case C_stamp.StampData.StampFormID.CIRCLE, C_stamp.StampData.StampFormID.CIRCLEnoIMAGE
                        wkRow("Image") = M_Common.MakeCirclePointer(wkData)
                    Case C_stamp.StampData.StampFormID.NORMAL, C_stamp.StampData.StampFormID.NORMALnoIMAGE
                        wkRow("Image") = M_Common.MakeNormalPointer(wkData)
                    Case C_stamp.StampData.StampFormID.SQUARE, C_stamp.StampData.StampFormID.SQUAREnoIMAGE
                        wkRow("Image") = M_Common.MakeSquarePointer(wkData)
                    Case C_stamp.StampData.StampFormID.SQUAREFRAME, C_stamp.StampData.StampFormID.SQUAREFRAMEnoIMAGE
                        wkRow("Image") = M_Common.MakeFramePointer(wkData)
                End Select

                _wkTable.Rows.Add(wkRow)

                idx += 1
            Next

        Catch ex As Exception
            Dim wkEx = ex
        End Try

    End Sub


    ' A group picked in a row's own combo cell goes to that row's stamp, so OK saves it and the
    ' rebuilds above keep it. Cells(0) is the ID, the stamp's index in FavoStampsArray.
    Private Sub dgvGroup_CellValueChanged(sender As Object, e As DataGridViewCellEventArgs) Handles dgvGroup.CellValueChanged
        If e.RowIndex >= 0 AndAlso dgvGroup.Columns(e.ColumnIndex).Name = "GroupName" Then
            CType(_Pctrl.FavoStampsArray.Item(CInt(dgvGroup.Rows(e.RowIndex).Cells(0).Value)), C_stamp.StampData).GroupName = CStr(dgvGroup.Rows(e.RowIndex).Cells(e.ColumnIndex).Value)
        End If
    End Sub

    '一覧で選択されているポインタを変更対象に設定する
    Private Sub dgvGroup_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles dgvGroup.CellClick
        ' Clicking any cell selects the whole row, so btnGroupChange finds that row in
        ' SelectedRows.
        If e.RowIndex >= 0 Then
            dgvGroup.Rows(e.RowIndex).Selected = True
        End If

    End Sub


#End Region

End Class
