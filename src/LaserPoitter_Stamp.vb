' Shows a movable stamp window that is clipped to one of four shapes and filled either with an
' image file or with the form's back color. The shapes are a full ellipse, a ring, a rectangle and
' a rectangular frame. Every redraw goes through one of the four ChangeForm methods: each rebuilds
' the canvas from pImageFile, sets the window Region and puts the window back at pX/pY. Load, the
' menus, the mouse and the wheel pick the method from whichever shape menu item is checked, while
' the W and Z key flags switch dragging and scrolling between moving, zooming, resizing and
' changing the ring width kept in _BeforSize. Stamps are saved to and applied from a favorites
' list through C_stamp, and a one-second timer shows or hides the window while Ctrl and Shift are
' held.
Imports System.IO
Imports System.Runtime.InteropServices
Imports System.Xml.Serialization
Imports System.Drawing.Drawing2D

Public Class LaserPoitter_Stamp

    ''' <summary>
    ''' Each of the four shapes has an image variant and a plain-color variant. Load and the zoom
    ''' reset turn a member into a checked shape item plus a tsmUseBitmap state, and Load also
    ''' records the matching C_stamp.StampData.StampFormID.
    ''' </summary>
    Enum StampFormKind As Integer
        Normal
        NormalNoImage
        Circle
        CircleNoImage
        Square
        SquareNoImage
        SquareFrame
        SquareFrameNoImage
    End Enum


    ''' <summary>
    ''' Path of the image drawn on the canvas. Every ChangeForm method loads it again, so a new
    ''' value shows on the next redraw. Load copies it into defImageFile for the zoom reset.
    ''' </summary>
    Private pImageFile As String
    Public Property ImageFile() As String
        Get
            Return pImageFile
        End Get
        Set(ByVal inImageFile As String)
            pImageFile = inImageFile
        End Set
    End Property

    ''' <summary>
    ''' Starting window size, applied in Load and again by tsmZoomReset_Click. Zooming and resizing
    ''' change Me.Width and Me.Height but leave these fields as they are.
    ''' </summary>
    Private pWindowWidth As Integer
    Public Property WindowWidth() As Integer
        Get
            Return pWindowWidth
        End Get
        Set(ByVal inWidth As Integer)
            pWindowWidth = inWidth
        End Set
    End Property
    Private pWindowHeight As Integer
    Public Property WindowHeight() As Integer
        Get
            Return pWindowHeight
        End Get
        Set(ByVal inHeight As Integer)
            pWindowHeight = inHeight
        End Set
    End Property


    ''' <summary>
    ''' Read once in Load into pX/pY, which then follow the window as it is dragged.
    ''' </summary>
    Private pLocation As Point
    Public Property StartLocation() As Point
        Get
            Return pLocation
        End Get
        Set(ByVal inLocation As Point)
            pLocation = inLocation
        End Set
    End Property

    ''' <summary>
    ''' Starting shape, read by Load and by the zoom reset. The shape menu handlers never write it,
    ''' so a reset returns to this shape even after the user has switched.
    ''' </summary>
    Private pStampForm As StampFormKind
    Public Property StampForm() As StampFormKind
        Get
            Return pStampForm
        End Get
        Set(ByVal inStampForm As StampFormKind)
            pStampForm = inStampForm
        End Set
    End Property

    Private pStampColor As Color
    Public Property StampColor() As Color
        Get
            ' An unassigned Color equals Nothing, so a stamp with no color set reads back as
            ' DeepPink through this getter.
            If pStampColor = Nothing Then
                Return Color.DeepPink
            Else
                Return pStampColor
            End If
        End Get
        Set(ByVal inColor As Color)
            ' Besides storing the value, the setter paints the form and the color menu item. Load
            ' and the zoom reset read the field pStampColor directly, not this getter.
            pStampColor = inColor
            Me.BackColor = inColor

            tsmColor.BackColor = inColor
        End Set
    End Property

    ''' <summary>
    ''' Exposes the ring or frame inset kept in _BeforSize. If this is set to a nonzero value before
    ''' the form loads, the first circle or frame draw in Load uses that value instead of picking an
    ''' automatic width.
    ''' </summary>
    Public Property CircleSize As Integer
        Get
            Return _BeforSize
        End Get
        Set(ByVal inInt As Integer)
            _BeforSize = inInt
        End Set
    End Property
    Private pStampIndex As Integer
    Public Property StampIndex() As Integer
        Get
            Return pStampIndex
        End Get
        Set(ByVal inStampIndex As Integer)
            pStampIndex = inStampIndex
        End Set
    End Property
    '-----CStamp　保持用
    Private pBasePointer As C_stamp.StampData
    ''' <summary>
    ''' Load writes the shown form, ring width, window size, pointer file and color into this
    ''' record, so it describes the stamp as it starts.
    ''' </summary>
    Public Property BasePointer() As C_stamp.StampData
        Get
            Return pBasePointer
        End Get
        Set(ByVal inStampData As C_stamp.StampData)
            pBasePointer = inStampData
        End Set
    End Property
    '--------------------------------
    '描画関連
    Private pCanvas As Bitmap
    ''' <summary>
    ''' pGraph draws onto pCanvas, the bitmap shown in the picture box. Each redraw disposes the
    ''' previous canvas, builds a new one at the window size, and then disposes pGraph and pImage
    ''' once drawing is done.
    ''' </summary>
    Private pGraph As Graphics
    Private pImage As Image

    '--------------------------------


    Private defImageFile As String

    ''' <summary>
    ''' Desktop position that every redraw restores. Drag-moving updates it, so a resize or zoom
    ''' does not snap the window back to where it started.
    ''' </summary>
    Private pX As Integer
    Private pY As Integer

    'ステータス関連
    Private _MoveBaseX As Integer
    ''' <summary>
    ''' Grab point in client coordinates, recorded on a left press together with _MoveBaseX.
    ''' Dragging then offsets the window position or its size by how far the pointer has travelled
    ''' from this point.
    ''' </summary>
    Private _MoveBaseY As Integer

    ''' <summary>
    ''' Window size at the moment of the press. A resize drag adds the pointer's travel to these
    ''' values, not to the current size.
    ''' </summary>
    Private _SizeBaseWidth As Integer
    Private _SizeBaseHeight As Integer

    ''' <summary>
    ''' Ring or frame inset in pixels for the circle and square-frame shapes. Zero means the next
    ''' circle or frame draw picks 5, 10 or 20 from the window width and stores that value here. The
    ''' normal and square draws reset it to 0, so switching back to a ring picks the width again.
    ''' </summary>
    Private _BeforSize As Integer

    ''' <summary>
    ''' True while Z is held. During that time hovering picks a resize cursor by edge, and dragging
    ''' resizes instead of moving.
    ''' </summary>
    Private _IsInputKey_Z As Boolean = False
    ''' <summary>
    ''' True while W is held. During that time the mouse wheel changes the ring or frame width
    ''' instead of zooming.
    ''' </summary>
    Private _IsInputKey_W As Boolean = False
    Private _IsQuickSave As Boolean = False  'Sキーでの高速お気に入り登録ならTrue

    'ドラッグ&ドロップ
    '**ドラッグ入ってきた
    Private Sub pbxSampImage_DragEnter(sender As Object, e As DragEventArgs) Handles pbxSampImage.DragEnter, Me.DragEnter
        Try

            ' Only file drops get the copy effect; other data is refused. The empty Catch swallows
            ' any error raised while the data object is inspected.
            If e.Data.GetDataPresent(DataFormats.FileDrop) Then
                e.Effect = DragDropEffects.Copy
            Else
                e.Effect = DragDropEffects.None
            End If
        Catch ex As Exception
        End Try

    End Sub
    Private Sub pbxSampImage_DragDrop(sender As Object, e As DragEventArgs) Handles pbxSampImage.DragDrop, Me.DragDrop
        Dim TmpImageFile() As String
        Dim outImageFile As String

        Try
            ' Only the last file with an accepted extension is kept. Extensions match only in all
            ' lower or all upper case, and PIC only in upper case. One that can't be read as an
            ' image throws before it is kept, and the drop changes nothing.
            TmpImageFile = e.Data.GetData(DataFormats.FileDrop, False)
            '画像を変更するよう設定する

            Dim Ext As String

            For Each outImageFile In TmpImageFile
                Ext = System.IO.Path.GetExtension(outImageFile).Replace(".", "")
                Select Case Ext
                    Case "png", "jpg", "gif", "bmp", "exif", "tiff"
                        'OK
                    Case "JPG", "PNG", "GIF", "PIC", "BMP", "EXIF", "TIFF"
                        'OK
                    Case Else
                        Continue For
                End Select
                ' Disposing right away releases the file lock that Image.FromFile holds, so the
                ' dropped file stays usable elsewhere while only its path is kept.
                Image.FromFile(outImageFile).Dispose()
                pImageFile = outImageFile
            Next

            ' The handler of whichever shape is checked is replayed so the new file gets drawn,
            ' and image mode is forced on even if the stamp was showing a plain color. When none
            ' of the four shape items is checked, nothing is redrawn.
            If tsmNormal.Checked = True Then

                tsmNormal.Checked = True
                tsmUseBitmap.Checked = True
                tsmNormal_Click(sender, e)
                tsmUseBitmap_Click(sender, e)
            ElseIf tsmCircle.Checked Then
                tsmCircle.Checked = True
                tsmUseBitmap.Checked = True
                tsmCircle_Click(sender, e)
                tsmUseBitmap_Click(sender, e)
            ElseIf tsmSquare.Checked Then
                tsmSquare.Checked = True
                tsmUseBitmap.Checked = True
                tsmSquare_Click(sender, e)
                tsmUseBitmap_Click(sender, e)
            ElseIf tsmSquareFrame.Checked Then
                tsmSquareFrame.Checked = True
                tsmUseBitmap.Checked = True
                tsmSquareFrame_Click(sender, e)
                tsmUseBitmap_Click(sender, e)
            End If

        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' W and Z work as held flags until KeyUp. Any other key shows the hand cursor, and its KeyUp
    ''' turns the cursor back to the default.
    ''' </summary>
    Private Sub F_Stamp_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        Select Case e.KeyCode
            Case Keys.W
                _IsInputKey_W = True

            Case Keys.Z
                _IsInputKey_Z = True

            Case Else
                Cursor = Cursors.Hand

        End Select
    End Sub

    Private Sub F_Stamp_KeyUp(sender As Object, e As KeyEventArgs) Handles Me.KeyUp
        Select Case e.KeyCode
            Case Keys.Z
                _IsInputKey_Z = False
                Cursor = Cursors.Default
            Case Keys.W
                _IsInputKey_W = False
                Cursor = Cursors.Default
            ' Ctrl+S saves the current stamp to the favorites when S is released. _IsQuickSave
            ' suppresses only the success message, and tsmSaveStamp_Click clears the flag again in
            ' its Finally.
            Case Keys.S
                If e.Control Then
                    _IsQuickSave = True
                    tsmSaveStamp_Click(sender, e)
                End If

            Case Else
                Cursor = Cursors.Default
        End Select
    End Sub

    Private Sub F_Stamp_Load(sender As Object, e As EventArgs) Handles Me.Load

        ' The size must be set before a shape handler runs, because each ChangeForm method sizes
        ' the canvas and the Region from Me.Width and Me.Height.
        Me.Width = pWindowWidth
        Me.Height = pWindowHeight

        pbxSampImage.AllowDrop = True

        ' Kept for tsmZoomReset_Click, which restores the image that drops or favorites may have
        ' replaced.
        defImageFile = pImageFile

        pX = pLocation.X
        pY = pLocation.Y

        pbxSampImage.Visible = True

        _IsInputKey_Z = False
        _IsInputKey_W = False

        ' Each case checks its shape item and calls that item's handler to draw the window. It
        ' then calls tsmUseBitmap_Click to show either the picture box or the plain back color,
        ' according to the item's state, and records the matching form ID.
        Select Case pStampForm
            Case StampFormKind.Normal
                tsmUseBitmap.Checked = True
                tsmNormal.Checked = True
                tsmNormal_Click(sender, e)
                tsmUseBitmap_Click(sender, e)
                pBasePointer.StampForm = C_stamp.StampData.StampFormID.NORMAL
            Case StampFormKind.NormalNoImage
                tsmNormal.Checked = True
                tsmUseBitmap.Checked = False
                tsmNormal_Click(sender, e)
                tsmUseBitmap_Click(sender, e)
                pBasePointer.StampForm = C_stamp.StampData.StampFormID.NORMALnoIMAGE
            Case StampFormKind.Circle
                tsmUseBitmap.Checked = True
                tsmCircle.Checked = True
                tsmCircle_Click(sender, e)
                tsmUseBitmap_Click(sender, e)
                pBasePointer.StampForm = C_stamp.StampData.StampFormID.CIRCLE
            Case StampFormKind.CircleNoImage
                tsmUseBitmap.Checked = False
                tsmCircle.Checked = True
                tsmCircle_Click(sender, e)
                tsmUseBitmap_Click(sender, e)
                pBasePointer.StampForm = C_stamp.StampData.StampFormID.CIRCLEnoIMAGE
            Case StampFormKind.Square
                tsmUseBitmap.Checked = True
                tsmSquare.Checked = True
                tsmSquare_Click(sender, e)
                tsmUseBitmap_Click(sender, e)
                pBasePointer.StampForm = C_stamp.StampData.StampFormID.SQUARE
            Case StampFormKind.SquareNoImage
                tsmUseBitmap.Checked = False
                tsmSquare.Checked = True
                tsmSquare_Click(sender, e)
                tsmUseBitmap_Click(sender, e)
                pBasePointer.StampForm = C_stamp.StampData.StampFormID.SQUAREnoIMAGE
            Case StampFormKind.SquareFrame
                tsmUseBitmap.Checked = True
                tsmSquareFrame.Checked = True
                tsmSquareFrame_Click(sender, e)
                tsmUseBitmap_Click(sender, e)
                pBasePointer.StampForm = C_stamp.StampData.StampFormID.SQUAREFRAME
            Case StampFormKind.SquareFrameNoImage
                tsmUseBitmap.Checked = False
                tsmSquareFrame.Checked = True
                tsmSquareFrame_Click(sender, e)
                tsmUseBitmap_Click(sender, e)
                pBasePointer.StampForm = C_stamp.StampData.StampFormID.SQUAREFRAMEnoIMAGE
        End Select

        ' Recorded after the shape handler has drawn. For circle and frame stamps it therefore
        ' holds the width that draw used, including an automatically chosen one; for normal and
        ' square stamps it is 0.
        pBasePointer.CircleWide = _BeforSize

        pBasePointer.Height = pWindowHeight
        pBasePointer.Width = pWindowWidth
        ' The record's pointer file is set to this fixed relative path, not to pImageFile.
        ' Path.Combine joins the two parts with the platform's separator.
        pBasePointer.PointerFile = Path.Combine("Images", "point2.png")

        ' ToHtml writes a known color by its name and any other color as #RRGGBB. SetNewPointer
        ' reads the value back with ColorTranslator.FromHtml.
        pBasePointer.StampColor = ColorTranslator.ToHtml(pStampColor)

        ' The timer polls Ctrl and Shift once a second, so showing or hiding can lag a key press
        ' by up to a second.
        tmrVisible.Interval = 1000
        tmrVisible.Start()
    End Sub


    ''' <summary>
    ''' Draws the normal shape. The image is stretched to the window, and the Region is a single
    ''' ellipse filling the bounds, which cuts the corners away. _BeforSize is reset to 0 at the
    ''' end, so the next ring or frame draw picks its width again.
    ''' </summary>
    Private Sub ChangeFormSize()
        Dim myBmpWindow As GraphicsPath

        Try

            pbxSampImage.Width = Me.Width
            pbxSampImage.Height = Me.Height

            ' The file is read again on every redraw and disposed right after drawing. If it
            ' cannot be read, the catch below also skips the region and position steps, and the
            ' old canvas, not yet disposed, stays in the picture box.
            pImage = Image.FromFile(Me.pImageFile)

            If Not pCanvas Is Nothing Then
                pCanvas.Dispose()
            End If

            ' The canvas is the size of the picture box, which was just sized to the window, so
            ' DrawImage stretches the image to fill it without keeping its aspect ratio.
            pCanvas = New Bitmap(pbxSampImage.Width, pbxSampImage.Height)
            pGraph = Graphics.FromImage(pCanvas)

            pGraph.DrawImage(pImage, 0, 0, pbxSampImage.Width, pbxSampImage.Height)
            pImage.Dispose()

            pGraph.Dispose()

            pbxSampImage.Image = pCanvas

            Me.SetBounds(Me.Left, Me.Top, Me.Width, Me.Height, BoundsSpecified.Size)
            myBmpWindow = New GraphicsPath
            myBmpWindow.AddEllipse(New Rectangle(0, 0, Me.Width, Me.Height))

            Me.Region = New Region(myBmpWindow)

            ' Re-applying the remembered position keeps the top-left corner fixed while the size
            ' changes.
            Me.SetDesktopLocation(pX, pY)

            _BeforSize = 0

        Catch ex As Exception

        End Try

    End Sub
    ''' <summary>
    ''' Draws the ring shape, with the same canvas steps as ChangeFormSize. It then puts two
    ''' ellipses in one path: the outer one fills the window, and the inner one is offset by
    ''' inXS/inYS and shrunk by inXE/inYE. Under the path's default alternate fill mode the overlap
    ''' becomes a hole, so only the ring is shown and clickable. Example: in a 200-pixel window with
    ''' inset 10 and shrink 20, the inner ellipse is (10,10,180,180), which leaves a ring 10 pixels
    ''' wide.
    ''' </summary>
    Private Sub ChangeFormCircle(Optional ByVal inXS As Integer = 16, Optional ByVal inYS As Integer = 16, Optional ByVal inXE As Integer = 36, Optional ByVal inYE As Integer = 36)

        Dim myBmpWindow As GraphicsPath

        Try

            pbxSampImage.Width = Me.Width
            pbxSampImage.Height = Me.Height

            pImage = Image.FromFile(Me.pImageFile)

            If Not pCanvas Is Nothing Then
                pCanvas.Dispose()
            End If

            pCanvas = New Bitmap(pbxSampImage.Width, pbxSampImage.Height)
            pGraph = Graphics.FromImage(pCanvas)

            pGraph.DrawImage(pImage, 0, 0, pbxSampImage.Width, pbxSampImage.Height)
            pImage.Dispose()

            pGraph.Dispose()

            pbxSampImage.Image = pCanvas

            Me.SetBounds(Me.Left, Me.Top, Me.Width, Me.Height, BoundsSpecified.Size)
            myBmpWindow = New GraphicsPath

            myBmpWindow.AddEllipse(New Rectangle(0, 0, Me.Width, Me.Height))

            ' When no width is stored, it is picked from a tenth of the window width and the
            ' passed arguments are ignored. The division is floating-point. A 300-pixel window
            ' gives 30, which is above 20, so the inset is 20 and the inner ellipse is 260 wide. A
            ' 49-pixel window gives 4.9, under 5, so the inset is 5. Widths from 50 to 200 give
            ' 10.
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

            myBmpWindow.AddEllipse(New Rectangle(inXS, inYS, Me.Width - inXE, Me.Height - inYE))

            Me.Region = New Region(myBmpWindow)

            Me.SetDesktopLocation(pX, pY)

        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Draws the plain rectangle shape. Its Region covers the whole window, and like ChangeFormSize
    ''' it resets _BeforSize to 0.
    ''' </summary>
    Private Sub ChangeFormSquare()

        Dim myBmpWindow As GraphicsPath

        Try

            pbxSampImage.Width = Me.Width
            pbxSampImage.Height = Me.Height

            pImage = Image.FromFile(Me.pImageFile)

            If Not pCanvas Is Nothing Then
                pCanvas.Dispose()
            End If

            pCanvas = New Bitmap(pbxSampImage.Width, pbxSampImage.Height)
            pGraph = Graphics.FromImage(pCanvas)

            pGraph.DrawImage(pImage, 0, 0, pbxSampImage.Width, pbxSampImage.Height)
            pImage.Dispose()

            pGraph.Dispose()

            pbxSampImage.Image = pCanvas

            Me.SetBounds(Me.Left, Me.Top, Me.Width, Me.Height, BoundsSpecified.Size)
            myBmpWindow = New GraphicsPath

            myBmpWindow.AddRectangle(New Rectangle(0, 0, Me.Width, Me.Height))

            Me.Region = New Region(myBmpWindow)

            Me.SetDesktopLocation(pX, pY)

            _BeforSize = 0

        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Draws the rectangular frame. Two rectangles in one path leave the inner one as a hole under
    ''' the alternate fill mode, so only a border inXS wide remains. Callers pass 4 plus _BeforSize
    ''' as the inset and 8 plus twice _BeforSize as the shrink. A stored width of 6 therefore gives
    ''' an inner rectangle at (10,10) that is 20 pixels narrower and shorter than the window.
    ''' </summary>
    Private Sub ChangeFormSquareFrame(Optional ByVal inXS As Integer = 4, Optional ByVal inYS As Integer = 4, Optional ByVal inXE As Integer = 8, Optional ByVal inYE As Integer = 8)

        Dim myBmpWindow As GraphicsPath

        Try

            pbxSampImage.Width = Me.Width
            pbxSampImage.Height = Me.Height

            pImage = Image.FromFile(Me.pImageFile)

            If Not pCanvas Is Nothing Then
                pCanvas.Dispose()
            End If

            pCanvas = New Bitmap(pbxSampImage.Width, pbxSampImage.Height)
            pGraph = Graphics.FromImage(pCanvas)

            pGraph.DrawImage(pImage, 0, 0, pbxSampImage.Width, pbxSampImage.Height)
            pImage.Dispose()

            pGraph.Dispose()

            pbxSampImage.Image = pCanvas

            Me.SetBounds(Me.Left, Me.Top, Me.Width, Me.Height, BoundsSpecified.Size)
            myBmpWindow = New GraphicsPath

            myBmpWindow.AddRectangle(New Rectangle(0, 0, Me.Width, Me.Height))


            '_BeforSizeは処理前に保持
            If _BeforSize = 0 Then
                ' The automatic choice uses the same thresholds as the ring. The value stored here
                ' is the chosen inset itself (5, 10 or 20), and later calls add 4 to it.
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

            myBmpWindow.AddRectangle(New Rectangle(inXS, inYS, Me.Width - inXE, Me.Height - inYE))

            Me.Region = New Region(myBmpWindow)

            Me.SetDesktopLocation(pX, pY)

        Catch ex As Exception

        End Try
    End Sub



    '***ペイント関連イベント
    '**クリックした
    Private Sub pbxSampImage_MouseClick(sender As Object, e As MouseEventArgs) Handles pbxSampImage.MouseClick, Me.MouseClick

        Select Case e.Button
            Case Windows.Forms.MouseButtons.Left '左ボタン・アクティブ化・透過度の解除


                ' Brings the window forward. If the timer had shown it half transparent, the
                ' window becomes fully opaque, so it stays visible after Ctrl and Shift are
                ' released.
                Activate()
                If Me.Opacity = 0.5 Then
                    Me.Opacity = 1
                    tsmVisible.Checked = True
                End If
            Case Windows.Forms.MouseButtons.Right '右ボタン・メニューを出す

                ' Opens the context menu at the window's center in screen coordinates. CInt rounds
                ' the half sizes to whole pixels.
                cmsStamp.Show(CInt(Me.DesktopLocation.X + Me.Width / 2), CInt(Me.DesktopLocation.Y + Me.Height / 2))
        End Select
    End Sub

    '**スクロールしてるとき
    Private Sub F_Stamp_MouseWheel(sender As Object, e As MouseEventArgs) Handles Me.MouseWheel
        ' One wheel notch is 120 units, so delta counts notches. The division is floating-point,
        ' and CInt rounds the result to a whole notch.
        Dim delta As Integer = CInt(e.Delta / 120)

        If _IsInputKey_W Then
            'スタンプごとに分けて変更してもらう
            delta = delta * (-1)

            ' The sign is flipped so that scrolling toward the user widens the ring, the same
            ' direction in which the zoom grows the window. Widening stops once 16 plus the new
            ' width reaches half the window width minus 1. In a 100-pixel window the limit is 49,
            ' so a width of 32 (48) is allowed, 33 (49) is refused, and 32 is the widest.
            If tsmCircle.Checked Then


                If delta > 0 Then
                    'ちょっと大きく
                    If 16 + _BeforSize + delta >= CInt(Me.Width / 2) - 1 Then
                        Exit Sub
                    Else
                        ' ChangeFormCircle receives the new inset while _BeforSize still holds the
                        ' old one. The field is updated only after the branch, once the redraw has
                        ' been made.
                        ChangeFormCircle(_BeforSize + delta, _BeforSize + delta, (_BeforSize + delta) * 2, (_BeforSize + delta) * 2)
                    End If
                ElseIf delta < 0 Then
                    'ちょっと小さく
                    If 16 + _BeforSize + delta <= 16 Then
                        ' Lower limit is a ring width of 1. At 0 the inner ellipse would fill the
                        ' outer one and leave no ring, and 0 means the automatic width.
                        Exit Sub
                    Else
                        ChangeFormCircle(_BeforSize + delta, _BeforSize + delta, (_BeforSize + delta) * 2, (_BeforSize + delta) * 2)
                    End If
                End If
            ElseIf tsmSquareFrame.Checked Then

                If delta > 0 Then
                    'ちょっと大きく
                    If 16 + _BeforSize + delta >= CInt(Me.Width / 2) - 1 Then
                        Exit Sub
                    Else
                        ' The frame uses the same limit checks as the ring. The extra 4-pixel
                        ' offset is added only to the drawn inset, not to the values that are
                        ' checked.
                        ChangeFormSquareFrame(4 + _BeforSize + delta, 4 + _BeforSize + delta, 8 + (_BeforSize + delta) * 2, 8 + (_BeforSize + delta) * 2)
                    End If
                ElseIf delta < 0 Then
                    'ちょっと小さく
                    If 16 + _BeforSize + delta <= 16 Then
                        Exit Sub
                    Else
                        ChangeFormSquareFrame(4 + _BeforSize + delta, 4 + _BeforSize + delta, 8 + (_BeforSize + delta) * 2, 8 + (_BeforSize + delta) * 2)
                    End If
                End If
            Else
                ' The normal and square forms have no ring or frame width to change.
                Exit Sub
            End If

            ' Stored after the redraw so that later zooms, resizes and saves draw and record the
            ' same width.
            _BeforSize = _BeforSize + delta
        Else
            ' Without W, scrolling toward the user (a negative delta) grows the window by 10
            ' pixels per event, and scrolling away shrinks it.
            If e.Delta < 0 Then
                'ズームイン
                tsmZoomIn_MouseUp(sender, e)
            ElseIf e.Delta > 0 Then
                'ズームアウト
                tsmZoomOut_MouseUp(sender, e)
            End If
        End If

    End Sub
    ''' <summary>
    ''' Grows both sides by 10 and redraws with the checked shape. The dispatch tests circle, normal
    ''' and square in that order and treats every other state as the frame, so it depends on the
    ''' shape handlers keeping exactly one item checked.
    ''' </summary>
    Private Sub tsmZoomIn_MouseUp(sender As Object, e As MouseEventArgs)
        'テストも含めて最小限が１０にするため最終結果が０なら
        If (Me.Width + 10 < 0) Or (Me.Height + 10 < 0) Then
            Exit Sub
        End If

        Me.Width = Me.Width + 10
        Me.Height = Me.Height + 10


        '画像
        If tsmCircle.Checked Then
            ' Circle and frame redraws pass the stored width, so the ring keeps its thickness in
            ' pixels while the window grows.
            ChangeFormCircle(_BeforSize, _BeforSize, _BeforSize * 2, _BeforSize * 2)
        ElseIf tsmNormal.Checked Then
            ChangeFormSize()
        ElseIf tsmSquare.Checked Then
            ChangeFormSquare()
        Else
            ChangeFormSquareFrame(4 + _BeforSize, 4 + _BeforSize, 8 + _BeforSize * 2, 8 + _BeforSize * 2)
        End If


    End Sub
    Private Sub tsmZoomOut_MouseUp(sender As Object, e As MouseEventArgs)
        'テストも含めて最小限が１０にするため最終結果が０なら
        If (Me.Width - 10 - 12 < 12) Or (Me.Height - 10 - 12 < 12) Then
            Exit Sub
        End If

        Me.Width = Me.Width - 10
        Me.Height = Me.Height - 10

        If tsmCircle.Checked Then
            ChangeFormCircle(_BeforSize, _BeforSize, _BeforSize * 2, _BeforSize * 2)
        ElseIf tsmNormal.Checked Then
            ChangeFormSize()
        ElseIf tsmSquare.Checked Then
            ChangeFormSquare()
        Else
            ChangeFormSquareFrame(4 + _BeforSize, 4 + _BeforSize, 8 + _BeforSize * 2, 8 + _BeforSize * 2)
        End If

    End Sub
    '**マウスが上に置いてあるとき
    Private Sub pbxSampImage_MouseHover(sender As Object, e As EventArgs) Handles pbxSampImage.MouseHover, Me.MouseHover
        ' Activating on hover gives the form the keyboard focus, so W, Z and Ctrl+S reach its key
        ' handlers without a click first.
        Activate()

        ' With Z held, the cursor is chosen from the zone under the pointer. The zone is margin
        ' pixels wide at each edge: 30 for the circle and normal shapes, 10 otherwise. Only the
        ' bottom edge (SizeNS), the right edge (SizeWE) and the bottom-right corner (SizeNWSE) get
        ' resize cursors. Example: in a 200×200 window with margin 10, point (195,100) gets SizeWE
        ' and point (100,195) gets SizeNS.
        If _IsInputKey_Z = True Then
            Dim marginPixel As Integer = 10
            If tsmCircle.Checked Or tsmNormal.Checked Then
                marginPixel = 30
            End If
            Dim ClientPoint As Point = Me.PointToClient(MousePosition)

            ' The three ranges in the left strip cover every height from 0 to Me.Height, so inside
            ' the window the cursor stays as it was, and the Else is reached only outside that
            ' height.
            If ClientPoint.X <= marginPixel Then
                '左上
                '左
                '左下
                If (ClientPoint.Y >= 0 And ClientPoint.Y <= marginPixel) Or
                (ClientPoint.Y >= marginPixel + 1 And ClientPoint.Y <= Me.Height - marginPixel + 1) Or
                (ClientPoint.Y >= Me.Height - marginPixel And ClientPoint.Y <= Me.Height) Then
                    '右下，右か右上に行く途中に行くと表示がおかしいので
                Else
                    Me.Cursor = Cursors.Default
                End If
            ElseIf ClientPoint.X >= marginPixel + 1 And ClientPoint.X <= Me.Width - marginPixel + 1 Then
                ' In the top strip the cursor is left unchanged, so the top edge offers no resize.
                If (ClientPoint.Y >= 0 And ClientPoint.Y <= marginPixel) Then
                    '中央上

                ElseIf (ClientPoint.Y >= marginPixel + 1 And ClientPoint.Y <= Me.Height - marginPixel + 1) Then
                    '変化なし
                    Me.Cursor = Cursors.Default
                ElseIf (ClientPoint.Y >= Me.Height - marginPixel And ClientPoint.Y <= Me.Height) Then
                    '中央下
                    Me.Cursor = Cursors.SizeNS

                Else
                    Me.Cursor = Cursors.Default
                End If
            ElseIf ClientPoint.X >= Me.Width - marginPixel Then
                '右上
                If (ClientPoint.Y <= marginPixel) Then
                    '右上はOK
                ElseIf (ClientPoint.Y >= marginPixel + 1 And ClientPoint.Y <= Me.Height - marginPixel + 1) Then
                    '右
                    Me.Cursor = Cursors.SizeWE

                ElseIf (ClientPoint.Y >= Me.Height - marginPixel) Then

                    Me.Cursor = Cursors.SizeNWSE

                Else

                    Me.Cursor = Cursors.Default

                End If
            Else

                Me.Cursor = Cursors.Default

            End If

        End If
    End Sub

    Private Sub tsmClose_Click(sender As Object, e As EventArgs) Handles tsmClose.Click
        Me.Close()
    End Sub
    '**左クリックしたまま動かしてるとき
    Private Sub pbxSampImage_MouseMove(sender As Object, e As MouseEventArgs) Handles pbxSampImage.MouseMove, Me.MouseMove
        ' Dragging with Z held resizes according to the cursor set on hover, then redraws the
        ' shape. Any other cursor, including the hand, leaves without a change. Without Z, the
        ' window follows the pointer by its offset from the grab point: grabbing at (40,40) and
        ' moving to (45,38) moves the window 5 pixels right and 2 pixels up.
        If e.Button = Windows.Forms.MouseButtons.Left Then

            If _IsInputKey_Z = True Then
                Dim posX As Integer = e.X - _MoveBaseX
                Dim posY As Integer = e.Y - _MoveBaseY


                Select Case Me.Cursor
                    Case Cursors.SizeWE
                        ' The new size is the size at the press plus the pointer's travel, so many
                        ' move events in a row do not add up.
                        Me.Width = _SizeBaseWidth + posX
                    Case Cursors.SizeNS
                        Me.Height = _SizeBaseHeight + posY
                    Case Cursors.SizeNWSE
                        Me.Width = _SizeBaseWidth + posX
                        Me.Height = _SizeBaseHeight + posY
                    Case Else
                        Exit Sub
                End Select

                '画像
                If tsmCircle.Checked Then
                    ChangeFormCircle(_BeforSize, _BeforSize, _BeforSize * 2, _BeforSize * 2)
                ElseIf tsmNormal.Checked Then
                    ChangeFormSize()
                ElseIf tsmSquare.Checked Then
                    ChangeFormSquare()
                Else
                    ChangeFormSquareFrame(4 + _BeforSize, 4 + _BeforSize, 8 + _BeforSize * 2, 8 + _BeforSize * 2)
                End If

            Else

                ' pX/pY take the new position so that the next redraw, which ends with
                ' SetDesktopLocation(pX, pY), keeps the window where it was dragged.
                pX = Me.Location.X + e.X - _MoveBaseX
                pY = Me.Location.Y + e.Y - _MoveBaseY
                Me.SetDesktopLocation(pX, pY)

            End If
        End If

    End Sub
    '**左クリック下がった
    Private Sub pbxSampImage_MouseDown(sender As Object, e As MouseEventArgs) Handles pbxSampImage.MouseDown, Me.MouseDown
        Select Case e.Button
            Case Windows.Forms.MouseButtons.Left
                ' The grab point and the current size are recorded on every left press, so the
                ' press starts either a move or, with Z held, a resize from here.
                _MoveBaseX = e.X
                _MoveBaseY = e.Y

                _SizeBaseWidth = Me.Width
                _SizeBaseHeight = Me.Height

                If _IsInputKey_Z = True Then
                    'スタンプのサイズ変更中
                Else
                    ' The hand cursor marks a move. MouseUp and MouseLeave set the cursor back to
                    ' the default.
                    Me.Cursor = Cursors.Hand
                End If


        End Select

    End Sub
    '**左クリック上がった
    Private Sub pbxSampImage_MouseUp(sender As Object, e As MouseEventArgs) Handles pbxSampImage.MouseUp, Me.MouseUp
        Me.Cursor = Cursors.Default

    End Sub

    'コマンドメニュー関連
    Private Sub tsmUseBitmap_Click(sender As Object, e As EventArgs) Handles tsmUseBitmap.Click
        '画像を表示されてるかされていないか
        If tsmUseBitmap.Checked Then
            pbxSampImage.Visible = True
            tsmColor.Visible = False

        Else
            pbxSampImage.Visible = False
            tsmColor.Visible = True
        End If
    End Sub

    Private Sub tsmColor_Click(sender As Object, e As EventArgs) Handles tsmColor.Click
        ' The dialog opens on the current color. A chosen color changes only the form and the menu
        ' item, not pStampColor, so the zoom reset returns to the starting color while a save
        ' stores the chosen one.
        clrDlg.Color = Me.BackColor
        clrDlg.AnyColor = True
        If clrDlg.ShowDialog() = Windows.Forms.DialogResult.OK Then
            Me.BackColor = clrDlg.Color
            tsmColor.BackColor = clrDlg.Color
        End If
    End Sub


    Private Sub tsmZoomReset_Click(sender As Object, e As EventArgs) Handles tsmZoomReset.Click

        '800*640を基準にじゃなくて保持する
        Me.Width = pWindowWidth
        ' Restores the starting size, image and color from the fields set before Load. It then
        ' replays the handler for pStampForm as Load does, so the shape is redrawn at the restored
        ' size.
        Me.Height = pWindowHeight

        pImageFile = defImageFile
        tsmUseBitmap.Checked = True
        tsmColor.Visible = False
        Me.BackColor = pStampColor
        tsmColor.BackColor = Me.BackColor

        pbxSampImage.Visible = True

        Select Case pStampForm
            Case LaserPoitter_Stamp.StampFormKind.Normal
                tsmNormal.Checked = True
                tsmUseBitmap.Checked = True
                tsmNormal_Click(sender, e)
                tsmUseBitmap_Click(sender, e)
            Case LaserPoitter_Stamp.StampFormKind.NormalNoImage
                tsmNormal.Checked = True
                tsmUseBitmap.Checked = False
                tsmNormal_Click(sender, e)
                tsmUseBitmap_Click(sender, e)
            Case LaserPoitter_Stamp.StampFormKind.Circle
                tsmCircle.Checked = True
                tsmUseBitmap.Checked = True
                tsmCircle_Click(sender, e)
                tsmUseBitmap_Click(sender, e)
            Case LaserPoitter_Stamp.StampFormKind.CircleNoImage
                tsmCircle.Checked = True
                tsmUseBitmap.Checked = False
                tsmCircle_Click(sender, e)
                tsmUseBitmap_Click(sender, e)
            Case LaserPoitter_Stamp.StampFormKind.Square
                tsmSquare.Checked = True
                tsmUseBitmap.Checked = True
                tsmSquare_Click(sender, e)
                tsmUseBitmap_Click(sender, e)
            Case LaserPoitter_Stamp.StampFormKind.SquareFrame
                tsmSquareFrame.Checked = True
                tsmUseBitmap.Checked = True
                tsmSquareFrame_Click(sender, e)
                tsmUseBitmap_Click(sender, e)
            Case LaserPoitter_Stamp.StampFormKind.SquareNoImage
                tsmSquare.Checked = True
                tsmUseBitmap.Checked = False
                tsmSquare_Click(sender, e)
                tsmUseBitmap_Click(sender, e)
            Case LaserPoitter_Stamp.StampFormKind.SquareFrameNoImage
                tsmSquareFrame.Checked = True
                tsmUseBitmap.Checked = False
                tsmSquareFrame_Click(sender, e)
                tsmUseBitmap_Click(sender, e)
        End Select


    End Sub

    Private Sub tsmUseCircle_Click(sender As Object, e As EventArgs) Handles tsmUseCircle.Click
        If tsmUseCircle.Checked Then
            ' Draws a ring with inset 16 and shrink 36 when the item is checked, and the full
            ' ellipse otherwise. If _BeforSize is 0, ChangeFormCircle replaces these values with
            ' its automatic width.
            ChangeFormCircle(16, 16, 36, 36)

        Else

            ChangeFormSize()
        End If
    End Sub

    Private Sub F_Stamp_SizeChanged(sender As Object, e As EventArgs) Handles Me.SizeChanged
        ' Keeps the picture box covering the whole window whenever the size changes, including
        ' changes made by the resize drag before the redraw.
        Me.pbxSampImage.Width = Me.Width
        Me.pbxSampImage.Height = Me.Height

    End Sub

    Private Sub tmrVisible_Tick(sender As Object, e As EventArgs) Handles tmrVisible.Tick
        ' While Ctrl and Shift are both held, a hidden stamp is shown at half opacity and a
        ' visible one is put above other windows. After the keys are released, a stamp still at
        ' half opacity is hidden again and set back to full opacity. Clicking it or choosing
        ' tsmVisible first makes it opaque, so it stays shown.
        If My.Computer.Keyboard.CtrlKeyDown And My.Computer.Keyboard.ShiftKeyDown Then

            If Me.Visible = False Then

                Me.Opacity = 0.5
                Me.Visible = True
            Else

                Me.TopMost = True

            End If

        Else
            If Me.Opacity = 0.5 Then

                Me.Visible = False
                Me.Opacity = 1

            End If
        End If

    End Sub


    Private Sub tsmVisible_Click(sender As Object, e As EventArgs) Handles tsmVisible.Click
        ' A half-transparent stamp shown by the timer is made permanent. Otherwise the window's
        ' visibility and the check mark flip together.
        If Me.Opacity = 0.5 Then
            Me.Opacity = 1
            tsmVisible.Checked = True
        Else
            Me.Visible = Not Me.Visible
            tsmVisible.Checked = Not tsmVisible.Checked

        End If

    End Sub

    Private Sub tsmFavorite_Click(sender As Object, e As EventArgs) Handles tsmFavorite.Click
        'お気に入りの表示から
        'C_stampで取得
        'データ
        Dim frmFavo As New F_FavoView
        frmFavo.StartPosition = FormStartPosition.CenterParent
        frmFavo.ShowDialog()
        ' The favorites list is read after the dialog closes. If the list cannot be read, or
        ' SelectIndex is -1, the stamp stays unchanged; otherwise the entry at that index in
        ' FavoStampsArray is applied through SetNewPointer.
        Dim stamps As New C_stamp
        If stamps.XMLRead() = False Then
            '何もしない
            Exit Sub
        End If

        If frmFavo.SelectIndex = -1 Then
            '何もしない
            Exit Sub
        End If
        Dim selectPointer As C_stamp.StampData
        selectPointer = stamps.FavoStampsArray(frmFavo.SelectIndex)

        Try
            SetNewPointer(selectPointer, sender, e)
        Catch ex As Exception
        End Try

    End Sub

    Private Sub tsmSaveStamp_Click(sender As Object, e As EventArgs) Handles tsmSaveStamp.Click
        ' Builds a StampData from what is on screen: the current size, the form's BackColor (not
        ' pStampColor), a form ID from the checked shape and the image flag, pImageFile and the
        ' ring width. When M_Common.IsSameStamp reports a match, a warning is shown and the sub
        ' returns before anything is written, while the Finally still clears _IsQuickSave.
        Try

            Dim stamps As New C_stamp
            stamps.XMLRead()

            'Tmpデータの作成
            Dim tmpData As New C_stamp.StampData

            With tmpData
                .Height = Me.Height
                .Width = Me.Width
                .StampColor = ColorTranslator.ToHtml(Me.BackColor)

                ' With no shape item checked, the stamp falls through to NORMAL or NORMALnoIMAGE.
                If tsmUseBitmap.Checked = True Then
                    '自動判断しにくい
                    If tsmCircle.Checked Then
                        .StampForm = C_stamp.StampData.StampFormID.CIRCLE
                    ElseIf tsmSquare.Checked Then
                        .StampForm = C_stamp.StampData.StampFormID.SQUARE
                    ElseIf tsmSquareFrame.Checked Then
                        .StampForm = C_stamp.StampData.StampFormID.SQUAREFRAME
                    Else
                        .StampForm = C_stamp.StampData.StampFormID.NORMAL
                    End If

                Else
                    If tsmCircle.Checked Then
                        .StampForm = C_stamp.StampData.StampFormID.CIRCLEnoIMAGE
                    ElseIf tsmSquare.Checked Then
                        .StampForm = C_stamp.StampData.StampFormID.SQUAREnoIMAGE
                    ElseIf tsmSquareFrame.Checked Then
                        .StampForm = C_stamp.StampData.StampFormID.SQUAREFRAMEnoIMAGE
                    Else
                        .StampForm = C_stamp.StampData.StampFormID.NORMALnoIMAGE
                    End If
                End If

                .PointerFile = pImageFile

                .CircleWide = _BeforSize
                .GroupName = "グループなし"
                If M_Common.IsSameStamp(tmpData, stamps) = True Then
                    '同じスタンプなら登録しない
                    MessageBox.Show("全く同じポインタがあります", "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)

                    Exit Sub
                End If

                .IsUseThis = False
            End With


            ' The new entry is appended to FavoStampsArray and the whole list is written back by
            ' XMLWrite. A False result and an exception both show the failure message.
            stamps.FavoStampsArray.Add(tmpData)



            '完
            If stamps.XMLWrite() Then
                ' Only a menu save confirms success. The Ctrl+S quick save stays silent on success
                ' but still reports a failure.
                If _IsQuickSave = False Then
                    MessageBox.Show("登録しました", "確認", MessageBoxButtons.OK, MessageBoxIcon.None)
                Else
                    '登録しました　出さない
                End If
            Else
                MessageBox.Show("登録に失敗しました", "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        Catch ex As Exception
            MessageBox.Show("登録に失敗しました", "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        Finally

            _IsQuickSave = False
        End Try
    End Sub
    '拡大縮小、変形メニュー選択関連
    Private Sub tsmNormal_Click(sender As Object, e As EventArgs) Handles tsmNormal.Click


        Try

            ' Each shape handler checks its own item and unchecks the other three before drawing.
            ' This keeps exactly one shape checked for the redraw dispatch in zoom, resize, drop
            ' and save.
            tsmNormal.Checked = True
            tsmCircle.Checked = False
            tsmSquare.Checked = False
            tsmSquareFrame.Checked = False

            ChangeFormSize()
        Catch ex As Exception

        End Try
    End Sub
    Private Sub tsmCircle_Click(sender As Object, e As EventArgs) Handles tsmCircle.Click

        Try

            tsmNormal.Checked = False
            tsmCircle.Checked = True
            tsmSquare.Checked = False
            tsmSquareFrame.Checked = False

            ' The stored width is passed as the inset and twice that width as the shrink, which
            ' gives a ring of even thickness. When the stored width is 0, the circle draw picks
            ' one itself.
            ChangeFormCircle(_BeforSize, _BeforSize, _BeforSize * 2, _BeforSize * 2)
        Catch ex As Exception

        End Try
    End Sub
    Private Sub tsmSquare_Click(sender As Object, e As EventArgs) Handles tsmSquare.Click

        Try

            tsmNormal.Checked = False
            tsmCircle.Checked = False
            tsmSquare.Checked = True
            tsmSquareFrame.Checked = False

            ChangeFormSquare()
        Catch ex As Exception

        End Try
    End Sub
    Private Sub tsmSquareFrame_Click(sender As Object, e As EventArgs) Handles tsmSquareFrame.Click

        Try

            tsmNormal.Checked = False
            tsmCircle.Checked = False
            tsmSquare.Checked = False
            tsmSquareFrame.Checked = True
            ' Four is added to the inset and eight to the shrink, giving the frame a 4-pixel base
            ' on top of the stored width, unless the width is 0 and the draw picks one itself.
            ChangeFormSquareFrame(4 + _BeforSize, 4 + _BeforSize, 8 + _BeforSize * 2, 8 + _BeforSize * 2)

        Catch ex As Exception

        End Try
    End Sub

    '*****関数*****
    Private Sub SetNewPointer(ByVal item As C_stamp.StampData, sender As Object, e As EventArgs)
        Try

            '適用
            With item
                ' The size and ring width are applied before any shape handler runs, so the shape
                ' is drawn at the saved size with the saved inset. The color is read back from its
                ' HTML form, and an error there ends the Try with the new size already applied.
                Me.Width = .Width
                Me.Height = .Height

                Me.BackColor = ColorTranslator.FromHtml(.StampColor)
                _BeforSize = .CircleWide
                pImageFile = .PointerFile

                ' The form ID decides which shape to check and whether the image is shown. Any ID
                ' not listed falls back to the normal shape with the image.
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

            End With
        Catch ex As Exception

        End Try
    End Sub

    Private Sub LaserPoitter_MouseLeave(sender As Object, e As EventArgs) Handles Me.MouseLeave, pbxSampImage.MouseLeave
        ' Leaving the window resets the cursor, so a resize cursor picked on hover is not still
        ' active when the pointer comes back.
        Me.Cursor = Cursors.Default

    End Sub
End Class
