' Keeps a small window next to the mouse cursor as an on-screen pointer. The pointer shows either
' an image file or a solid colour, and a window Region clips it to an ellipse, a ring, a square or
' a hollow square. MovingTimer moves the window to the cursor every 10 ms while _IsMove is set,
' and WatchTimer polls the keyboard once a second to toggle following and to show or hide the
' window. Each of the four shape menu items redraws through one ChangeForm routine, which reads
' the form size, pointerImageFile and _BeforSize and writes the chosen shape into _UsePointer. A
' double click copies the current look into a LaserPoitter_Stamp held in _Stamps, and favourites
' go through C_stamp's XMLRead and XMLWrite, with the entry in use saved on close and restored on
' load.
Imports System.IO
Imports System.Resources

''' <summary>
''' The form's own Width and Height are the pointer size: every shape routine sizes the picture box
''' and the region from them, so any change to the size has to be followed by a call to the
''' ChangeForm routine of the checked shape.
''' </summary>
Public Class LaserPoitter

    '描画必要オブジェクト
    Dim pCanvas As Bitmap               'カーソルのキャンバスになるビットマップイメージ
    ''' <summary>
    ''' Created from pCanvas in each ChangeForm routine and disposed as soon as the image is drawn.
    ''' </summary>
    Dim pGraph As Graphics              '描画に使うグラフィック
    ''' <summary>
    ''' Loaded from pointerImageFile for a single redraw and disposed right after it.
    ''' </summary>
    Dim pImage As Image                 'マウスカーソルに使う画像
    ''' <summary>
    ''' Target desktop position, shared by Mouse_Moved and the drag branch of
    ''' LaserPoitter_MouseMove.
    ''' </summary>
    Dim pX As Integer                   'マウスカーソル
    Dim pY As Integer
    Dim testcount As Integer            'WatchTimerのカウント

    ''' <summary>
    ''' Set once in LaserPoitter_Load to Images\point2.png under the startup folder;
    ''' tsmZoomReset_Click goes back to it.
    ''' </summary>
    Dim defPointerFile As String        'デフォルトのポインタ
    ''' <summary>
    ''' Read by every ChangeForm routine on each redraw, so it must name a readable image; it is
    ''' also copied into stamps and favourites.
    ''' </summary>
    Dim pointerImageFile As String      '現在利用中のポインタイメージファイル


    ''' <summary>
    ''' Read by MovingTimer_Tick every 10 ms; WatchTimer_Tick flips it and tsmContinue_Click sets it
    ''' again.
    ''' </summary>
    Private _IsMove As Boolean          '道具アプリがマウス移動にともない動く
    ''' <summary>
    ''' Client coordinates of the mouse press; both the drag and the Z resize measure from here.
    ''' </summary>
    Private _MoveBaseX As Integer       'ドラックの始点
    Private _MoveBaseY As Integer       'ドラックの始点
    Private _MouseBasePoint As Point    'マウスの座標
    ''' <summary>
    ''' Form size at the press of a Z resize; the new size is this plus the mouse travel.
    ''' </summary>
    Private _SizeBaseWidth As Integer   'Zキーでのサイズ変更の起点
    Private _SizeBaseHeight As Integer  'Zキーでのサイズ変更の起点
    ''' <summary>
    ''' Set by KeyDown and cleared by KeyUp; while W is held the wheel changes the ring or frame
    ''' width instead of the size.
    ''' </summary>
    Private _IsInputKey_W As Boolean = False        'Wキーが押されているか
    ''' <summary>
    ''' While Z is held, hovering sets edge resize cursors and a left drag resizes; double-click
    ''' stamps are blocked.
    ''' </summary>
    Private _IsInputKey_Z As Boolean = False        'Zキーが押されているか
    ''' <summary>
    ''' Width of the ring or frame in pixels. 0 means none has been chosen yet; ChangeFormCircle and
    ''' ChangeFormSquareFrame then pick one from the form width and store it here.
    ''' </summary>
    Private _BeforSize As Integer           '１つ前の輪のサイズ情報保持
    ''' <summary>
    ''' Loaded in LaserPoitter_Load and read again before each save, so every save works on the
    ''' current file contents.
    ''' </summary>
    Private _FavoriteData As C_stamp        '現在の情報（シリアライズ用）
    ''' <summary>
    ''' Kept in step by the shape routines and tsmUseBitmap_Click; tsmClose_Click fills in size,
    ''' file and colour before saving it.
    ''' </summary>
    Private _UsePointer As C_stamp.StampData '現在の情報（表示用)
    ''' <summary>
    ''' Set only by Ctrl+S so that tsmFavoAdd_Click skips its success message; tsmFavoAdd_Click
    ''' clears it again in Finally.
    ''' </summary>
    Private _IsQuickSave As Boolean = False
    ''' <summary>
    ''' An upper bound of 255 gives 256 slots, 0 to 255. A free slot is Nothing. GetStampDataIndex
    ''' fills the first free one, tsmStampClear_Click empties them and Stamp_FormClosed empties
    ''' the slot of a stamp that closes on its own.
    ''' </summary>
    Private _Stamps(255) As LaserPoitter_Stamp

    ''' <summary>
    ''' Shows the copy cursor only for file drops, so text or other data dragged over the pointer is
    ''' refused. The empty Catch drops any failure while reading the data.
    ''' </summary>
    Private Sub pbxPointer_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles Me.DragEnter, pbxPointer.DragEnter

        Try
            'ファイルがドラッグされているとき
            If e.Data.GetDataPresent(DataFormats.FileDrop) Then
                'ファイル用のカーソルに変更
                e.Effect = DragDropEffects.Copy
            Else
                'ファイル以外の時　カーソルは禁止マーク
                e.Effect = DragDropEffects.None
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Takes an image file dropped on the form or the picture box, redraws the checked shape with
    ''' it and switches to image mode.
    ''' </summary>
    Private Sub pbxPointer_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles Me.DragDrop, pbxPointer.DragDrop
        Try


            'ドラッグアンドドロップされたファイル名を取得
            Dim fileName As String() = _
            DirectCast(e.Data.GetData(DataFormats.FileDrop, False), String())

            ' The last dropped file with a listed extension wins. The match is case sensitive, so
            ' mixed case such as "Jpg" is ignored. If nothing matches, the current image stays but
            ' the pointer is still redrawn with the image shown. A listed file that can't be read
            ' as an image throws before it is taken, and the drop changes nothing: every redraw
            ' would fail on it.
            For Each f As String In fileName
                ' GetExtension keeps the dot, so "pic.PNG" gives ".PNG", and the Replace turns it
                ' into "PNG" for the Case list.
                Select Case IO.Path.GetExtension(f).Replace(".", "")
                    Case "png", "jpg", "gif", "bmp", "exif", "tiff", "JPG", "PNG", "GIF", "PIC", "BMP", "EXIF", "TIFF"
                        ' Loading the image proves the file can be read. Disposing it at once
                        ' releases the lock Image.FromFile holds, because each redraw loads the
                        ' file again.
                        Image.FromFile(f).Dispose()
                        pointerImageFile = f
                End Select
            Next

            ' The first checked shape is applied again with the new file, and then image mode is
            ' forced on; Exit Sub stops the later blocks. Calling the click handler reruns its
            ' ChangeForm routine, and that is what loads the new file.
            If tsmNormal.Checked = True Then
                tsmNormal.Checked = True
                tsmUseBitmap.Checked = True
                tsmNormal_Click(sender, e)
                tsmUseBitmap_Click(sender, e)
                Exit Sub
            End If

            If tsmCircle.Checked = True Then
                tsmCircle.Checked = True
                tsmUseBitmap.Checked = True
                tsmCircle_Click(sender, e)
                tsmUseBitmap_Click(sender, e)
                Exit Sub
            End If

            If tsmSquare.Checked = True Then
                tsmSquare.Checked = True
                tsmUseBitmap.Checked = True
                tsmSquare_Click(sender, e)
                tsmUseBitmap_Click(sender, e)
                Exit Sub
            End If

            If tsmSquareFrame.Checked = True Then
                tsmSquareFrame.Checked = True
                tsmUseBitmap.Checked = True
                tsmSquareFrame_Click(sender, e)
                tsmUseBitmap_Click(sender, e)
                Exit Sub
            End If

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Creates a stamp that stays where the pointer is now, copying its image, size, colour and
    ''' ring width.
    ''' </summary>
    Private Sub LaserPoitter_DoubleClick(sender As Object, e As EventArgs) Handles Me.DoubleClick, pbxPointer.DoubleClick
        ' W and Z give the mouse over to resizing, so a double click while either is held drops no
        ' stamp.
        If (_IsInputKey_Z = True) Or (_IsInputKey_W = True) Then Exit Sub
        ' Returns the slot of a newly created stamp, -1 when all 256 slots are taken, or -2 if
        ' creating it threw.
        Dim st As Integer = GetStampDataIndex()
        If st >= 0 Then
            _Stamps(st).ImageFile = pointerImageFile
            _Stamps(st).WindowWidth = Me.Width
            _Stamps(st).WindowHeight = Me.Height
            _Stamps(st).StampForm = LaserPoitter_Stamp.StampFormKind.Normal
            ' The pointer's background colour is the default; only the no-image stamp forms chosen
            ' below through tsmInitialStampForm replace it with the colour of their own menu item.
            _Stamps(st).StampColor = Me.BackColor
            _Stamps(st).CircleSize = _BeforSize
            ' With tsmInitialStampForm checked, the stamp-form menu decides the shape; if none of
            ' its eight items is checked, the stamp stays Normal.
            If tsmInitialStampForm.Checked Then
                If tsmStampFormCircleNoBitmap.Checked Then
                    _Stamps(st).StampForm = LaserPoitter_Stamp.StampFormKind.CircleNoImage
                    _Stamps(st).StampColor = tsmStampFormNCBColor.BackColor
                ElseIf tsmStampFormNormalNoBitmap.Checked Then
                    _Stamps(st).StampForm = LaserPoitter_Stamp.StampFormKind.NormalNoImage
                    _Stamps(st).StampColor = tsmStampFormNNBColor.BackColor
                ElseIf tsmStampFormCircle.Checked Then
                    _Stamps(st).StampForm = LaserPoitter_Stamp.StampFormKind.Circle
                ElseIf tsmStampFormSquare.Checked Then
                    _Stamps(st).StampForm = LaserPoitter_Stamp.StampFormKind.Square
                ElseIf tsmStampFormSquareNoBitmap.Checked Then
                    _Stamps(st).StampForm = LaserPoitter_Stamp.StampFormKind.SquareNoImage
                    _Stamps(st).StampColor = tsmStampFormSNBColor.BackColor
                ElseIf tsmStampFormSquareFrame.Checked Then
                    _Stamps(st).StampForm = LaserPoitter_Stamp.StampFormKind.SquareFrame
                ElseIf tsmStampFormSquareFrameNoBitmap.Checked Then
                    _Stamps(st).StampForm = LaserPoitter_Stamp.StampFormKind.SquareFrameNoImage
                    _Stamps(st).StampColor = tsmStampFormSFNBColor.BackColor
                End If
            Else
                ' Otherwise the stamp matches the pointer: the checked shape, with or without the
                ' image as tsmUseBitmap says. With no shape checked it stays Normal.
                If tsmUseBitmap.Checked Then
                    If tsmCircle.Checked Then
                        _Stamps(st).StampForm = LaserPoitter_Stamp.StampFormKind.Circle
                    ElseIf tsmNormal.Checked Then
                        _Stamps(st).StampForm = LaserPoitter_Stamp.StampFormKind.Normal
                    ElseIf tsmSquare.Checked Then
                        _Stamps(st).StampForm = LaserPoitter_Stamp.StampFormKind.Square
                    ElseIf tsmSquareFrame.Checked Then
                        _Stamps(st).StampForm = LaserPoitter_Stamp.StampFormKind.SquareFrame
                    End If
                Else
                    If tsmCircle.Checked Then
                        _Stamps(st).StampForm = LaserPoitter_Stamp.StampFormKind.CircleNoImage
                    ElseIf tsmNormal.Checked Then
                        _Stamps(st).StampForm = LaserPoitter_Stamp.StampFormKind.NormalNoImage
                    ElseIf tsmSquare.Checked Then
                        _Stamps(st).StampForm = LaserPoitter_Stamp.StampFormKind.SquareNoImage
                    ElseIf tsmSquareFrame.Checked Then
                        _Stamps(st).StampForm = LaserPoitter_Stamp.StampFormKind.SquareFrameNoImage
                    End If
                End If

            End If
            ' The stamp starts at the top-left corner of the pointer window, so it appears exactly
            ' over the pointer.
            _Stamps(st).StartLocation = New Point(Me.Location.X, Me.Location.Y)
            ' The stamp carries its own slot number so that Stamp_FormClosed can free that slot
            ' when it closes.
            _Stamps(st).StampIndex = st
            AddHandler _Stamps(st).FormClosed, AddressOf Stamp_FormClosed
            _Stamps(st).BasePointer = _UsePointer.Clone()
            _Stamps(st).Show()
        Else
            ' -1 is the case of a full array; every other negative result comes from the caught
            ' exception in GetStampDataIndex.
            Select Case st
                Case -1
                    MessageBox.Show("スタンプを作成できません(制限数オーバー)", "確認", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Case Else
                    MessageBox.Show("スタンプを作成できません(システムエラー)", "確認", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End Select

        End If


    End Sub

    ''' <summary>
    ''' The flags only change when this form receives the key events; Pointer_MouseHover calls
    ''' Activate to bring it to the front.
    ''' </summary>
    Private Sub LaserPoitter_KeyDown(sender As Object, e As KeyEventArgs) Handles MyBase.KeyDown
        Select Case e.KeyCode
            Case Keys.W
                _IsInputKey_W = True
            Case Keys.Z
                _IsInputKey_Z = True
            Case Else
        End Select
    End Sub

    ''' <summary>
    ''' Releasing Z ends edge resizing, so the resize cursor it left behind is cleared.
    ''' </summary>
    Private Sub LaserPoitter_KeyUp(sender As Object, e As KeyEventArgs) Handles MyBase.KeyUp
        Select Case e.KeyCode
            Case Keys.W
                _IsInputKey_W = False
            Case Keys.Z

                _IsInputKey_Z = False
                Me.Cursor = Cursors.Default
            Case Keys.Shift
                Me.Cursor = Cursors.Default
            ' Ctrl+S saves the current pointer as a favourite without the success message;
            ' duplicates and failures still show their message.
            Case Keys.S
                If e.Control Then
                    _IsQuickSave = True
                    tsmFavoAdd_Click(sender, e)
                End If
            ' Any other key resets the cursor, and so does releasing W.
            Case Else
                Me.Cursor = Cursors.Default
        End Select
    End Sub

    'プログラム起動時基本情報入れてウインドウを移動状態にする
    Private Sub LaserPoitter_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim st As LaserPoitter_Stamp

        Try
            ' Following the cursor is on from launch.
            _IsMove = True
            pbxPointer.AllowDrop = True

            ' The default image is looked up beside the executable, not in the current directory.
            defPointerFile = Path.Combine(Application.StartupPath, "Images", "point2.png")
            pointerImageFile = defPointerFile

            ' All four no-image stamp colours start as DeepPink, the same as the pointer's default
            ' background.
            tsmStampFormNNBColor.BackColor = Color.DeepPink
            tsmStampFormNCBColor.BackColor = Color.DeepPink
            tsmStampFormSNBColor.BackColor = Color.DeepPink
            tsmStampFormSFNBColor.BackColor = Color.DeepPink

            ' tsmZoomReset_Click draws the default 80 by 80 pointer and creates a new _UsePointer.
            ' It has to run before the favourites are read, or it would overwrite the restored
            ' pointer.
            tsmZoomReset_Click(sender, e)
            _IsInputKey_W = False
            _IsInputKey_Z = False
            _BeforSize = 0
            Me.BackColor = Color.DeepPink
            tsmColor.BackColor = Me.BackColor
            For Each st In _Stamps
                st = Nothing
            Next

            ' GetUseThis gives the favourite flagged as in use, or Nothing, in which case an empty
            ' StampData replaces the one from the reset. If XMLRead fails, the default pointer
            ' from the reset stays.
            _FavoriteData = New C_stamp
            If _FavoriteData.XMLRead Then
                _UsePointer = _FavoriteData.GetUseThis()
                If _UsePointer IsNot Nothing Then
                    SetNewPointer(_UsePointer, sender, e)
                Else
                    _UsePointer = New C_stamp.StampData
                End If
            End If

            ' MovingTimer moves the pointer every 10 ms; WatchTimer reads the keyboard once a
            ' second.
            WatchTimer.Interval = 1000
            WatchTimer.Start()
            MovingTimer.Interval = 10
            MovingTimer.Start()

        Catch ex As Exception

        End Try

    End Sub

    'ポインタをマウスカーソルの位置に移動する
    Private Sub Mouse_Moved()
        ' Square shapes sit clear of the cursor, up and to the left: with a width of 80 and the
        ' cursor at x 500, pX is 500 - 80 - 8 = 412, so the cursor lies 8 pixels past the right
        ' edge, and the same holds vertically.
        If tsmSquare.Checked Or tsmSquareFrame.Checked Then
            pX = MousePosition.X - Me.Width - 8
            pY = MousePosition.Y - Me.Height - 8
        Else
            ' Ellipse shapes take the cursor a tenth of the size inside the box: width 80 and
            ' cursor x 500 give 500 - 80 + 8 = 428, so the cursor sits at (72, 72) in the window.
            ' That point is about 45 pixels from the centre, beyond the radius of 40, so it lies
            ' in the corner the ellipse cuts off.
            pX = MousePosition.X - Me.Width + Me.Width * 0.1
            pY = MousePosition.Y - Me.Height + Me.Height * 0.1
        End If
        SetDesktopLocation(pX, pY)
    End Sub

    'タスクトレーのポイントを移動状態と固定状態の切り替え
    Private Sub WatchTimer_Tick(sender As Object, e As EventArgs) Handles WatchTimer.Tick


        ' Scroll Lock is read as its toggle state, so while it is on, following flips on every
        ' tick, once a second; Alt flips it on each tick during which it is held.
        If My.Computer.Keyboard.ScrollLock Or My.Computer.Keyboard.AltKeyDown Then
            _IsMove = Not _IsMove
        ElseIf My.Computer.Keyboard.CtrlKeyDown And My.Computer.Keyboard.ShiftKeyDown Then
            If Me.Visible = False Then
                Opacity = 0.5
                Visible = True
            Else
                Activate()
                TopMost = True
            End If
        ElseIf Me.Opacity = 0.5 Then
            Me.Visible = False
            Me.Opacity = 1

        End If

    End Sub

    Private Sub MovingTimer_Tick(sender As Object, e As EventArgs) Handles MovingTimer.Tick
        If _IsMove Then
            Call Mouse_Moved()
        End If

    End Sub

    ''' <summary>
    ''' Saves the pointer before closing: the favourite equal to it becomes the one in use, or it is
    ''' added as a new favourite.
    ''' </summary>
    Private Sub tsmClose_Click(sender As Object, e As EventArgs) Handles tsmClose.Click
        Try
            ' Reads the file again so that IsSame and the write work on its current contents.
            _FavoriteData.XMLRead()
            Dim retCode As Integer = -99
            ' StampForm stays as the shape routines and tsmUseBitmap_Click last set it.
            _UsePointer.CircleWide = _BeforSize
            _UsePointer.Height = Me.Height
            _UsePointer.Width = Me.Width
            _UsePointer.PointerFile = pointerImageFile
            ' ToHtml gives a colour name for known colours and #RRGGBB otherwise; SetNewPointer
            ' reads it back with FromHtml.
            _UsePointer.StampColor = ColorTranslator.ToHtml(Me.BackColor)
            ' A result of 0 or more is the index of the matching favourite. -1 means no match, so
            ' the pointer is added through tsmFavoAdd_Click, which also marks it in use and writes
            ' the file. Other results save nothing.
            retCode = _FavoriteData.IsSame(_UsePointer)
            If retCode >= 0 Then
                _FavoriteData.ClearUseThis()
                _FavoriteData.SetUseThis(_UsePointer, retCode)
                _FavoriteData.XMLWrite()
            ElseIf retCode = -1 Then
                tsmFavoAdd_Click(sender, e)
            End If
        Catch ex As Exception
        Finally
            ' Closing sits in Finally so the window closes even when saving throws.
            Close()
        End Try
    End Sub

    ''' <summary>
    ''' Grows the pointer by 10 pixels each way and redraws the checked shape with the ring or frame
    ''' width it keeps. It has no Handles clause; the mouse wheel calls it.
    ''' </summary>
    Private Sub tsmZoomIn_MouseUp(sender As Object, e As MouseEventArgs)

        If Me.Width + 10 < 0 Or Me.Height + 10 < 0 Then Exit Sub

        Me.Width += 10
        Me.Height += 10


        If tsmCircle.Checked Then
            Call ChangeFormCircle(_BeforSize, _BeforSize, _BeforSize * 2, _BeforSize * 2)
        ElseIf tsmNormal.Checked Then
            Call ChangeFormSize()
        ElseIf tsmSquare.Checked Then
            Call ChangeFormSquare()
        Else
            ' Any shape not matched above is treated as the square frame. With _BeforSize 10 the
            ' inner rectangle starts at (14, 14) and is 28 pixels smaller, which leaves an even
            ' frame of 14 pixels.
            Call ChangeFormSquareFrame(4 + _BeforSize, 4 + _BeforSize, 8 + _BeforSize * 2, 8 + _BeforSize * 2)
        End If


    End Sub

    ''' <summary>
    ''' Shrinks the pointer by 10 pixels each way and redraws the checked shape.
    ''' </summary>
    Private Sub tsmZoomOut_MouseUp(sender As Object, e As MouseEventArgs)

        ' The step is refused once the width or height is below 34. From 80 the steps go 70, 60,
        ' 50, 40, 30, and at 30 the check 30 - 22 = 8 < 12 stops it.
        If Me.Width - 10 - 12 < 12 Or Me.Height - 10 - 12 < 12 Then Exit Sub

        Me.Width -= 10
        Me.Height -= 10

        If tsmCircle.Checked Then
            Call ChangeFormCircle(_BeforSize, _BeforSize, _BeforSize * 2, _BeforSize * 2)
        ElseIf tsmNormal.Checked Then
            Call ChangeFormSize()
        ElseIf tsmSquare.Checked Then
            Call ChangeFormSquare()
        Else
            Call ChangeFormSquareFrame(4 + _BeforSize, 4 + _BeforSize, 8 + _BeforSize * 2, 8 + _BeforSize * 2)
        End If


    End Sub

    ''' <summary>
    ''' Normal shape: the whole form is one ellipse, filled by the image, or by the background
    ''' colour when the picture box is hidden.
    ''' </summary>
    Private Sub ChangeFormSize()
        Try

            pbxPointer.Width = Me.Width
            pbxPointer.Height = Me.Height
            ' A missing or unreadable file throws here, before the previous canvas is disposed, so
            ' the picture box keeps showing it. The empty Catch leaves the region, _BeforSize and
            ' StampForm as they were.
            pImage = Image.FromFile(pointerImageFile)
            If pCanvas IsNot Nothing Then
                pCanvas.Dispose()
            End If
            pCanvas = New Bitmap(pbxPointer.Width, pbxPointer.Height)
            pGraph = Graphics.FromImage(pCanvas)
            ' Image.FromFile keeps the file locked until the image is disposed. So the image is
            ' drawn into a private canvas and disposed at once: the picture box shows only pCanvas
            ' and the file stays free.
            pGraph.DrawImage(pImage, 0, 0, pbxPointer.Width, pbxPointer.Height)
            pImage.Dispose()
            pGraph.Dispose()
            pbxPointer.Image = pCanvas

            Me.SetBounds(Me.Left, Me.Top, Me.Width, Me.Height, BoundsSpecified.Size)

            Dim gp As New Drawing2D.GraphicsPath()

            ' The ellipse uses the full form size, so it touches all four edges and cuts off the
            ' corners.
            gp.AddEllipse(New Rectangle(0, 0, Me.Width, Me.Height))
            Me.Region = New Region(gp)
            ' Normal has no ring, so the width is dropped; the next circle or frame picks a
            ' default from the form width.
            _BeforSize = 0
            ' StampForm follows image mode, so saved favourites record whether the image is shown.
            If tsmUseBitmap.Checked Then
                _UsePointer.StampForm = C_stamp.StampData.StampFormID.NORMAL
            Else
                _UsePointer.StampForm = C_stamp.StampData.StampFormID.NORMALnoIMAGE
            End If

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Draws a ring: the outer ellipse covers the form, and the inner one is inset by inXS and inYS
    ''' and is inXE and inYE smaller. Both go into one GraphicsPath, whose default alternate fill
    ''' turns the overlap into a hole, so only the band between them belongs to the window.
    ''' </summary>
    Private Sub ChangeFormCircle(Optional ByVal inXS As Integer = 16, Optional ByVal inYS As Integer = 16, Optional ByVal inXE As Integer = 16 * 2 + 4, Optional ByVal inYE As Integer = 16 * 2 + 4)
        Try

            pbxPointer.Width = Me.Width
            pbxPointer.Height = Me.Height
            ' As in ChangeFormSize, a failed load throws before anything changes, and the empty
            ' Catch keeps the old shape.
            pImage = Image.FromFile(pointerImageFile)
            If pCanvas IsNot Nothing Then
                pCanvas.Dispose()
            End If
            pCanvas = New Bitmap(pbxPointer.Width, pbxPointer.Height)
            pGraph = Graphics.FromImage(pCanvas)
            pGraph.DrawImage(pImage, 0, 0, pbxPointer.Width, pbxPointer.Height)
            pImage.Dispose()
            pGraph.Dispose()
            pbxPointer.Image = pCanvas

            Me.SetBounds(Me.Left, Me.Top, Me.Width, Me.Height, BoundsSpecified.Size)
            Dim gp As New Drawing2D.GraphicsPath()
            gp.AddEllipse(New Rectangle(0, 0, Me.Width, Me.Height))

            ' A zero width means none has been chosen yet, and the arguments are replaced by a
            ' default taken from the width: under 50 pixels gives 5, over 200 gives 20, and
            ' anything else gives 10. For the default 80-pixel form, 80 / 10 = 8, so the inner
            ' ellipse is placed at (10, 10) and is 60 by 60.
            If _BeforSize = 0 Then
                If Me.Width / 10 < 5 Then
                    inXS = 5
                    inYS = 5
                    inXE = 10
                    inYE = 10
                ElseIf Me.Width / 10 > 20 Then
                    inXS = 20
                    inYS = 20
                    inXE = 40
                    inYE = 40
                Else
                    inXS = 10
                    inYS = 10
                    inXE = 20
                    inYE = 20
                End If
                ' Once stored, callers pass this same width back in on later redraws, so the ring
                ' keeps its width.
                _BeforSize = inXS
            End If
            gp.AddEllipse(New Rectangle(inXS, inYS, Me.Width - inXE, Me.Height - inYE))

            If tsmUseBitmap.Checked Then
                _UsePointer.StampForm = C_stamp.StampData.StampFormID.CIRCLE
            Else
                _UsePointer.StampForm = C_stamp.StampData.StampFormID.CIRCLEnoIMAGE
            End If


            ' The Region is replaced last, so a failure in the steps above leaves the old shape on
            ' screen.
            Me.Region = New Region(gp)


        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Square shape: the whole form is one rectangle, so the image or the colour fills it edge to
    ''' edge.
    ''' </summary>
    Private Sub ChangeFormSquare()
        Try
            pbxPointer.Width = Me.Width
            pbxPointer.Height = Me.Height
            pImage = Image.FromFile(pointerImageFile)
            If pCanvas IsNot Nothing Then
                pCanvas.Dispose()
            End If
            pCanvas = New Bitmap(pbxPointer.Width, pbxPointer.Height)
            pGraph = Graphics.FromImage(pCanvas)
            pGraph.DrawImage(pImage, 0, 0, pbxPointer.Width, pbxPointer.Height)
            pImage.Dispose()
            pGraph.Dispose()
            pbxPointer.Image = pCanvas

            Me.SetBounds(Me.Left, Me.Top, Me.Width, Me.Height, BoundsSpecified.Size)

            Dim gp As New Drawing2D.GraphicsPath()

            gp.AddRectangle(New Rectangle(0, 0, Me.Width, Me.Height))
            Me.Region = New Region(gp)
            ' The size is stored in _UsePointer as well.
            _UsePointer.Height = Me.Height
            _UsePointer.Width = Me.Width
            ' Drops the ring width, as ChangeFormSize does.
            _BeforSize = 0
            If tsmUseBitmap.Checked Then
                _UsePointer.StampForm = C_stamp.StampData.StampFormID.SQUARE
            Else
                _UsePointer.StampForm = C_stamp.StampData.StampFormID.SQUAREnoIMAGE
            End If

        Catch ex As Exception

        End Try

    End Sub


    ''' <summary>
    ''' Draws a hollow square: the outer rectangle covers the form, and the inner one, inset by inXS
    ''' and inYS and inXE and inYE smaller, becomes a hole under the alternate fill, which leaves a
    ''' frame.
    ''' </summary>
    Private Sub ChangeFormSquareFrame(Optional ByVal inXS As Integer = 4, Optional ByVal inYS As Integer = 4, Optional ByVal inXE As Integer = 4 * 2, Optional ByVal inYE As Integer = 4 * 2)
        Try

            pbxPointer.Width = Me.Width
            pbxPointer.Height = Me.Height
            pImage = Image.FromFile(pointerImageFile)
            If pCanvas IsNot Nothing Then
                pCanvas.Dispose()
            End If
            pCanvas = New Bitmap(pbxPointer.Width, pbxPointer.Height)
            pGraph = Graphics.FromImage(pCanvas)
            pGraph.DrawImage(pImage, 0, 0, pbxPointer.Width, pbxPointer.Height)
            pImage.Dispose()
            pGraph.Dispose()
            pbxPointer.Image = pCanvas

            Me.SetBounds(Me.Left, Me.Top, Me.Width, Me.Height, BoundsSpecified.Size)
            Dim gp As New Drawing2D.GraphicsPath()
            gp.AddRectangle(New Rectangle(0, 0, Me.Width, Me.Height))

            ' Same default rule as ChangeFormCircle: widths under 50 give 5, widths over 200 give
            ' 20, and all others give 10.
            If _BeforSize = 0 Then
                If Me.Width / 10 < 5 Then
                    inXS = 5
                    inYS = 5
                    inXE = 10
                    inYE = 10
                ElseIf Me.Width / 10 > 20 Then
                    inXS = 20
                    inYS = 20
                    inXE = 40
                    inYE = 40
                Else
                    inXS = 10
                    inYS = 10
                    inXE = 20
                    inYE = 20
                End If
                _BeforSize = inXS
            End If
            gp.AddRectangle(New Rectangle(inXS, inYS, Me.Width - inXE, Me.Height - inYE))
            Me.Region = New Region(gp)
            _UsePointer.Height = Me.Height
            _UsePointer.Width = Me.Width
            _UsePointer.CircleWide = inXE

            If tsmUseBitmap.Checked Then
                _UsePointer.StampForm = C_stamp.StampData.StampFormID.SQUAREFRAME
            Else
                _UsePointer.StampForm = C_stamp.StampData.StampFormID.SQUAREFRAMEnoIMAGE
            End If

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Returns to the start state: 80 by 80, the default image, image mode, Normal shape, Normal
    ''' stamp form and a new empty _UsePointer.
    ''' </summary>
    Private Sub tsmZoomReset_Click(sender As Object, e As EventArgs) Handles tsmZoomReset.Click
        Me.Width = 80
        Me.Height = 80
        pointerImageFile = defPointerFile
        tsmUseBitmap.Checked = True
        tsmColor.Visible = False
        Me.BackColor = Color.DeepPink
        pbxPointer.Visible = True
        ' The old _UsePointer is replaced before tsmNormal_Click writes StampForm into it.
        _UsePointer = New C_stamp.StampData()
        tsmNormal_Click(sender, e)
        tsmStampFormNormal_Click(sender, e)

        _BeforSize = 0
        Call ChangeFormSize()
        ' Jumps to the cursor at once instead of waiting for MovingTimer.
        Call Mouse_Moved()

    End Sub

    ''' <summary>
    ''' e.Delta comes in multiples of 120 per notch, so iVal counts notches; for example, -240 gives
    ''' -2.
    ''' </summary>
    Private Sub LaserPoitter_MouseWheel(sender As Object, e As MouseEventArgs) Handles Me.MouseWheel
        Dim iVal As Integer = e.Delta / 120, nMaxHeight As Integer

        If _IsInputKey_W Then

            ' With W held the direction is reversed: scrolling toward the user (negative Delta)
            ' widens the ring or frame.
            iVal = iVal * -1
            If tsmCircle.Checked Then

                If iVal > 0 Then
                    ' The ring may grow while 16 plus the new width stays under half the form
                    ' width minus 1. For an 80-pixel form the limit is 39, so the largest width
                    ' reached is 22.
                    nMaxHeight = CInt(Me.Width / 2) - 1
                    If (16 + _BeforSize + iVal) >= nMaxHeight Then Exit Sub
                    Call ChangeFormCircle(_BeforSize + iVal, _BeforSize + iVal, (_BeforSize + iVal) * 2, (_BeforSize + iVal) * 2)
                ElseIf iVal < 0 Then
                    ' The width stays at 1 or more: at 0 the inner ellipse would fill the outer one
                    ' and leave no ring, and 0 also means no width yet.
                    nMaxHeight = 16
                    If (16 + _BeforSize + iVal) <= nMaxHeight Then Exit Sub
                    Call ChangeFormCircle(_BeforSize + iVal, _BeforSize + iVal, (_BeforSize + iVal) * 2, (_BeforSize + iVal) * 2)
                End If

            ElseIf tsmSquareFrame.Checked Then

                If iVal > 0 Then
                    nMaxHeight = CInt(Me.Width / 2) - 1
                    If (16 + _BeforSize + iVal) >= nMaxHeight Then Exit Sub
                    ' Same limits as the ring; the frame adds its 4-pixel offset to the width it
                    ' passes.
                    Call ChangeFormSquareFrame(4 + _BeforSize + iVal, 4 + _BeforSize + iVal, 8 + (_BeforSize + iVal) * 2, 8 + (_BeforSize + iVal) * 2)
                ElseIf iVal < 0 Then
                    nMaxHeight = 16
                    If (16 + _BeforSize + iVal) <= nMaxHeight Then Exit Sub
                    Call ChangeFormSquareFrame(4 + _BeforSize + iVal, 4 + _BeforSize + iVal, 8 + (_BeforSize + iVal) * 2, 8 + (_BeforSize + iVal) * 2)

                End If

            Else
                ' The normal and square shapes have no ring or frame width to change.
                Exit Sub
            End If


            ' Stored only after the redraw. ChangeFormCircle and ChangeFormSquareFrame take the
            ' passed values as they are whenever _BeforSize is non-zero, and it is non-zero once
            ' either shape has been drawn.
            _BeforSize = _BeforSize + iVal
        Else
            ' Without W the wheel resizes: toward the user grows, away shrinks, by 10 pixels per
            ' event whatever the number of notches.
            If e.Delta < 0 Then
                Call tsmZoomIn_MouseUp(sender, e)

            ElseIf e.Delta > 0 Then
                Call tsmZoomOut_MouseUp(sender, e)
            End If

        End If
    End Sub

    ''' <summary>
    ''' Opacity goes to 1 so that WatchTimer_Tick no longer treats the window as the temporary
    ''' half-opacity view and hides it.
    ''' </summary>
    Private Sub tsmVisible_Click(sender As Object, e As EventArgs) Handles tsmVisible.Click
        Me.Opacity = 1
        If tsmVisible.Checked Then
            Me.Visible = True
        Else
            Visible = False

        End If

    End Sub

    ''' <summary>
    ''' Hovering brings the form forward with Activate. With Z held, it picks a resize cursor from
    ''' the mouse position, and LaserPoitter_MouseMove later reads that cursor to decide what to
    ''' resize.
    ''' </summary>
    Private Sub Pointer_MouseHover(sender As Object, e As EventArgs) Handles pbxPointer.MouseHover, Me.MouseHover

        Activate()
        Dim wMargin As Integer = 10
        Dim mv As Point
        If _IsInputKey_Z Then

            ' Ellipse shapes clip the corners, so a 10-pixel band near the bottom right would lie
            ' outside the region: in an 80 by 80 ellipse the point (72, 72) is about 45 pixels
            ' from the centre, past the radius of 40. A 30-pixel band reaches into the shape.
            If tsmCircle.Checked Or tsmNormal.Checked Then
                wMargin = 30
            End If

            mv = Me.PointToClient(MousePosition)
            ' The form is split into bands wMargin wide. Only the bottom band gives SizeNS, the
            ' right band SizeWE and the bottom right corner SizeNWSE; the left and top bands leave
            ' the cursor as it is. The ranges overlap and Select Case takes the first match, so
            ' with width 80 and margin 10, an x of 70 or 71 still counts as the middle column.
            Select Case mv.X
                Case Is <= wMargin
                    Select Case mv.Y
                        Case 0 To wMargin
                        Case wMargin + 1 To Me.Height - wMargin + 1
                        Case Me.Height - wMargin To Me.Height

                        Case Else
                            Me.Cursor = Cursors.Default
                    End Select
                Case wMargin + 1 To Me.Width - wMargin + 1
                    Select Case mv.Y
                        Case 0 To wMargin
                        Case wMargin + 1 To Me.Height - wMargin + 1
                            Me.Cursor = Cursors.Default
                        Case Me.Height - wMargin To Me.Height
                            Me.Cursor = Cursors.SizeNS
                        Case Else
                            Me.Cursor = Cursors.Default
                    End Select
                Case Is >= Me.Width - wMargin
                    Select Case mv.Y
                        Case Is > wMargin
                            Select Case mv.Y
                                Case wMargin + 1 To Me.Height - wMargin + 1
                                    Me.Cursor = Cursors.SizeWE
                                Case Is >= Me.Height - wMargin
                                    Me.Cursor = Cursors.SizeNWSE
                                Case Else
                                    Me.Cursor = Cursors.Default
                            End Select

                    End Select

                Case Else
                    Me.Cursor = Cursors.Default
            End Select
        End If

    End Sub

    ''' <summary>
    ''' A Ctrl+Shift click makes a half-opaque pointer opaque and checks tsmVisible, so WatchTimer
    ''' stops hiding it. A right click without Shift opens the tray menu at the middle of the
    ''' window; a left click does nothing here.
    ''' </summary>
    Private Sub pbxPointer_MouseClick(sender As Object, e As MouseEventArgs) Handles pbxPointer.MouseClick, Me.MouseClick
        Try

            If My.Computer.Keyboard.ShiftKeyDown Then
                If My.Computer.Keyboard.CtrlKeyDown Then
                    If Me.Opacity = 0.5 Then
                        Me.Opacity = 1
                        tsmVisible.Checked = True
                    End If
                    Exit Sub
                End If

            Else

                Select Case e.Button

                    Case Windows.Forms.MouseButtons.Left

                    Case Windows.Forms.MouseButtons.Right
                        cmsTaskTray.Show(Me.DesktopLocation.X + (Me.Width / 2), Me.DesktopLocation.Y + (Me.Height / 2))

                End Select

            End If


        Catch ex As Exception
            MessageBox.Show("システムエラー" + vbNewLine + ex.Message, "確認", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub

    ''' <summary>
    ''' With Z held, a press of any button stores the starting point and size for a resize;
    ''' otherwise the hand cursor shows, and a left press stores the grab point for moving.
    ''' </summary>
    Private Sub LaserPoitter_MouseDown(sender As Object, e As MouseEventArgs) Handles pbxPointer.MouseDown, Me.MouseDown
        If _IsInputKey_Z Then
            _MoveBaseX = e.X
            _MoveBaseY = e.Y

            _MouseBasePoint = MousePosition
            _SizeBaseWidth = Me.Width
            _SizeBaseHeight = Me.Height
        Else
            Cursor = Cursors.Hand
            Select Case e.Button
                Case Windows.Forms.MouseButtons.Left
                    _MoveBaseX = e.X
                    _MoveBaseY = e.Y
                Case Else
            End Select
        End If

    End Sub

    Private Sub LaserPoitter_MouseUp(sender As Object, e As MouseEventArgs) Handles pbxPointer.MouseUp, Me.MouseUp
        ' Clearing the cursor ends a Z resize, because LaserPoitter_MouseMove only resizes while a
        ' resize cursor is set.
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub LaserPoitter_MouseLeave(sender As Object, e As EventArgs) Handles Me.MouseLeave, pbxPointer.MouseLeave
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' A left drag either resizes the window, with Z held, or moves it.
    ''' </summary>
    Private Sub LaserPoitter_MouseMove(sender As Object, e As MouseEventArgs) Handles pbxPointer.MouseMove, Me.MouseMove
        If e.Button = Windows.Forms.MouseButtons.Left Then
            If _IsInputKey_Z Then
                ' The top-left corner of the form does not move while it resizes, so the client
                ' offset from the press equals the mouse travel: pressed at x 75 on an 80-pixel
                ' form and dragged to x 95, the width becomes 100.
                Dim rateX As Integer = e.X - _MoveBaseX
                Dim rateY As Integer = e.Y - _MoveBaseY

                ' The cursor chosen by Pointer_MouseHover decides which sides change; without a
                ' resize cursor the press was not on an edge, and nothing happens.
                Select Case Me.Cursor
                    Case Cursors.SizeWE
                        Me.Width = _SizeBaseWidth + rateX
                    Case Cursors.SizeNS
                        Me.Height = _SizeBaseHeight + rateY
                    Case Cursors.SizeNWSE
                        Me.Width = _SizeBaseWidth + rateX
                        Me.Height = _SizeBaseHeight + rateY
                    Case Else
                        Exit Sub
                End Select

                If tsmCircle.Checked Then
                    Call ChangeFormCircle(_BeforSize, _BeforSize, _BeforSize * 2, _BeforSize * 2)
                ElseIf tsmNormal.Checked Then
                    Call ChangeFormSize()
                ElseIf tsmSquare.Checked Then
                    Call ChangeFormSquare()
                Else
                    Call ChangeFormSquareFrame(4 + _BeforSize, 4 + _BeforSize, 8 + _BeforSize * 2, 8 + _BeforSize * 2)
                End If


            Else
                ' The window moves by the distance from the grab point, and since it moves under
                ' the mouse, e.X returns to the grab point after each step. While _IsMove is set,
                ' MovingTimer_Tick puts the window back at the cursor within 10 ms, so a drag only
                ' holds while following is off.
                pX = Me.Location.X + e.X - _MoveBaseX
                pY = Me.Location.Y + e.Y - _MoveBaseY
                SetDesktopLocation(pX, pY)
            End If
        Else
        End If
    End Sub
    ''' <summary>
    ''' Each click flips the visibility of every open stamp and keeps the stamp's own tsmVisible
    ''' item in step; each stamp is made topmost and activated first.
    ''' </summary>
    Private Sub tsmStampUP_Click(sender As Object, e As EventArgs) Handles tsmStampUP.Click

        For Each st As LaserPoitter_Stamp In _Stamps
            If st IsNot Nothing Then
                st.TopMost = True
                st.Activate()
                st.Visible = Not st.Visible
                st.tsmVisible.Checked = st.Visible
            End If

        Next
    End Sub
    ''' <summary>
    ''' Creates the stamp form in the first empty slot, so the caller only has to fill it in. -1
    ''' means no slot is free; -2 means creating the stamp threw.
    ''' </summary>
    Private Function GetStampDataIndex() As Integer
        Try

            Dim ix As Integer
            For ix = 0 To _Stamps.Length - 1
                If _Stamps(ix) Is Nothing Then
                    _Stamps(ix) = New LaserPoitter_Stamp
                    Return ix
                End If
            Next
            Return -1
        Catch ex As Exception
            Return -2
        End Try
    End Function

    ''' <summary>
    ''' Frees the closed stamp's slot so that GetStampDataIndex can reuse it.
    ''' </summary>
    Private Sub Stamp_FormClosed(sender As Object, e As FormClosedEventArgs)
        _Stamps(CType(sender, LaserPoitter_Stamp).StampIndex) = Nothing
    End Sub

    ''' <summary>
    ''' Closes the stamp in every occupied slot and empties the slot, so all 256 are free
    ''' afterwards.
    ''' </summary>
    Private Sub tsmStampClear_Click(sender As Object, e As EventArgs) Handles tsmStampClear.Click
        Dim ix As Integer
        For ix = 0 To _Stamps.Length - 1
            If _Stamps(ix) IsNot Nothing Then
                _Stamps(ix).Close()
                _Stamps(ix) = Nothing
            End If
        Next
    End Sub

    ''' <summary>
    ''' Switches between showing the image and showing a solid colour. It moves the pointer's
    ''' StampForm and the stamp-form menu to the matching variant. It reads the Checked value
    ''' already in place, which callers such as SetNewPointer set before calling.
    ''' </summary>
    Private Sub tsmUseBitmap_Click(sender As Object, e As EventArgs) Handles tsmUseBitmap.Click
        If tsmUseBitmap.Checked Then
            pbxPointer.Visible = True
            tsmColor.Visible = False

            If tsmNormal.Checked Then
                _UsePointer.StampForm = C_stamp.StampData.StampFormID.NORMAL
            ElseIf tsmCircle.Checked Then
                _UsePointer.StampForm = C_stamp.StampData.StampFormID.CIRCLE
            ElseIf tsmSquare.Checked Then
                _UsePointer.StampForm = C_stamp.StampData.StampFormID.SQUARE
            ElseIf tsmSquareFrame.Checked Then
                _UsePointer.StampForm = C_stamp.StampData.StampFormID.SQUAREFRAME
            End If

            ' A checked no-image stamp form is swapped for its image twin; the stamp-form handlers
            ' only act when their item is not already checked.
            If tsmStampFormCircleNoBitmap.Checked Then
                tsmStampFormCircle_Click(New Object, New System.EventArgs)
            ElseIf tsmStampFormNormalNoBitmap.Checked Then
                tsmStampFormNormal_Click(New Object, New System.EventArgs)
            ElseIf tsmStampFormSquareNoBitmap.Checked Then
                tsmStampFormSquare_Click(New Object, New System.EventArgs)
            ElseIf tsmStampFormSquareFrameNoBitmap.Checked Then
                tsmStampFormSquareFrame_Click(New Object, New System.EventArgs)
            End If

        Else
            ' With the picture box hidden, the form's background colour shows through the region,
            ' so it takes the colour kept in tsmColor by tsmColor_Click and SetNewPointer.
            pbxPointer.Visible = False
            Me.BackColor = tsmColor.BackColor
            tsmColor.Visible = True

            If tsmNormal.Checked Then
                _UsePointer.StampForm = C_stamp.StampData.StampFormID.NORMALnoIMAGE
            ElseIf tsmCircle.Checked Then
                _UsePointer.StampForm = C_stamp.StampData.StampFormID.CIRCLEnoIMAGE
            ElseIf tsmSquare.Checked Then
                _UsePointer.StampForm = C_stamp.StampData.StampFormID.SQUAREnoIMAGE
            ElseIf tsmSquareFrame.Checked Then
                _UsePointer.StampForm = C_stamp.StampData.StampFormID.SQUAREFRAMEnoIMAGE
            End If

            If tsmStampFormCircle.Checked Then
                tsmStampFormCircleNoBitmap_Click(New Object, New System.EventArgs)
            ElseIf tsmStampFormNormal.Checked Then
                tsmStampFormNormalNoBitmap_Click(New Object, New System.EventArgs)
            ElseIf tsmStampFormSquare.Checked Then
                tsmStampFormSquareNoBitmap_Click(New Object, New System.EventArgs)
            ElseIf tsmStampFormSquareFrame.Checked Then
                tsmStampFormSquareFrameNoBitmap_Click(New Object, New System.EventArgs)
            End If

        End If
    End Sub

    ''' <summary>
    ''' The dialog opens at the current colour. The chosen colour goes to the form and to tsmColor,
    ''' which tsmUseBitmap_Click reads when it switches to colour mode.
    ''' </summary>
    Private Sub tsmColor_Click(sender As Object, e As EventArgs) Handles tsmColor.Click
        clrDlg.Color = Me.BackColor
        clrDlg.AnyColor = True
        If clrDlg.ShowDialog() = DialogResult.OK Then
            Me.BackColor = clrDlg.Color
            tsmColor.BackColor = clrDlg.Color

        End If
    End Sub

    ''' <summary>
    ''' Turns following back on after Scroll Lock or Alt turned it off.
    ''' </summary>
    Private Sub tsmContinue_Click(sender As Object, e As EventArgs) Handles tsmContinue.Click
        _IsMove = True
    End Sub

    ''' <summary>
    ''' The eight stamp-form items act as one group: each handler checks its own item and clears the
    ''' other seven, and does nothing if its item is already checked, so a click never leaves the
    ''' group empty.
    ''' </summary>
    Private Sub tsmStampFormNormal_Click(sender As Object, e As EventArgs) Handles tsmStampFormNormal.Click
        If tsmStampFormNormal.Checked = False Then
            tsmStampFormNormal.Checked = True
            tsmStampFormNormalNoBitmap.Checked = False
            tsmStampFormCircle.Checked = False
            tsmStampFormCircleNoBitmap.Checked = False
            tsmStampFormSquare.Checked = False
            tsmStampFormSquareNoBitmap.Checked = False
            tsmStampFormSquareFrame.Checked = False
            tsmStampFormSquareFrameNoBitmap.Checked = False
        End If
    End Sub

    Private Sub tsmStampFormNormalNoBitmap_Click(sender As Object, e As EventArgs) Handles tsmStampFormNormalNoBitmap.Click
        If tsmStampFormNormalNoBitmap.Checked = False Then
            tsmStampFormNormal.Checked = False
            tsmStampFormNormalNoBitmap.Checked = True
            tsmStampFormCircle.Checked = False
            tsmStampFormCircleNoBitmap.Checked = False
            tsmStampFormSquare.Checked = False
            tsmStampFormSquareNoBitmap.Checked = False
            tsmStampFormSquareFrame.Checked = False
            tsmStampFormSquareFrameNoBitmap.Checked = False
        End If
    End Sub

    Private Sub tsmStampFormCircle_Click(sender As Object, e As EventArgs) Handles tsmStampFormCircle.Click
        If tsmStampFormCircle.Checked = False Then
            tsmStampFormNormal.Checked = False
            tsmStampFormNormalNoBitmap.Checked = False
            tsmStampFormCircle.Checked = True
            tsmStampFormCircleNoBitmap.Checked = False
            tsmStampFormSquare.Checked = False
            tsmStampFormSquareNoBitmap.Checked = False
            tsmStampFormSquareFrame.Checked = False
            tsmStampFormSquareFrameNoBitmap.Checked = False
        End If
    End Sub

    Private Sub tsmStampFormCircleNoBitmap_Click(sender As Object, e As EventArgs) Handles tsmStampFormCircleNoBitmap.Click
        If tsmStampFormCircleNoBitmap.Checked = False Then
            tsmStampFormNormal.Checked = False
            tsmStampFormNormalNoBitmap.Checked = False
            tsmStampFormCircle.Checked = False
            tsmStampFormCircleNoBitmap.Checked = True
            tsmStampFormSquare.Checked = False
            tsmStampFormSquareNoBitmap.Checked = False
            tsmStampFormSquareFrame.Checked = False
            tsmStampFormSquareFrameNoBitmap.Checked = False
        End If
    End Sub

    Private Sub tsmStampFormSquare_Click(sender As Object, e As EventArgs) Handles tsmStampFormSquare.Click
        If tsmStampFormSquare.Checked = False Then
            tsmStampFormNormal.Checked = False
            tsmStampFormNormalNoBitmap.Checked = False
            tsmStampFormCircle.Checked = False
            tsmStampFormCircleNoBitmap.Checked = False
            tsmStampFormSquare.Checked = True
            tsmStampFormSquareNoBitmap.Checked = False
            tsmStampFormSquareFrame.Checked = False
            tsmStampFormSquareFrameNoBitmap.Checked = False
        End If
    End Sub

    Private Sub tsmStampFormSquareNoBitmap_Click(sender As Object, e As EventArgs) Handles tsmStampFormSquareNoBitmap.Click
        If tsmStampFormSquareNoBitmap.Checked = False Then
            tsmStampFormNormal.Checked = False
            tsmStampFormNormalNoBitmap.Checked = False
            tsmStampFormCircle.Checked = False
            tsmStampFormCircleNoBitmap.Checked = False
            tsmStampFormSquare.Checked = False
            tsmStampFormSquareNoBitmap.Checked = True
            tsmStampFormSquareFrame.Checked = False
            tsmStampFormSquareFrameNoBitmap.Checked = False
        End If
    End Sub

    Private Sub tsmStampFormSquareFrame_Click(sender As Object, e As EventArgs) Handles tsmStampFormSquareFrame.Click
        If tsmStampFormSquareFrame.Checked = False Then
            tsmStampFormNormal.Checked = False
            tsmStampFormNormalNoBitmap.Checked = False
            tsmStampFormCircle.Checked = False
            tsmStampFormCircleNoBitmap.Checked = False
            tsmStampFormSquare.Checked = False
            tsmStampFormSquareNoBitmap.Checked = False
            tsmStampFormSquareFrame.Checked = True
            tsmStampFormSquareFrameNoBitmap.Checked = False
        End If
    End Sub

    Private Sub tsmStampFormSquareFrameNoBitmap_Click(sender As Object, e As EventArgs) Handles tsmStampFormSquareFrameNoBitmap.Click
        If tsmStampFormSquareFrameNoBitmap.Checked = False Then
            tsmStampFormNormal.Checked = False
            tsmStampFormNormalNoBitmap.Checked = False
            tsmStampFormCircle.Checked = False
            tsmStampFormCircleNoBitmap.Checked = False
            tsmStampFormSquare.Checked = False
            tsmStampFormSquareNoBitmap.Checked = False
            tsmStampFormSquareFrame.Checked = False
            tsmStampFormSquareFrameNoBitmap.Checked = True
        End If
    End Sub

    ''' <summary>
    ''' Unlike tsmColor_Click, these colour handlers do not preset the dialog, so it opens at the
    ''' last colour chosen in it. Choosing a colour also selects the matching no-image stamp form.
    ''' </summary>
    Private Sub tsmStampFormNNBColor_Click(sender As Object, e As EventArgs) Handles tsmStampFormNNBColor.Click
        If clrDlg.ShowDialog(Me) = DialogResult.OK Then
            tsmStampFormNNBColor.BackColor = clrDlg.Color
            tsmStampFormNormalNoBitmap_Click(sender, e)
        End If
    End Sub

    Private Sub tsmStampFormNCBColor_Click(sender As Object, e As EventArgs) Handles tsmStampFormNCBColor.Click
        If clrDlg.ShowDialog(Me) = DialogResult.OK Then
            tsmStampFormNCBColor.BackColor = clrDlg.Color
            tsmStampFormCircleNoBitmap_Click(sender, e)
        End If
    End Sub

    Private Sub tsmStampFormSNBColor_Click(sender As Object, e As EventArgs) Handles tsmStampFormSNBColor.Click
        If clrDlg.ShowDialog(Me) = DialogResult.OK Then
            tsmStampFormSNBColor.BackColor = clrDlg.Color
            tsmStampFormSquareNoBitmap_Click(sender, e)
        End If
    End Sub

    Private Sub tsmStampFormSFNBColor_Click(sender As Object, e As EventArgs) Handles tsmStampFormSFNBColor.Click
        If clrDlg.ShowDialog(Me) = DialogResult.OK Then
            tsmStampFormSFNBColor.BackColor = clrDlg.Color
            tsmStampFormSquareFrameNoBitmap_Click(sender, e)
        End If
    End Sub

    ''' <summary>
    ''' When checked, double-click stamps take their shape from the stamp-form menu instead of from
    ''' the pointer.
    ''' </summary>
    Private Sub tsmInitialStampForm_Click(sender As Object, e As EventArgs) Handles tsmInitialStampForm.Click
        tsmInitialStampForm.Checked = Not tsmInitialStampForm.Checked
    End Sub

    ''' <summary>
    ''' Shows the favourites list modally, then loads the file afresh and applies the entry at
    ''' SelectIndex; -1 means none was chosen.
    ''' </summary>
    Private Sub tsmFavorite_Click(sender As Object, e As EventArgs) Handles tsmFavorite.Click

        Dim fs As New F_FavoView()

        fs.StartPosition = FormStartPosition.CenterParent
        fs.ShowDialog()

        Dim t As New C_stamp
        ' The index is looked up in a new read made after the dialog closes, not in _FavoriteData.
        If t.XMLRead = False Then Exit Sub
        If fs.SelectIndex = -1 Then Exit Sub
        _UsePointer = t.FavoStampsArray.Item(fs.SelectIndex)
        Try

            SetNewPointer(_UsePointer, sender, e)
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Adds the current pointer as a new favourite marked as in use, unless an equal one is already
    ''' stored.
    ''' </summary>
    Private Sub tsmFavoAdd_Click(sender As Object, e As EventArgs) Handles tsmFavoAdd.Click
        Try
            ' Reads the file again so the entry is appended to what is on disk now; the whole list
            ' is written back below.
            _FavoriteData.XMLRead()


            Dim stData As New C_stamp.StampData
            stData.Height = Me.Height
            stData.Width = Me.Width
            stData.StampColor = ColorTranslator.ToHtml(Me.BackColor)
            ' The stamp form is derived from the shape items rather than taken from _UsePointer;
            ' an unmatched shape counts as Normal.
            If tsmUseBitmap.Checked Then
                If tsmCircle.Checked Then
                    stData.StampForm = C_stamp.StampData.StampFormID.CIRCLE
                ElseIf tsmSquare.Checked Then
                    stData.StampForm = C_stamp.StampData.StampFormID.SQUARE
                ElseIf tsmSquareFrame.Checked Then
                    stData.StampForm = C_stamp.StampData.StampFormID.SQUAREFRAME
                Else
                    stData.StampForm = C_stamp.StampData.StampFormID.NORMAL
                End If
            Else
                If tsmCircle.Checked Then
                    stData.StampForm = C_stamp.StampData.StampFormID.CIRCLEnoIMAGE
                ElseIf tsmSquare.Checked Then
                    stData.StampForm = C_stamp.StampData.StampFormID.SQUAREnoIMAGE
                ElseIf tsmSquareFrame.Checked Then
                    stData.StampForm = C_stamp.StampData.StampFormID.SQUAREFRAMEnoIMAGE
                Else
                    stData.StampForm = C_stamp.StampData.StampFormID.NORMALnoIMAGE
                End If
            End If
            stData.PointerFile = pointerImageFile
            stData.CircleWide = _BeforSize
            ' New favourites get the default group label.
            stData.GroupName = "グループなし"
            ' An equal entry stops the save with a message even on Ctrl+S, and the quick-save flag
            ' is cleared there as well.
            If M_Common.IsSameStamp(stData, _FavoriteData) Then
                MessageBox.Show("全く同じポインタがあります", "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                _IsQuickSave = False
                Exit Sub
            End If
            ' Only one favourite is in use at a time: the flags are cleared before the new entry
            ' is flagged, so LaserPoitter_Load restores this one.
            _FavoriteData.ClearUseThis()
            stData.IsUseThis = True
            _FavoriteData.FavoStampsArray.Add(stData)
            If _FavoriteData.XMLWrite Then
                If _IsQuickSave = False Then MessageBox.Show("登録しました", "確認", MessageBoxButtons.OK, MessageBoxIcon.None)
            Else
                MessageBox.Show("登録に失敗しました", "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        Catch ex As Exception
            MessageBox.Show("登録に失敗しました", "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        Finally
            _IsQuickSave = False
        End Try


    End Sub

    ''' <summary>
    ''' Applies a saved pointer. Size, colour, image file and ring width come first, then the shape
    ''' and image mode go through the same handlers the menus use, so the redraw picks up the new
    ''' values.
    ''' </summary>
    Private Sub SetNewPointer(item As C_stamp.StampData, sender As Object, e As EventArgs)

        Try


            Me.Width = item.Width
            Me.Height = item.Height
            ' A colour string that FromHtml cannot parse falls back to DeepPink.
            Try
                ' Only tsmColor gets the colour here. The form background takes it when
                ' tsmUseBitmap_Click runs in colour mode, and image mode keeps the old background.
                tsmColor.BackColor = ColorTranslator.FromHtml(item.StampColor)
            Catch ex As Exception
                tsmColor.BackColor = Color.DeepPink
            End Try
            pointerImageFile = item.PointerFile
            ' Set before the shape handler runs, so a ring or frame is redrawn at the saved width;
            ' 0 lets it pick a default.
            _BeforSize = item.CircleWide
            tsmInitialStampForm.Checked = True
            ' Each branch sets the shape and image mode before calling the handlers, because
            ' tsmUseBitmap_Click reads both Checked values. NORMAL and any unknown value fall
            ' through to the final Else: Normal with the image.
            If item.StampForm = C_stamp.StampData.StampFormID.CIRCLEnoIMAGE Then
                tsmCircle.Checked = True
                tsmUseBitmap.Checked = False
                tsmCircle_Click(sender, e)
                tsmUseBitmap_Click(sender, e)
            ElseIf item.StampForm = C_stamp.StampData.StampFormID.NORMALnoIMAGE Then
                tsmNormal.Checked = True
                tsmUseBitmap.Checked = False
                tsmNormal_Click(sender, e)
                tsmUseBitmap_Click(sender, e)
            ElseIf item.StampForm = C_stamp.StampData.StampFormID.CIRCLE Then
                tsmCircle.Checked = True
                tsmUseBitmap.Checked = True
                tsmCircle_Click(sender, e)
                tsmUseBitmap_Click(sender, e)
            ElseIf item.StampForm = C_stamp.StampData.StampFormID.SQUARE Then
                tsmSquare.Checked = True
                tsmUseBitmap.Checked = True
                tsmSquare_Click(sender, e)
                tsmUseBitmap_Click(sender, e)
            ElseIf item.StampForm = C_stamp.StampData.StampFormID.SQUAREnoIMAGE Then
                tsmSquare.Checked = True
                tsmUseBitmap.Checked = False
                tsmSquare_Click(sender, e)
                tsmUseBitmap_Click(sender, e)
            ElseIf item.StampForm = C_stamp.StampData.StampFormID.SQUAREFRAME Then
                tsmSquareFrame.Checked = True
                tsmUseBitmap.Checked = True
                tsmSquareFrame_Click(sender, e)
                tsmUseBitmap_Click(sender, e)
            ElseIf item.StampForm = C_stamp.StampData.StampFormID.SQUAREFRAMEnoIMAGE Then
                tsmSquareFrame.Checked = True
                tsmUseBitmap.Checked = False
                tsmSquareFrame_Click(sender, e)
                tsmUseBitmap_Click(sender, e)
            Else
                tsmNormal.Checked = True
                tsmUseBitmap.Checked = True
                tsmNormal_Click(sender, e)
                tsmUseBitmap_Click(sender, e)
            End If

            tsmInitialStampForm.Checked = False
        Catch ex As Exception
            'ignore
        End Try



    End Sub


    ''' <summary>
    ''' Makes Normal the only checked shape and redraws it; ChangeFormSize also resets the ring
    ''' width.
    ''' </summary>
    Private Sub tsmNormal_Click(sender As Object, e As EventArgs) Handles tsmNormal.Click
        Try

            tsmCircle.Checked = False
            tsmSquare.Checked = False
            tsmNormal.Checked = True
            tsmSquareFrame.Checked = False
            Call ChangeFormSize()
        Catch ex As Exception
            'ignore
        End Try
    End Sub

    ''' <summary>
    ''' The ring keeps the current width; when that width is 0, ChangeFormCircle picks one from the
    ''' form width.
    ''' </summary>
    Private Sub tsmCircle_Click(sender As Object, e As EventArgs) Handles tsmCircle.Click
        Try

            tsmNormal.Checked = False
            tsmCircle.Checked = True
            tsmSquare.Checked = False
            tsmSquareFrame.Checked = False
            Call ChangeFormCircle(_BeforSize, _BeforSize, _BeforSize * 2, _BeforSize * 2)
        Catch ex As Exception
            'ignore
        End Try
    End Sub

    Private Sub tsmSquare_Click(sender As Object, e As EventArgs) Handles tsmSquare.Click
        Try

            tsmNormal.Checked = False
            tsmCircle.Checked = False
            tsmSquare.Checked = True
            tsmSquareFrame.Checked = False
            Call ChangeFormSquare()
        Catch ex As Exception
            'ignore
        End Try
    End Sub

    ''' <summary>
    ''' Passes the stored width plus the 4-pixel offset. With a width of 0 it still passes 4, but
    ''' ChangeFormSquareFrame then replaces it with its default.
    ''' </summary>
    Private Sub tsmSquareFrame_Click(sender As Object, e As EventArgs) Handles tsmSquareFrame.Click
        Try

            tsmNormal.Checked = False
            tsmCircle.Checked = False
            tsmSquare.Checked = False
            tsmSquareFrame.Checked = True
            Call ChangeFormSquareFrame(4 + _BeforSize, 4 + _BeforSize, 8 + _BeforSize * 2, 8 + _BeforSize * 2)
        Catch ex As Exception
            'ignore
        End Try
    End Sub
End Class
