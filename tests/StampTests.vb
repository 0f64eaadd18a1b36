''' <summary>
''' Drives stamp windows through the inputs a user gives and checks their bounds, shape, picture and
''' saved favourites. Each test opens a stamp with OpenStamp, then raises key, mouse, wheel and drag
''' events or clicks menu items, asserting on bounds, clipping region, checked menu items and image
''' after each step. Favourites are read back after saving and can be seeded before a stamp opens.
''' The third test queues its choice with Answer before clicking the favourite item, and the second
''' counts the prompts answered.
''' </summary>
Public Class StampTests
    Inherits FormTest

    ''' <summary>Opens a stamp the way the pointer's double click does.</summary>
    Private Shared Function OpenStamp(kind As LaserPoitter_Stamp.StampFormKind, size As Integer, color As Color, at As Point) As LaserPoitter_Stamp
        Dim st As New LaserPoitter_Stamp
        st.ImageFile = DefaultImage
        st.WindowWidth = size
        st.WindowHeight = size
        st.StampForm = kind
        st.StampColor = color
        st.CircleSize = 0
        st.StartLocation = at
        st.StampIndex = 0
        st.BasePointer = New C_stamp.StampData
        ' Show followed by DoEvents lets queued window messages run, so bounds and region are
        ' settled before any assertion reads them.
        st.Show()
        Application.DoEvents()
        Return st
    End Function

    <Fact>
    Public Sub StampOpensAsGivenMovesResizesChangesResetsAndCloses()
        Dim st = OpenStamp(LaserPoitter_Stamp.StampFormKind.Circle, 100, Color.Lime, New Point(200, 150))
        Assert.Equal(New Rectangle(200, 150, 100, 100), st.Bounds)
        Assert.Equal(Color.Lime, st.BackColor)
        Assert.True(st.tsmCircle.Checked)
        ' In circle form the region is a ring: a point 5 pixels in from the left edge is inside
        ' it, the centre (50,50) is not.
        Assert.True(Covers(st.Region, 5, 50))
        Assert.False(Covers(st.Region, 50, 50))
        Raise(st, "KeyDown", New KeyEventArgs(Keys.W))
        ' With W held, twelve upward notches raise CircleSize from 0 only to 1.
        For i = 1 To 12
            Raise(st, "MouseWheel", Wheel(120))
        Next
        Assert.Equal(1, st.CircleSize)
        Raise(st, "KeyUp", New KeyEventArgs(Keys.W))

        Raise(st, "MouseDown", New MouseEventArgs(MouseButtons.Left, 1, 10, 10, 0))
        Raise(st, "MouseMove", New MouseEventArgs(MouseButtons.Left, 0, 30, 25, 0))
        Raise(st, "MouseUp", New MouseEventArgs(MouseButtons.Left, 1, 30, 25, 0))
        ' Dragging from (10,10) to (30,25) moves the window by (20,15), from (200,150) to
        ' (220,165).
        Assert.Equal(New Point(220, 165), st.Location)
        Raise(st, "MouseWheel", Wheel(-120))
        ' A downward notch grows each side by 10 and an upward one shrinks it, so the wheel after
        ' the bad drop brings the size back to 100.
        Assert.Equal(New Size(110, 110), st.Size)
        st.tsmSquare.PerformClick()
        Assert.True(Covers(st.Region, 50, 50))
        Raise(st, "KeyDown", New KeyEventArgs(Keys.W))
        Raise(st, "MouseWheel", Wheel(120))
        Raise(st, "KeyUp", New KeyEventArgs(Keys.W))
        st.tsmUseBitmap.PerformClick()
        Assert.False(st.pbxSampImage.Visible)
        Raise(st, "DragDrop", Drop(MakeImage("blue.png", Color.Blue)))
        Assert.True(st.pbxSampImage.Visible)
        File.WriteAllText("bad.png", "text")
        ' This file holds text rather than an image, and the blue picture stays in place, as the
        ' size check after the next wheel shows.
        Raise(st, "DragDrop", Drop(Path.Combine(WorkDir, "bad.png")))
        Raise(st, "MouseWheel", Wheel(120))
        Assert.Equal(New Size(100, 100), st.pbxSampImage.Image.Size)
        ' Deleting the dropped file does not lose the picture: the wheel still rescales it and its
        ' centre stays blue.
        File.Delete("blue.png")
        Raise(st, "MouseWheel", Wheel(120))
        Assert.Equal(Color.Blue.ToArgb(), Pixel(st.pbxSampImage.Image, 50, 50))

        ' Reset restores the opening size, circle form, colour and a CircleSize of 10, but keeps
        ' the dragged location and the dropped picture.
        st.tsmZoomReset.PerformClick()
        Assert.Equal(New Rectangle(220, 165, 100, 100), st.Bounds)
        Assert.True(st.tsmCircle.Checked)
        Assert.False(Covers(st.Region, 50, 50))
        Assert.Equal(10, st.CircleSize)
        Assert.True(st.pbxSampImage.Visible)
        Assert.Equal(Color.Lime, st.BackColor)
        st.tsmClose.PerformClick()
        Assert.True(st.IsDisposed)
    End Sub

    <Fact>
    Public Sub StampFavouriteIsAddedNotInUseAndItsTwinRefused()
        Dim st = OpenStamp(LaserPoitter_Stamp.StampFormKind.Square, 90, Color.Lime, New Point(100, 100))
        st.tsmSaveStamp.PerformClick()
        Dim saved = ReadFavorites().Single()
        Assert.False(saved.IsUseThis)
        Assert.Equal(StampFormID.SQUARE, saved.StampForm)
        Assert.Equal(90, saved.Width)
        ' A second save of the same stamp adds no entry, and two prompts in all are answered
        ' across both saves.
        st.tsmSaveStamp.PerformClick()
        Assert.Single(ReadFavorites())
        Assert.Equal(2, Answered.Count)
    End Sub

    <Fact>
    Public Sub StampTakesARoundNoImageFavouriteAsAPlainRoundStamp()
        ' Entry index 1 is the round no-image favourite, the one UseEntry(1) selects.
        WriteFavorites(Entry(StampFormID.SQUARE), Entry(StampFormID.NORMALnoIMAGE, 70, 70, "#0000FF"))
        Dim st = OpenStamp(LaserPoitter_Stamp.StampFormKind.Square, 90, Color.Lime, New Point(100, 100))
        Answer(UseEntry(1))
        st.tsmFavorite.PerformClick()
        Assert.Equal(New Size(70, 70), st.Size)
        Assert.True(st.tsmNormal.Checked)
        Assert.False(st.tsmCircle.Checked)
        ' The region covers the centre but not the corner (1,1), so this stamp is a full disc
        ' rather than a ring.
        Assert.True(Covers(st.Region, 35, 35))
        Assert.False(Covers(st.Region, 1, 1))
        Assert.False(st.pbxSampImage.Visible)
        Assert.Equal(Color.Blue.ToArgb(), st.BackColor.ToArgb())
    End Sub

End Class
