' Shows a favourites list of stamp pointers held in a C_stamp object, which reads them from XML on
' load and writes them back on save. MakeListView rebuilds the ListView and its image list from
' FavoStampsArray after each change, adding items in array order, so an item's index is also its
' array index. Dropping image files or folders adds entries, with folders handled by recursion and
' nested folder names joined into the group name. Dragging items inside the list moves them to a
' new place and group. Selecting one item previews it in pbxPreview, clipped by a Region, and
' pushes the list down below it. SelectIndex tells the caller which entry was chosen once the form
' closes, with -1 meaning none.
Imports System.IO

Public Class F_FavoView

    '-----------------------------------------------------------
    '選択したポインタのインデックス
    '-----------------------------------------------------------
    Public Property SelectIndex() As Integer
        Get
            Return pSelectIndex
        End Get
        Set(value As Integer)
            pSelectIndex = value
        End Set
    End Property
    ''' <summary>
    ''' Backing field for SelectIndex, an index into FavoStampsArray. Load, Cancel, deletion, a left
    ''' click with no single selection, a click on the empty preview band, and closing with nothing
    ''' selected all set it to -1. Only btnUse sets a real index.
    ''' </summary>
    Private pSelectIndex As Integer

    '-----------------------------------------------------------
    'スタンプデータコントロール
    '-----------------------------------------------------------
    Private _StampCtrl As C_stamp

    'グループ名のリスト
    Private _grpNameList As ArrayList

    'ドロップ時のグループ名
    Private _Gname As String = ""

    '-----------------------------------------------------------
    'クリック
    '-----------------------------------------------------------
    Private Sub F_FavoView_Click(sender As Object, e As EventArgs) Handles Me.Click

        'プレビューエリアなのか確認
        Dim point As Point = Me.PointToClient(MousePosition)
        ' Only a click on the form background counts here: right of the preview plus a 2 px
        ' margin, and in the band between the bottom of lblInfo and the top of the list. Such a
        ' click puts the preview back in its hidden 50×50 state with no region.
        If point.X > pbxPreview.Width + 2 And _
            PointToClient(MousePosition).Y > lblInfo.Location.Y + lblInfo.Height + 2 And _
            PointToClient(MousePosition).Y < lvwFavorite.Location.Y Then

            pbxPreview.Image = Nothing
            pbxPreview.Width = 50
            pbxPreview.Height = 50
            pbxPreview.Region = Nothing
            pbxPreview.Visible = False
            pSelectIndex = -1
        End If

    End Sub

    '-----------------------------------------------------------
    'ダブルクリック・アイテム
    '-----------------------------------------------------------
    Private Sub lvwFavorite_DoubleClick(sender As Object, e As EventArgs) Handles lvwFavorite.DoubleClick
        'これを使用
        btnUse.PerformClick()
    End Sub

    '-----------------------------------------------------------
    'ロード
    '-----------------------------------------------------------
    Private Sub F_FavoView_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        '画像イメージ初期化
        imgListL.ImageSize = New Size(50, 50)
        ' ImageList scales every added image to 50×50, so stamp images of any size show as equal
        ' tiles in LargeIcon view.
        lvwFavorite.LargeImageList = imgListL

        'ドラグアンドドロップを許可（これがないとドラグイベントが発生しない
        lvwFavorite.AllowDrop = True

        '制御クラスを初期化
        _grpNameList = New ArrayList
        ' The control object and the -1 index must be set before XMLRead, because the drop, delete
        ' and click handlers all use them later.
        _StampCtrl = New C_stamp()
        pSelectIndex = -1

        'データ読み込み
        If _StampCtrl.XMLRead Then

            '画面に反映
            lvwFavorite.BeginUpdate()
            ' The list is built only when XMLRead returns True. Otherwise the form opens with an
            ' empty list. BeginUpdate/EndUpdate stop the control from repainting once per added
            ' item.
            MakeListView()
            lvwFavorite.EndUpdate()
        End If

        '最小の画面サイズを設定
        Me.MinimumSize = New Size(Me.Width, Me.Height)

    End Sub

    '-----------------------------------------------------------
    '保存ボタン
    '-----------------------------------------------------------
    Private Sub btnClose_Click(sender As Object, e As EventArgs) Handles btnClose.Click

        'データを保存
        Try
            ' A failed save is reported and the window stays open, so the edits are not lost.
            If Not _StampCtrl.XMLWrite() Then
                MessageBox.Show("保存に失敗しました", "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Exit Sub
            End If
        Catch ex As Exception

        End Try

        'リスト未選択の場合
        Dim selItem As ListView.SelectedIndexCollection = lvwFavorite.SelectedIndices
        ' Only an empty selection clears SelectIndex. With a selection it keeps the value btnUse
        ' set, or -1 if the form was closed by this button directly. An exception from XMLWrite,
        ' unlike a False result, lands in the empty Catch above, and the form still closes.
        If selItem.Count <= 0 Then
            pSelectIndex = -1
        End If

        '画面を閉じる
        Me.Close()

    End Sub

    '-----------------------------------------------------------
    'これを使用
    '-----------------------------------------------------------
    Private Sub btnUse_Click(sender As Object, e As EventArgs) Handles btnUse.Click
        
        '選択されているアイテムのインデックスを
        Dim selItem As ListView.SelectedIndexCollection = lvwFavorite.SelectedIndices
        ' With no selection the button does nothing. With several selected, only the first entry
        ' of SelectedIndices is taken.
        If selItem.Count <= 0 Then
            Exit Sub
        End If
        pSelectIndex = selItem.Item(0)

        '全リセットして、
        _StampCtrl.ClearUseThis()

        '選択されているやつにチェックをつける
        Dim stData As C_stamp.StampData
        ' The list index is used directly as the array index. That holds because MakeListView adds
        ' one item per array entry, in array order.
        stData = _StampCtrl.FavoStampsArray.Item(pSelectIndex)
        stData.IsUseThis = True

        '保存して閉じる
        btnClose.PerformClick()

    End Sub

    '-----------------------------------------------------------
    '削除ボタン
    '-----------------------------------------------------------
    Private Sub btnDel_Click(sender As Object, e As EventArgs) Handles btnDel.Click

        '削除
        Dim selItem As ListView.SelectedIndexCollection = lvwFavorite.SelectedIndices
        ' The loop runs from the last entry back, so removing a later index never shifts an
        ' earlier one, given that the indices ascend. With 1 and 3 selected, removing 3 and then 1
        ' takes out the right two. Going 1 then 3 would remove the item that was at 4.
        For idx As Integer = selItem.Count - 1 To 0 Step -1
            _StampCtrl.FavoStampsArray.RemoveAt(selItem(idx))
        Next

        '削除したので
        '全てリセットします
        lvwFavorite.Clear()
        ' The images are cleared together with the items so that MakeListView restarts image
        ' numbering at 0 and every item points at its own picture.
        imgListL.Images.Clear()
        MakeListView()

        'プレビューエリアも初期値に
        pbxPreview.Image = Nothing
        pbxPreview.Width = 50
        pbxPreview.Height = 50
        pbxPreview.Region = Nothing
        pbxPreview.Visible = False
        ' Setting the preview width and height above already raises pbxPreview_SizeChanged, which
        ' moves and resizes the list. The next line places it again under the 50 px hidden box.
        pSelectIndex = -1

        'プレビューエリア閉じた分に詰める
        lvwFavorite.Location = New Point(0, pbxPreview.Location.Y + pbxPreview.Height + 6)

    End Sub

    ''' <summary>
    ''' Handles two kinds of drop. Dropped files or folders create new entries. ListView items
    ''' dragged inside the list are moved. A folder is handled by calling this handler again with
    ''' the folder's contents as a new FileDrop. Its name is pushed onto _grpNameList before that
    ''' call and popped in the Finally of the nested call, so every level ends with the name list as
    ''' it found it. Each level, nested ones included, rebuilds the list after its own changes.
    ''' </summary>
    Private Sub lvwFavorite_DragDrop(sender As Object, e As DragEventArgs) Handles lvwFavorite.DragDrop

        Try
            'グループ項目がなければ未分類をいれる
            If _grpNameList.Count = 0 Then
                ' The per-file branch below sets _Gname again, so this value is replaced before
                ' any entry uses it.
                _Gname = "グループなし"
            End If

            Dim mouseP As Point

            'ファイルがドロップ
            If e.Data.GetDataPresent(DataFormats.FileDrop) Then

                'ドロップしたファイルを取得
                Dim files As String()
                ' FileDrop data is an array of full paths, one per dropped file or folder.
                files = CType(e.Data.GetData(DataFormats.FileDrop, False), String())

                Dim filename As String
                Dim idx As Integer
                Dim addData As C_stamp.StampData
                Dim addBmp As Bitmap
                Dim addLItem As ListViewItem
                Dim i As Integer
                For Each filename In files
                    ' The extension is compared without its dot and case-sensitively against the
                    ' listed spellings. For example, ".Png" or ".jpeg" matches no case and the
                    ' file is skipped. A path with no extension, as a folder usually has, takes
                    ' the "" branch.
                    Select Case System.IO.Path.GetExtension(filename).Replace(".", "")
                        Case "png", "jpg", "gif", "bmp", "exif", "tiff", "JPG", "PNG", "GIF", "PIC", "BMP", "EXIF", "TIFF"
                            'ポインタ
                            idx = lvwFavorite.Items.Count

                            'データ
                            addData = New C_stamp.StampData()
                            addData.PointerFile = filename

                            'グループ
                            If _grpNameList.Count > 0 Then
                                ' Open folder names are joined outer to inner. For example, an
                                ' image in folder "B" inside dropped folder "A" gets the group
                                ' "A_B". A file dropped loose gets "グループなし".
                                _Gname = _grpNameList(0)
                                For i = 1 To _grpNameList.Count - 1
                                    _Gname = _Gname & "_" & _grpNameList(i)
                                Next
                            Else
                                _Gname = "グループなし"
                            End If
                            addData.GroupName = _Gname

                            ' An image that can't be read is reported and left out; the other
                            ' files still go in.
                            Try
                                addBmp = New Bitmap(addData.PointerFile)
                            Catch ex As Exception
                                MessageBox.Show(ex.Message)
                                Continue For
                            End Try

                            '形状
                            If rdoNormal.Checked Then
                                addData.StampForm = C_stamp.StampData.StampFormID.NORMAL
                            ElseIf rdoCircle.Checked Then
                                addData.StampForm = C_stamp.StampData.StampFormID.CIRCLE
                            ElseIf rdoSquare.Checked Then
                                addData.StampForm = C_stamp.StampData.StampFormID.SQUARE
                            Else
                                addData.StampForm = C_stamp.StampData.StampFormID.SQUAREFRAME
                            End If


                            'リストに追加
                            _StampCtrl.FavoStampsArray.Add(addData)

                            'イメージ追加
                            imgListL.Images.Add(addBmp)

                            'リスト追加
                            addLItem = New ListViewItem
                            ' The new item joins no ListView group here. That is set when the list
                            ' is rebuilt at the end of this handler.
                            addLItem.ImageIndex = idx
                            addLItem.Text = addData.PointerFile
                            lvwFavorite.Items.Add(addLItem)

                        Case ""
                            'フォルダ
                            Dim fs() As String = IO.Directory.GetFiles(filename)
                            Dim ds() As String = IO.Directory.GetDirectories(filename)
                            Dim dfs() As String = fs.Concat(ds).ToArray
                            Dim gp() As String = filename.Split(IO.Path.DirectorySeparatorChar)

                            If dfs.Count > 0 Then
                                ' The last path part names the group, e.g. "C:\Stamps\Red" gives
                                ' "Red" ("/Stamps/Red" where the separator is "/"). An empty
                                ' folder names no group.
                                _grpNameList.Add(gp(gp.Count - 1))
                                ' A new DataObject and DragEventArgs carry the folder's contents
                                ' with the original key state, position and effects. The nested
                                ' call therefore takes the same FileDrop branch it would for a
                                ' real drop.
                                Dim obj As New System.Windows.Forms.DataObject(System.Windows.Forms.DataFormats.FileDrop, dfs)
                                Dim es As System.Windows.Forms.DragEventArgs = New System.Windows.Forms.DragEventArgs(obj, e.KeyState, e.X, e.Y, e.AllowedEffect, e.Effect)
                                lvwFavorite_DragDrop(sender, es)
                            End If
                    End Select
                Next

            ElseIf e.Data.GetDataPresent(GetType(System.Windows.Forms.ListViewItem)) Then
                '移動開始のアイテム
                Dim selLItem As ListViewItem = e.Data.GetData(GetType(System.Windows.Forms.ListViewItem))

                'ドロップしたポイント
                mouseP = New Point(lvwFavorite.PointToClient(Control.MousePosition).X, _
                                 lvwFavorite.PointToClient(Control.MousePosition).Y)

                'ドロップしたアイテムのインデックスを取得する
                Dim targetLItem As ListViewItem = lvwFavorite.GetItemAt(mouseP.X, mouseP.Y)
                ' IndexOf gives -1 when the drop point is not on an item, such as a gap between
                ' icons or the space after the last one.
                Dim targetIndex As Integer = lvwFavorite.Items.IndexOf(targetLItem)


                'スタンプのどこにドロップしたのか検索
                Dim dropIndex As Integer = -1
                ' Points left of x = 25 start the search at x = 30, presumably inside the first
                ' column of icons.
                If targetIndex = -1 And mouseP.X < 25 Then
                    mouseP.X = 30
                End If
                ' The search steps left 5 px at a time until an item is hit. For example, a drop
                ' in a gap at x = 112 probes 112, 107, 102, 97 and stops on the item that covers x
                ' = 97. If x drops below 0 without a hit, the last item is used. targetIndex never
                ' changes inside the loop, so only Exit Do ends it.
                Do While targetIndex = -1
                    targetLItem = lvwFavorite.GetItemAt(mouseP.X, mouseP.Y)
                    dropIndex = lvwFavorite.Items.IndexOf(targetLItem)
                    If dropIndex < 0 Then
                        mouseP.X = mouseP.X - 5
                        If mouseP.X < 0 Then
                            dropIndex = lvwFavorite.Items.Count - 1
                            Exit Do
                        End If
                        Continue Do
                    End If
                    Exit Do
                Loop

                'ドラグしたデータを追加する場所が指定されている
                If targetIndex = -1 Then

                    'ドロップしたアイテムが存在しない（ドグでつかんでるポインタ)なら左上
                    If dropIndex = -1 Then
                        ' dropIndex can still be -1 here only when the list is empty, because then
                        ' Count - 1 is -1 at the left edge.
                        targetIndex = lvwFavorite.Items.Count
                    Else
                        'ドロップされたアイテムがリストの末尾ではない
                        If lvwFavorite.Items.Count - 1 < dropIndex + 1 Then
                            targetIndex = lvwFavorite.Items.Count
                        Else
                            targetIndex = dropIndex + 1
                        End If
                    End If
                End If
                '選択されたアイテムのインデックスを配列で取得する
                Dim selLItems As ListView.SelectedIndexCollection = lvwFavorite.SelectedIndices


                'ドロップされた位置にあるアイテムに所属していたグループに合わせる
                Dim addGroup As C_stamp.StampData
                ' Moved entries take the group of the item found by the leftward search. When the
                ' drop landed directly on an item, they take the group of that item.
                If dropIndex >= 0 Then
                    addGroup = _StampCtrl.FavoStampsArray.Item(dropIndex)
                Else
                    addGroup = _StampCtrl.FavoStampsArray.Item(targetIndex)
                End If

                '選択されたアイテムを追加する
                Dim offset As Integer = 0
                Dim stBef As C_stamp.StampData
                Dim stClone As C_stamp.StampData
                ' Each moved entry is inserted as a clone at targetIndex and then the original
                ' object is removed. For example, with items 0–5, {1,2} selected and target 4:
                ' item 1 goes in at 4 and out at 1, and offset becomes -1. Then item 2, now at 2 -
                ' 1 = 1, goes in at 4 and out. The result is 0,3,1,2,4,5. For {3,4} and target 1,
                ' each removal lies after the target, so the target grows instead: 0,3,4,1,2,5.
                For i As Integer = 0 To selLItems.Count - 1
                    stBef = _StampCtrl.FavoStampsArray.Item(selLItems(i) + offset)
                    stClone = stBef.Clone
                    stClone.GroupName = addGroup.GroupName

                    _StampCtrl.FavoStampsArray.Insert(targetIndex, stClone)
                    _StampCtrl.FavoStampsArray.Remove(stBef)

                    '削除するインデックスが挿入するインデックスより
                    '後にある場合は目標インデックスを+1する
                    If selLItems(i) > targetIndex Then
                        ' The original sat after the target and was removed from there, so the
                        ' next clone must go one slot further to follow the previous one.
                        targetIndex = targetIndex + 1
                    Else
                        '削除する対象が連続クライスの場合
                        If i + 1 < selLItems.Count Then
                            ' If the next selected item lies after the target, removing this
                            ' earlier item and inserting at the target cancel out for it. Its
                            ' index is then unchanged, so the offset goes back to 0. For example,
                            ' {1,4} with target 3 gives 0,2,1,4,3,5.
                            If selLItems(i + 1) + offset > targetIndex Then
                                offset = 0
                                Continue For
                            End If
                        End If

                        '挿入するインデックスより前方にある場合はオフセットする
                        offset = offset - 1
                    End If
                Next

            Else

                '他のドロップ操作は未対応
                Exit Sub
            End If

            'リスト再生成
            lvwFavorite.Groups.Clear()
            ' Groups are cleared here as well as items and images, so a group left with no entries
            ' after a move disappears. Ctrl only changes the cursor shown in DragEnter; this
            ' branch always moves.
            lvwFavorite.Items.Clear()
            imgListL.Images.Clear()
            MakeListView()

        Catch ex As Exception
            ' Errors from any file, folder or move are shown, and the Finally still pops this
            ' level's folder name.
            MessageBox.Show(ex.Message)
        Finally
            'グループ表示（すでに表示されていないと項目選択ができない
            If _grpNameList.Count > 0 Then
                ' Each nested call for a folder removes that folder's name when it ends, even on
                ' an error, so the list works as a stack of open folder names. The outermost
                ' call finds it empty.
                _grpNameList.RemoveAt(_grpNameList.Count - 1)
            End If
        End Try

    End Sub

    ''' <summary>
    ''' Files are offered as a move. List items are offered as a copy with Ctrl held and as a move
    ''' otherwise. Any other data gets None, and then DragDrop is not raised.
    ''' </summary>
    Private Sub lvwFavorite_DragEnter(sender As Object, e As DragEventArgs) Handles lvwFavorite.DragEnter
        Try
            If e.Data.GetDataPresent(DataFormats.FileDrop) Then
                e.Effect = DragDropEffects.Move
            ElseIf e.Data.GetDataPresent(GetType(System.Windows.Forms.ListViewItem)) Then
                If My.Computer.Keyboard.CtrlKeyDown Then
                    e.Effect = DragDropEffects.Copy
                Else
                    e.Effect = DragDropEffects.Move
                End If
            Else
                e.Effect = DragDropEffects.None
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Returns a new w×h bitmap with the image scaled to fit while keeping its aspect ratio,
    ''' centred on white. For example, 200×100 into 50×50 gives rate min(0.25, 0.5) = 0.25, so a
    ''' 50×25 image is drawn at (0, 12). The caller owns the returned bitmap.
    ''' </summary>
    Function createThumbnail(ByVal image As Image, ByVal w As Integer, ByVal h As Integer) As Image

        Dim thumbnail As Bitmap = New Bitmap(w, h)
        Dim g As Graphics = Graphics.FromImage(thumbnail)
        g.FillRectangle(New SolidBrush(Color.White), 0, 0, w, h)

        Dim rate_w As Double = CDbl(w) / CDbl(image.Width)
        Dim rate_h As Double = CDbl(h) / CDbl(image.Height)
        Dim rate As Double = Math.Min(rate_w, rate_h)

        Dim th_w = CInt(image.Width * rate)
        Dim th_h = CInt(image.Height * rate)

        g.DrawImage(image, (w - th_w) \ 2, (h - th_h) \ 2, th_w, th_h)
        g.Dispose()

        Return thumbnail
    End Function

    '-----------------------------------------------------------
    'リスト作成
    '-----------------------------------------------------------
    Private Sub MakeListView()

        ' Works in two passes over FavoStampsArray. First it creates one ListViewGroup per
        ' distinct group name, then it adds one item per entry with a pointer image built for its
        ' form. Any exception ends the build, leaving only the items added so far. Callers clear
        ' the items and images first.
        Try

            '先にグループを作成
            Dim bAdd As Boolean
            For Each stData As C_stamp.StampData In _StampCtrl.FavoStampsArray
                ' Headers are compared as text. For example, entries with groups A, B, A create
                ' groups A and B only, and groups already on the control are reused rather than
                ' added twice.
                If lvwFavorite.Groups.Count = 0 Then
                    'グループが無い
                    lvwFavorite.Groups.Add(New ListViewGroup(stData.GroupName))
                Else
                    bAdd = True
                    For idx As Integer = 0 To lvwFavorite.Groups.Count - 1
                        'すでにあるグループ名と同じな場合は作成しない
                        If lvwFavorite.Groups(idx).Header = stData.GroupName Then
                            bAdd = False
                            Exit For
                        End If
                    Next

                    'リストにないので作成
                    If bAdd Then
                        lvwFavorite.Groups.Add(New ListViewGroup(stData.GroupName))
                    End If
                End If
            Next


            'リストにアイテム追加
            For Each stData As C_stamp.StampData In _StampCtrl.FavoStampsArray
                Dim iBmp As Image = Nothing

                '形状によって画像生成を判別
                With stData
                    Select Case stData.StampForm
                        ' A form and its noIMAGE variant use the same builder, which gets the
                        ' whole entry. NORMAL, NORMALnoIMAGE and any other value fall to
                        ' MakeNormalPointer.
                        Case C_stamp.StampData.StampFormID.CIRCLE, C_stamp.StampData.StampFormID.CIRCLEnoIMAGE
                            iBmp = M_Common.MakeCirclePointer(stData)
                        Case C_stamp.StampData.StampFormID.SQUARE, C_stamp.StampData.StampFormID.SQUAREnoIMAGE
                            iBmp = M_Common.MakeSquarePointer(stData)
                        Case C_stamp.StampData.StampFormID.SQUAREFRAME, C_stamp.StampData.StampFormID.SQUAREFRAMEnoIMAGE
                            iBmp = M_Common.MakeFramePointer(stData)
                        Case Else
                            iBmp = M_Common.MakeNormalPointer(stData)
                    End Select
                End With

                'イメージを追加
                imgListL.Images.Add(iBmp)

                'リストに項目追加
                Dim addLItem As New ListViewItem
                ' The index of the image just added is always this entry's own picture, whatever
                ' was in the list before.
                addLItem.ImageIndex = imgListL.Images.Count - 1
                addLItem.Text = stData.PointerFile
                ' The lookup always finds a group, because the first pass created one for every
                ' name in the array.
                addLItem.Group = GetListGroup(stData.GroupName)
                lvwFavorite.Items.Add(addLItem)

            Next

        Catch ex As Exception
        End Try

    End Sub

    '-----------------------------------------------------------
    'リストグループの取得
    '-----------------------------------------------------------
    Private Function GetListGroup(gn As String) As ListViewGroup
        Try
            ' Returns the first group whose header equals gn exactly, or Nothing if there is none.
            ' The item then shows outside any group.
            For Each lGp As ListViewGroup In lvwFavorite.Groups
                If lGp.Header = gn Then
                    Return lGp
                End If
            Next
            Return Nothing
        Catch ex As Exception
            Return Nothing
        End Try
    End Function

    '-----------------------------------------------------------
    'プレビュー作成（ノーマル）
    '-----------------------------------------------------------
    Private Sub MakePreNormalPointer(idx As Integer)
        ' Sizes the preview to the stamp's Width and Height, paints its colour, and for image
        ' forms draws the file stretched over it. The preview is then placed at (2, 46), clipped
        ' with an ellipse, and the list is moved below it. The three other MakePre methods follow
        ' the same steps and differ only in the clip path. If loading the image fails, the catch
        ' skips the bounds, the region and the list move.
        Try
            '選択しているデータを取得
            Dim stData As C_stamp.StampData
            stData = _StampCtrl.FavoStampsArray(idx)

            Dim newBmp As Bitmap = Nothing
            ' Each size change raises pbxPreview_SizeChanged, which moves the list under the new
            ' height.
            pbxPreview.Width = stData.Width
            pbxPreview.Height = stData.Height

            If Not newBmp Is Nothing Then
                newBmp.Dispose()
            End If

            'ノーマル
            If stData.StampForm = C_stamp.StampData.StampFormID.CIRCLEnoIMAGE Or _
                stData.StampForm = C_stamp.StampData.StampFormID.NORMALnoIMAGE Or _
                stData.StampForm = C_stamp.StampData.StampFormID.SQUAREnoIMAGE Or _
                stData.StampForm = C_stamp.StampData.StampFormID.SQUAREFRAMEnoIMAGE Then

                'イメージなしなら
                pbxPreview.Image = Nothing

                '背景色を設定
                pbxPreview.BackColor = ColorTranslator.FromHtml(stData.StampColor)

            Else

                '背景色を設定
                pbxPreview.BackColor = ColorTranslator.FromHtml(stData.StampColor)

                pbxPreview.BackgroundImageLayout = ImageLayout.Stretch

                '背景なしの丸
                newBmp = New Bitmap(pbxPreview.Width, pbxPreview.Height)

                'デスティネーション
                Dim desn As Graphics = Graphics.FromImage(newBmp)

                '画像読み込み
                Dim srcImg As Image = Image.FromFile(stData.PointerFile)
                ' The image is stretched to the preview's full size without keeping its aspect
                ' ratio.
                desn.DrawImage(srcImg, 0, 0, pbxPreview.Width, pbxPreview.Height)

                ' Image.FromFile keeps the file locked until the image is disposed, so it is
                ' released as soon as it has been copied into newBmp.
                srcImg.Dispose()
                desn.Dispose()

                pbxPreview.Image = newBmp
            End If

            'ボーダーをつける
            pbxPreview.SetBounds(2, 46, pbxPreview.Width, pbxPreview.Height)

            'ポインタの作成（パスの作成
            Dim gPath As New System.Drawing.Drawing2D.GraphicsPath()
            ' Even the normal form is clipped to the ellipse that fits its box, so the corners of
            ' the image are not shown.
            gPath.AddEllipse(New Rectangle(0, 0, pbxPreview.Width, pbxPreview.Height))
            pbxPreview.Region = New Region(gPath)

            '次に そのための場所を確保
            lvwFavorite.Location = New Point(0, pbxPreview.Location.Y + pbxPreview.Height + 6)

        Catch ex As Exception
        End Try
    End Sub

    '-----------------------------------------------------------
    'プレビュー作成（丸）
    '-----------------------------------------------------------
    Private Sub MakePreCirclePointer(idx As Integer)
        ' The steps match MakePreNormalPointer. Only the clip below differs, cutting the preview
        ' into a ring.
        Try
            '選択しているデータを取得
            Dim stData As C_stamp.StampData
            stData = _StampCtrl.FavoStampsArray(idx)

            Dim newBmp As Bitmap = Nothing
            pbxPreview.Width = stData.Width
            pbxPreview.Height = stData.Height

            If Not newBmp Is Nothing Then
                newBmp.Dispose()
            End If

            'ノーマル
            If stData.StampForm = C_stamp.StampData.StampFormID.CIRCLEnoIMAGE Or _
                stData.StampForm = C_stamp.StampData.StampFormID.NORMALnoIMAGE Or _
                stData.StampForm = C_stamp.StampData.StampFormID.SQUAREnoIMAGE Or _
                stData.StampForm = C_stamp.StampData.StampFormID.SQUAREFRAMEnoIMAGE Then

                'イメージなしなら
                pbxPreview.Image = Nothing

                '背景色を設定
                pbxPreview.BackColor = ColorTranslator.FromHtml(stData.StampColor)

            Else

                '背景色を設定
                pbxPreview.BackColor = ColorTranslator.FromHtml(stData.StampColor)

                pbxPreview.BackgroundImageLayout = ImageLayout.Stretch

                '背景なしの丸
                newBmp = New Bitmap(pbxPreview.Width, pbxPreview.Height)

                'デスティネーション
                Dim desn As Graphics = Graphics.FromImage(newBmp)

                '画像読み込み
                Dim srcImg As Image = Image.FromFile(stData.PointerFile)
                desn.DrawImage(srcImg, 0, 0, pbxPreview.Width, pbxPreview.Height)

                srcImg.Dispose()
                desn.Dispose()

                pbxPreview.Image = newBmp
            End If

            'ボーダーをつける
            pbxPreview.SetBounds(2, 46, pbxPreview.Width, pbxPreview.Height)

            'ポインタの作成（パスの作成
            Dim gPath As New System.Drawing.Drawing2D.GraphicsPath()
            gPath.AddEllipse(New Rectangle(0, 0, pbxPreview.Width, pbxPreview.Height))
            ' The inner ellipse is inset by CircleWide on every side. Under the path's default
            ' alternate fill it is cut out, leaving a ring. For example, 100×100 with CircleWide
            ' 10 gives an outer ellipse at 0,0,100,100 and an inner one at 10,10,80,80, so the
            ' ring is 10 px wide.
            gPath.AddEllipse(New Rectangle(stData.CircleWide, stData.CircleWide, _
                                           pbxPreview.Width - (stData.CircleWide * 2), _
                                           pbxPreview.Height - (stData.CircleWide * 2)))
            pbxPreview.Region = New Region(gPath)

            '次に そのための場所を確保
            lvwFavorite.Location = New Point(0, pbxPreview.Location.Y + pbxPreview.Height + 6)

        Catch ex As Exception
        End Try
    End Sub

    '-----------------------------------------------------------
    'プレビュー作成（四角）
    '-----------------------------------------------------------
    Private Sub MakePreSquerePointer(idx As Integer)
        ' Same steps as MakePreNormalPointer, but the clip is the full rectangle, so the whole box
        ' shows.
        Try
            '選択しているデータを取得
            Dim stData As C_stamp.StampData
            stData = _StampCtrl.FavoStampsArray(idx)

            Dim newBmp As Bitmap = Nothing
            pbxPreview.Width = stData.Width
            pbxPreview.Height = stData.Height

            If Not newBmp Is Nothing Then
                newBmp.Dispose()
            End If

            'ノーマル
            If stData.StampForm = C_stamp.StampData.StampFormID.CIRCLEnoIMAGE Or _
                stData.StampForm = C_stamp.StampData.StampFormID.NORMALnoIMAGE Or _
                stData.StampForm = C_stamp.StampData.StampFormID.SQUAREnoIMAGE Or _
                stData.StampForm = C_stamp.StampData.StampFormID.SQUAREFRAMEnoIMAGE Then

                'イメージなしなら
                pbxPreview.Image = Nothing

                '背景色を設定
                pbxPreview.BackColor = ColorTranslator.FromHtml(stData.StampColor)

            Else

                '背景色を設定
                pbxPreview.BackColor = ColorTranslator.FromHtml(stData.StampColor)

                pbxPreview.BackgroundImageLayout = ImageLayout.Stretch

                '背景なしの丸
                newBmp = New Bitmap(pbxPreview.Width, pbxPreview.Height)

                'デスティネーション
                Dim desn As Graphics = Graphics.FromImage(newBmp)

                '画像読み込み
                Dim srcImg As Image = Image.FromFile(stData.PointerFile)
                desn.DrawImage(srcImg, 0, 0, pbxPreview.Width, pbxPreview.Height)

                srcImg.Dispose()
                desn.Dispose()

                pbxPreview.Image = newBmp
            End If

            'ボーダーをつける
            pbxPreview.SetBounds(2, 46, pbxPreview.Width, pbxPreview.Height)

            'ポインタの作成（パスの作成
            Dim gPath As New System.Drawing.Drawing2D.GraphicsPath()
            gPath.AddRectangle(New Rectangle(0, 0, pbxPreview.Width, pbxPreview.Height))
            pbxPreview.Region = New Region(gPath)

            '次に そのための場所を確保
            lvwFavorite.Location = New Point(0, pbxPreview.Location.Y + pbxPreview.Height + 6)

        Catch ex As Exception
        End Try
    End Sub

    '-----------------------------------------------------------
    'プレビュー作成（四角に枠）
    '-----------------------------------------------------------
    Private Sub MakePreFramePointer(idx As Integer)
        ' Same steps as MakePreNormalPointer, but the clip is a rectangular frame.
        Try
            '選択しているデータを取得
            Dim stData As C_stamp.StampData
            stData = _StampCtrl.FavoStampsArray(idx)

            Dim newBmp As Bitmap = Nothing
            pbxPreview.Width = stData.Width
            pbxPreview.Height = stData.Height

            If Not newBmp Is Nothing Then
                newBmp.Dispose()
            End If

            'ノーマル
            If stData.StampForm = C_stamp.StampData.StampFormID.CIRCLEnoIMAGE Or _
                stData.StampForm = C_stamp.StampData.StampFormID.NORMALnoIMAGE Or _
                stData.StampForm = C_stamp.StampData.StampFormID.SQUAREnoIMAGE Or _
                stData.StampForm = C_stamp.StampData.StampFormID.SQUAREFRAMEnoIMAGE Then

                'イメージなしなら
                pbxPreview.Image = Nothing

                '背景色を設定
                pbxPreview.BackColor = ColorTranslator.FromHtml(stData.StampColor)

            Else

                '背景色を設定
                pbxPreview.BackColor = ColorTranslator.FromHtml(stData.StampColor)

                pbxPreview.BackgroundImageLayout = ImageLayout.Stretch

                '背景なしの丸
                newBmp = New Bitmap(pbxPreview.Width, pbxPreview.Height)

                'デスティネーション
                Dim desn As Graphics = Graphics.FromImage(newBmp)

                '画像読み込み
                Dim srcImg As Image = Image.FromFile(stData.PointerFile)
                desn.DrawImage(srcImg, 0, 0, pbxPreview.Width, pbxPreview.Height)

                srcImg.Dispose()
                desn.Dispose()

                pbxPreview.Image = newBmp
            End If

            'ボーダーをつける
            pbxPreview.SetBounds(2, 46, pbxPreview.Width, pbxPreview.Height)

            'ポインタの作成（パスの作成
            Dim gPath As New System.Drawing.Drawing2D.GraphicsPath()
            gPath.AddRectangle(New Rectangle(0, 0, pbxPreview.Width, pbxPreview.Height))
            ' The hole is inset by 2 + CircleWide, and the alternate fill cuts it out. For
            ' example, 100×80 with CircleWide 5 gives a hole at 7,7,86,66, leaving a 7 px frame.
            gPath.AddRectangle(New Rectangle(2 + stData.CircleWide, 2 + stData.CircleWide, _
                                            pbxPreview.Width - ((2 + stData.CircleWide) * 2), _
                                            pbxPreview.Height - ((2 + stData.CircleWide) * 2)))
            pbxPreview.Region = New Region(gPath)

            '次に そのための場所を確保
            lvwFavorite.Location = New Point(0, pbxPreview.Location.Y + pbxPreview.Height + 6)

        Catch ex As Exception
        End Try
    End Sub

    '-----------------------------------------------------------
    '移動開始
    '-----------------------------------------------------------
    Private Sub lvwFavorite_ItemDrag(sender As Object, e As ItemDragEventArgs) Handles lvwFavorite.ItemDrag
        '移動またはコピーを開始する
        Try
            ' Only the grabbed item is passed as drag data. The drop handler moves every selected
            ' item, using SelectedIndices.
            lvwFavorite.DoDragDrop(e.Item, DragDropEffects.Copy Or DragDropEffects.Move)
        Catch ex As Exception

        End Try
    End Sub

    '-----------------------------------------------------------
    'キー操作
    '-----------------------------------------------------------
    Private Sub lvwFavorite_KeyUp(sender As Object, e As KeyEventArgs) Handles lvwFavorite.KeyUp
        Try
            Select Case e.KeyCode

                '矢印キーの場合はマウスクリック扱いにする
                Case Keys.Left, Keys.Right, Keys.Up, Keys.Down
                    ' The selection has already changed when the key comes up, so a simulated left
                    ' mouse-up refreshes the preview for keyboard moves. lvwFavorite_MouseUp looks
                    ' only at the button, not the position.
                    lvwFavorite_MouseUp(sender, New MouseEventArgs(MouseButtons.Left, 1, _
                                                Cursor.Position.X, _
                                                Cursor.Position.Y, _
                                                0))

                ' Delete removes every selected entry, just as the delete button does.
                Case Keys.Delete
                    '削除ボタンに外部からクリックさせる
                    btnDel_Click(sender, New EventArgs())
            End Select
        Catch ex As Exception

        End Try
    End Sub

    '-----------------------------------------------------------
    'キー操作を含むマウスを離してクリック終了
    '-----------------------------------------------------------
    Private Sub lvwFavorite_MouseUp(sender As Object, e As MouseEventArgs) Handles lvwFavorite.MouseUp
        ' A right button only decides which context menu entries show. A left button updates the
        ' preview from the current selection.
        Try

            Dim selItem As ListView.SelectedIndexCollection = lvwFavorite.SelectedIndices

            Select Case e.Button
                Case Windows.Forms.MouseButtons.Right
                    'お気に入りリスト上で右クリック
                    Select Case selItem.Count
                        ' With nothing selected, "use this", delete and their separator are
                        ' hidden.
                        Case 0
                            'なにも選択していない場合
                            tsmUseThis.Visible = False
                            tsmDelete.Visible = False
                            tssSepa1.Visible = False

                        Case 1
                            '１つ選択している場合
                            tsmUseThis.Visible = True
                            tsmDelete.Visible = True
                            tssSepa1.Visible = True

                        ' With several selected, only delete is offered, because "use this" takes
                        ' a single entry.
                        Case Else
                            '複数選択してる場合
                            tsmUseThis.Visible = False
                            tsmDelete.Visible = True
                            tssSepa1.Visible = True
                    End Select

                Case Windows.Forms.MouseButtons.Left
                    'お気に入りリスト上で左クリック 
                    Dim sglItem As Integer = selItem.Count
                    ' With no selection or several, the preview is hidden at 50×50 and SelectIndex
                    ' is cleared.
                    If sglItem <= 0 OrElse sglItem > 1 Then
                        'リスト未選択
                        pbxPreview.Image = Nothing
                        pbxPreview.Width = 50
                        pbxPreview.Height = 50
                        pSelectIndex = -1
                        pbxPreview.Visible = False
                    ElseIf sglItem = 1 Then

                        '単独選択
                        If _StampCtrl.FavoStampsArray.Item(selItem(0)).StampForm = C_stamp.StampData.StampFormID.CIRCLE Or _
                            _StampCtrl.FavoStampsArray.Item(selItem(0)).StampForm = C_stamp.StampData.StampFormID.CIRCLEnoIMAGE Then

                            '円のプレビュー表示
                            MakePreCirclePointer(selItem(0))
                        ElseIf _StampCtrl.FavoStampsArray.Item(selItem(0)).StampForm = C_stamp.StampData.StampFormID.SQUARE Or _
                               _StampCtrl.FavoStampsArray.Item(selItem(0)).StampForm = C_stamp.StampData.StampFormID.SQUAREnoIMAGE Then

                            '四角のプレビュー表示
                            MakePreSquerePointer(selItem(0))
                        ElseIf _StampCtrl.FavoStampsArray.Item(selItem(0)).StampForm = C_stamp.StampData.StampFormID.SQUAREFRAME Or _
                               _StampCtrl.FavoStampsArray.Item(selItem(0)).StampForm = C_stamp.StampData.StampFormID.SQUAREFRAMEnoIMAGE Then

                            MakePreFramePointer(selItem(0))
                        Else
                            MakePreNormalPointer(selItem(0))
                        End If

                        ' The preview is shown only after it has been built, even if the build
                        ' stopped early in its catch.
                        pbxPreview.Visible = True
                    Else
                        '複数選択の場合
                        pbxPreview.Width = 50
                        pbxPreview.Height = 50
                        lvwFavorite.Location = New Point(0, pbxPreview.Location.Y + pbxPreview.Height + 6)
                        pbxPreview.Visible = False
                    End If
            End Select

        Catch ex As Exception
        End Try
    End Sub

    '-----------------------------------------------------------
    'キャンセルボタン
    '-----------------------------------------------------------
    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click

        'リストインデックスを初期化
        pSelectIndex = -1

        '何もしない
        Me.Close()

    End Sub


    '-----------------------------------------------------------
    'グループボタンクリック
    '   グループを管理する画面を表示
    '-----------------------------------------------------------
    Private Sub btnGroup_Click(sender As Object, e As EventArgs) Handles btnGroup.Click
        ' The list is written out before the group dialog opens and read back after it. On OK the
        ' dialog's changes then replace what is held here.
        Try

            'グループは元データから持っているので、
            '管理する画面がデータを変更してきた際に追加、削除等が反映されないので
            'いったん保存してから再度読み込む

            '一度ファイルに書き込む
            ' If that fails, the dialog is not opened: on OK this list would be read back from the
            ' old file and the edits lost.
            If Not _StampCtrl.XMLWrite() Then
                MessageBox.Show("保存に失敗しました", "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Exit Sub
            End If

            'グループを管理する画面を表示
            Dim dlgGrpMan As New D_GroupMan
            dlgGrpMan.ShowDialog()

            ' Only OK triggers a reload. If XMLRead fails, or the dialog is cancelled, the current
            ' list stays as it is.
            If dlgGrpMan.DialogResult = Windows.Forms.DialogResult.OK Then

                'ファイルから読み込んで画面を再構成
                If _StampCtrl.XMLRead() Then
                    lvwFavorite.BeginUpdate()
                    lvwFavorite.Clear()
                    imgListL.Images.Clear()
                    MakeListView()
                    lvwFavorite.EndUpdate()
                End If
            End If
        Catch ex As Exception

        End Try
    End Sub

    '-----------------------------------------------------------
    'グループ追加
    '   選択している　あるいは　右クリックした項目に追加
    '-----------------------------------------------------------
    Private Sub tsmAddGroup_Click(sender As Object, e As EventArgs) Handles tsmAddGroup.Click

        ' Keeps asking for a name until one not already in use is given. OK on the duplicate
        ' message asks again, and Cancel there ends it. InputBox returns "" on cancel, so an empty
        ' name also ends it.
        Try
            'グループ名を追加する
            Dim gN As String = ""

            Dim bGrpNameIN As Boolean = True
            Do While bGrpNameIN

                'グループ名の取得（入力
                gN = InputBox("グループ名を入力してください", "グループ名入力", "group1")

                'キャンセルされた
                If gN = "" Then
                    Exit Sub
                End If

                'すでにおなじ名前があればこのメソッドで追加されているので
                '同じ名前を登録させないためのチェック
                Dim _dgc As DataGridViewComboBoxColumn = MakeGroupNameComboBox()
                ' The duplicate check uses the column's Items only as the set of group names now
                ' in FavoStampsArray.
                If _dgc Is Nothing = False Then
                    If _dgc.Items.Contains(gN) Then
                        Dim msgRes As DialogResult = MessageBox.Show("同じグループ名があります" & vbCrLf & _
                                                                         "別名にするならＯＫをクリック" & vbCrLf & _
                                                                         "入力をやめるならキャンセルをクリック", _
                                                                         "確認", MessageBoxButtons.OKCancel, MessageBoxIcon.Asterisk)
                        If msgRes = Windows.Forms.DialogResult.Cancel Then
                            Exit Sub
                        End If
                    Else
                        Exit Do
                    End If
                End If
            Loop

            'データの追加
            Dim StData As New C_stamp.StampData()
            ' Groups exist only as names carried by entries, so the new group is made real by
            ' adding an entry that holds just the name. It appears as an item in that group.
            With StData
                '画像を登録する必要はないのでグループ名だけ追加
                .GroupName = gN
            End With

            'データの追加
            _StampCtrl.FavoStampsArray.Add(StData)

            'リスト再生成
            lvwFavorite.BeginUpdate()
            lvwFavorite.Clear()
            imgListL.Images.Clear()
            MakeListView()
            lvwFavorite.EndUpdate()
        Catch ex As Exception

        End Try


    End Sub

    '-----------------------------------------------------------
    '削除
    '-----------------------------------------------------------
    Private Sub tsmDelete_Click(sender As Object, e As EventArgs) Handles tsmDelete.Click
        '削除ボタンに外部からクリックさせる
        Try
            ' The menu entry deletes through the same handler as the button, so the list and
            ' preview reset in the same way.
            btnDel_Click(sender, e)
        Catch ex As Exception

        End Try
    End Sub

    '-----------------------------------------------------------
    'コンボボックス作成
    '-----------------------------------------------------------
    Private Function MakeGroupNameComboBox() As DataGridViewComboBoxColumn

        ' Collects each distinct GroupName once, in array order; for example, A, B, A gives A, B.
        ' It returns them as a combo-box column bound to the GroupName property. If anything
        ' throws, it returns Nothing.
        Try

            Dim grpCmbCol As New DataGridViewComboBoxColumn()
            Dim addOK As Boolean = True
            For Each st As C_stamp.StampData In _StampCtrl.FavoStampsArray
                'すでにグループ名が追加されているかチェック
                For Each item As String In grpCmbCol.Items
                    If st.GroupName = item Then
                        addOK = False
                        Exit For
                    End If
                Next

                If addOK Then
                    'グループ名の取得
                    grpCmbCol.Items.Add(st.GroupName)
                End If

                'フラグ初期化
                addOK = True
            Next

            grpCmbCol.DisplayStyleForCurrentCellOnly = True
            grpCmbCol.DataPropertyName = "GroupName"
            grpCmbCol.Name = "GroupName"
            Return grpCmbCol

        Catch ex As Exception
            Return Nothing
        End Try


    End Function

    '-----------------------------------------------------------
    'これを使用
    '-----------------------------------------------------------
    Private Sub tsmUseThis_Click(sender As Object, e As EventArgs) Handles tsmUseThis.Click
        'これをつかうボタンに外部からクリックさせる
        Try
            ' The menu entry goes through btnUse, so it saves and closes just as the button does.
            btnUse_Click(sender, e)
        Catch ex As Exception

        End Try
    End Sub

    '-----------------------------------------------------------
    'サイズ変更
    '-----------------------------------------------------------
    Private Sub pbxPreview_SizeChanged(sender As Object, e As EventArgs) Handles Me.SizeChanged,
                                                                                 pbxPreview.SizeChanged
        ' Runs both when the form is resized and when the preview is resized. The list goes 6 px
        ' under the preview and fills the rest of the client area. For example, a preview at y 46
        ' with height 50 puts the list at y 102, and a client height of 400 gives it 298.
        lvwFavorite.Location = New Point(0, pbxPreview.Location.Y + pbxPreview.Height + 6)
        lvwFavorite.Height = Me.ClientSize.Height - lvwFavorite.Location.Y

    End Sub

End Class
