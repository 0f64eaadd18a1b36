''' <summary>
''' Tests the pointer window LaserPoitter as the program creates it through My.Forms: its default
''' look, its shapes, wheel resizing, dropped images, stamps made by double-click, and the
''' favourites it saves and restores. Private fields such as _UsePointer, _BeforSize and _IsMove are
''' read or set by reflection through PrivateField. Mouse, key and drag input reaches the form
''' through Raise, and the favourites file is seeded and read back with WriteFavorites and
''' ReadFavorites.
''' </summary>
Public Class PointerTests
    Inherits FormTest

    ''' <summary>
    ''' Gives the stamp form of the pointer in use, read from the private _UsePointer field.
    ''' </summary>
    Private Shared Function UsedForm(frm As LaserPoitter.LaserPoitter) As StampFormID
        Return CType(PrivateField(frm, "_UsePointer").GetValue(frm), C_stamp.StampData).StampForm
    End Function

    ''' <summary>
    ''' Stamps are separate open forms, so they are collected from Application.OpenForms.
    ''' </summary>
    Private Shared Function Stamps() As List(Of LaserPoitter_Stamp)
        Return Application.OpenForms.OfType(Of LaserPoitter_Stamp)().ToList()
    End Function

    <Fact>
    Public Sub MainFormShowsRoundPointerWithDefaultImageAndRunningTimers()
        Dim frm = StartPointer()
        Assert.Equal(New Size(80, 80), frm.Size)
        Assert.True(frm.tsmNormal.Checked)
        Assert.True(frm.pbxPointer.Visible)
        ' The default image is shown with a red centre pixel at 40,40, and the uncovered corner at
        ' 1,1 shows the window is cut round.
        Assert.Equal(Color.Red.ToArgb(), Pixel(frm.pbxPointer.Image, 40, 40))
        Assert.True(frm.WatchTimer.Enabled)
        Assert.True(frm.MovingTimer.Enabled)
        Assert.False(Covers(frm.Region, 1, 1))
    End Sub

    <Fact>
    Public Sub StartRestoresTheFavouriteInUse()
        ' The second entry carries the in-use flag, so start-up takes its 120 by 60 size, square
        ' shape, hidden picture box and blue colour instead of the defaults.
        WriteFavorites(Entry(StampFormID.NORMAL), Entry(StampFormID.SQUAREnoIMAGE, 120, 60, "#0000FF", inUse:=True))
        Dim frm = StartPointer()
        Assert.Equal(New Size(120, 60), frm.Size)
        Assert.True(frm.tsmSquare.Checked)
        Assert.False(frm.pbxPointer.Visible)
        Assert.Equal(Color.Blue.ToArgb(), frm.BackColor.ToArgb())
    End Sub

    <Fact>
    Public Sub ShapesCutTheRegionAndSetTheStampForm()
        Dim frm = StartPointer()
        frm.tsmCircle.PerformClick()
        ' Each shape sets both the region and the stamp form, and the image toggle flips between
        ' the image and noIMAGE variants. The ring leaves 40,40 uncovered, the square covers
        ' corner and centre, the frame covers only the edge, and normal covers only the centre.
        Assert.True(Covers(frm.Region, 4, 40))
        Assert.False(Covers(frm.Region, 40, 40))
        Assert.Equal(StampFormID.CIRCLE, UsedForm(frm))
        frm.tsmUseBitmap.PerformClick()
        Assert.Equal(StampFormID.CIRCLEnoIMAGE, UsedForm(frm))
        frm.tsmSquare.PerformClick()
        Assert.True(Covers(frm.Region, 1, 1))
        Assert.True(Covers(frm.Region, 40, 40))
        Assert.Equal(StampFormID.SQUAREnoIMAGE, UsedForm(frm))
        frm.tsmUseBitmap.PerformClick()
        Assert.Equal(StampFormID.SQUARE, UsedForm(frm))
        frm.tsmSquareFrame.PerformClick()
        Assert.True(Covers(frm.Region, 1, 1))
        Assert.False(Covers(frm.Region, 40, 40))
        Assert.Equal(StampFormID.SQUAREFRAME, UsedForm(frm))
        frm.tsmNormal.PerformClick()
        Assert.False(Covers(frm.Region, 1, 1))
        Assert.True(Covers(frm.Region, 40, 40))
        Assert.Equal(StampFormID.NORMAL, UsedForm(frm))
    End Sub

    <Fact>
    Public Sub WheelResizesWChangesTheRingWithinItsBoundsAndResetRestores()
        Dim frm = StartPointer()
        ' A notch of -120 grows the window by 10, from 80 to 90; eight notches of +120 would take
        ' 90 down to 10, but the size stops at 30.
        Raise(frm, "MouseWheel", Wheel(-120))
        Assert.Equal(New Size(90, 90), frm.Size)
        For i = 1 To 8
            Raise(frm, "MouseWheel", Wheel(120))
        Next
        Assert.Equal(New Size(30, 30), frm.Size)

        frm.tsmZoomReset.PerformClick()
        ' With W held, the wheel changes _BeforSize instead of the size. Once the ring is chosen
        ' it reads 10; twenty widening notches from 10 stop at 22, one narrowing notch gives 21,
        ' and twenty-five more stop at 1.
        Raise(frm, "KeyDown", New KeyEventArgs(Keys.W))
        Raise(frm, "MouseWheel", Wheel(120))
        frm.tsmCircle.PerformClick()
        Assert.Equal(10, PrivateField(frm, "_BeforSize").GetValue(frm))
        For i = 1 To 20
            Raise(frm, "MouseWheel", Wheel(-120))
        Next
        Assert.Equal(22, PrivateField(frm, "_BeforSize").GetValue(frm))
        Raise(frm, "MouseWheel", Wheel(120))
        Assert.Equal(21, PrivateField(frm, "_BeforSize").GetValue(frm))
        ' A 21-pixel band covers 20,40 on the left edge but not the centre.
        Assert.True(Covers(frm.Region, 20, 40))
        Assert.False(Covers(frm.Region, 40, 40))
        For i = 1 To 25
            Raise(frm, "MouseWheel", Wheel(120))
        Next
        Assert.Equal(1, PrivateField(frm, "_BeforSize").GetValue(frm))
        Raise(frm, "KeyUp", New KeyEventArgs(Keys.W))

        frm.tsmSquare.PerformClick()
        frm.tsmUseBitmap.PerformClick()
        frm.BackColor = Color.Blue
        ' Reset undoes the square, the image toggle and the blue: 80 by 80, normal round shape,
        ' DeepPink, image checked and the picture box shown.
        frm.tsmZoomReset.PerformClick()
        Assert.Equal(New Size(80, 80), frm.Size)
        Assert.True(frm.tsmNormal.Checked)
        Assert.False(Covers(frm.Region, 1, 1))
        Assert.Equal(Color.DeepPink, frm.BackColor)
        Assert.True(frm.tsmUseBitmap.Checked)
        Assert.True(frm.pbxPointer.Visible)
    End Sub

    <Fact>
    Public Sub ImageToggleShowsTheColourAndVisibleTogglesTheWindow()
        Dim frm = StartPointer()
        ' With the image off, the window shows the colour held in tsmColor's BackColor.
        frm.tsmColor.BackColor = Color.Blue
        frm.tsmUseBitmap.PerformClick()
        Assert.False(frm.pbxPointer.Visible)
        Assert.Equal(Color.Blue, frm.BackColor)
        frm.tsmUseBitmap.PerformClick()
        Assert.True(frm.pbxPointer.Visible)
        frm.tsmVisible.PerformClick()
        Assert.False(frm.Visible)
        frm.tsmVisible.PerformClick()
        Assert.True(frm.Visible)
    End Sub

    <Fact>
    Public Sub DroppedImageIsDrawnAndOtherFilesLeaveIt()
        Dim frm = StartPointer()
        ' A dropped PNG becomes the pointer image. A .txt file and a text file named .png leave it
        ' blue; the next notch redraws it at 90 by 90, and after blue.png is deleted, another
        ' notch still gives blue at 40,40.
        Raise(frm, "DragDrop", Drop(MakeImage("blue.png", Color.Blue)))
        Assert.Equal(Color.Blue.ToArgb(), Pixel(frm.pbxPointer.Image, 40, 40))
        File.WriteAllText("note.txt", "text")
        Raise(frm, "DragDrop", Drop(Path.Combine(WorkDir, "note.txt")))
        Assert.Equal(Color.Blue.ToArgb(), Pixel(frm.pbxPointer.Image, 40, 40))
        File.WriteAllText("bad.png", "text")
        Raise(frm, "DragDrop", Drop(Path.Combine(WorkDir, "bad.png")))
        Raise(frm, "MouseWheel", Wheel(-120))
        Assert.Equal(New Size(90, 90), frm.pbxPointer.Image.Size)
        File.Delete("blue.png")
        Raise(frm, "MouseWheel", Wheel(120))
        Assert.Equal(Color.Blue.ToArgb(), Pixel(frm.pbxPointer.Image, 40, 40))
    End Sub

    <Fact>
    Public Sub DoubleClickStampsThePointerOrTheChosenStampForm()
        Dim frm = StartPointer()
        frm.tsmSquare.PerformClick()
        ' Pump lets pending timer ticks run for 50 ms before the double-click.
        Pump(50)
        Raise(frm, "DoubleClick", EventArgs.Empty)
        Dim first = Stamps().Single()
        ' The first stamp copies the pointer's bounds and its square shape, with the sample image
        ' shown.
        Assert.Equal(frm.Bounds, first.Bounds)
        Assert.True(first.tsmSquare.Checked)
        Assert.True(first.pbxSampImage.Visible)

        ' After tsmInitialStampForm and tsmStampFormSNBColor, with clrDlg set to blue and OK
        ' queued for the box that opens, the next stamp is a blue SquareNoImage with no sample
        ' image.
        frm.tsmInitialStampForm.PerformClick()
        frm.clrDlg.Color = Color.Blue
        Answer(Press("OK"))
        frm.tsmStampFormSNBColor.PerformClick()
        Raise(frm, "DoubleClick", EventArgs.Empty)
        Dim second = Stamps().Single(Function(s) s IsNot first)
        Assert.Equal(LaserPoitter_Stamp.StampFormKind.SquareNoImage, second.StampForm)
        Assert.Equal(Color.Blue.ToArgb(), second.BackColor.ToArgb())
        Assert.False(second.pbxSampImage.Visible)
    End Sub

    <Fact>
    Public Sub StampsHideAndShowTogetherAndClearingFreesTheirSlots()
        Dim frm = StartPointer()
        Raise(frm, "DoubleClick", EventArgs.Empty)
        Raise(frm, "DoubleClick", EventArgs.Empty)
        Dim made = Stamps()
        ' Stamps take slots 0 and 1; the indices are sorted so that the order of OpenForms does
        ' not matter.
        Assert.Equal({0, 1}, made.Select(Function(s) s.StampIndex).OrderBy(Function(i) i))
        ' tsmStampUP hides every stamp on one click and shows them on the next. Clearing disposes
        ' them all, and the next stamp takes slot 0 again.
        frm.tsmStampUP.PerformClick()
        Assert.All(made, Sub(s) Assert.False(s.Visible))
        frm.tsmStampUP.PerformClick()
        Assert.All(made, Sub(s) Assert.True(s.Visible))
        frm.tsmStampClear.PerformClick()
        Assert.All(made, Sub(s) Assert.True(s.IsDisposed))
        Raise(frm, "DoubleClick", EventArgs.Empty)
        Assert.Equal(0, Stamps().Single().StampIndex)
    End Sub

    <Fact>
    Public Sub AStampClosedByItsOwnMenuFreesItsSlot()
        Dim frm = StartPointer()
        Raise(frm, "DoubleClick", EventArgs.Empty)
        Raise(frm, "DoubleClick", EventArgs.Empty)
        Dim closed = Stamps().Single(Function(s) s.StampIndex = 0)
        Dim kept = Stamps().Single(Function(s) s.StampIndex = 1)
        ' Closing stamp 0 by its own menu frees slot 0, while stamp 1 still follows tsmStampUP;
        ' the next stamp reuses slot 0.
        closed.tsmClose.PerformClick()
        frm.tsmStampUP.PerformClick()
        Assert.False(kept.Visible)
        Raise(frm, "DoubleClick", EventArgs.Empty)
        Assert.Equal(0, Stamps().Single(Function(s) s IsNot kept).StampIndex)
    End Sub

    <Fact>
    Public Sub FavouriteAddWritesThePointerInUseRefusesItsTwinAndCtrlSAddsSilently()
        Dim frm = StartPointer()
        ' The first add writes the pointer in use, NORMAL at width 80 and flagged in use. A second
        ' add of the same pointer writes nothing, and two boxes open across the two clicks.
        frm.tsmFavoAdd.PerformClick()
        Dim saved = ReadFavorites().Single()
        Assert.True(saved.IsUseThis)
        Assert.Equal(StampFormID.NORMAL, saved.StampForm)
        Assert.Equal(80, saved.Width)
        frm.tsmFavoAdd.PerformClick()
        Assert.Single(ReadFavorites())
        Assert.Equal(2, Answered.Count)

        ' After the pointer grows to 90, Ctrl+S on key release adds the 90 entry and moves the
        ' in-use flag to it without opening a box.
        Raise(frm, "MouseWheel", Wheel(-120))
        Raise(frm, "KeyUp", New KeyEventArgs(Keys.S Or Keys.Control))
        Assert.Equal({False, True}, ReadFavorites().Select(Function(s) s.IsUseThis))
        Assert.Equal(90, ReadFavorites()(1).Width)
        Assert.Equal(2, Answered.Count)
    End Sub

    <Fact>
    Public Sub FavouritesWindowUseChangesThePointer()
        WriteFavorites(Entry(StampFormID.NORMAL), Entry(StampFormID.SQUAREnoIMAGE, 100, 50, "#00FF00"))
        Dim frm = StartPointer()
        ' The favourites window opens modally, so UseEntry selects entry 1 and clicks btnUse in
        ' it. The pointer takes that entry: 100 by 50, square, no picture, and #00FF00, whose ARGB
        ' equals Color.Lime.
        Answer(UseEntry(1))
        frm.tsmFavorite.PerformClick()
        Assert.Equal(New Size(100, 50), frm.Size)
        Assert.True(frm.tsmSquare.Checked)
        Assert.False(frm.pbxPointer.Visible)
        Assert.Equal(Color.Lime.ToArgb(), frm.BackColor.ToArgb())
    End Sub

    <Fact>
    Public Sub CloseAddsAnUnknownPointerAsTheOneInUse()
        Dim frm = StartPointer()
        ' Closing with a circle that is not in the file adds it as the only entry, flagged in use.
        frm.tsmCircle.PerformClick()
        frm.tsmClose.PerformClick()
        Assert.True(frm.IsDisposed)
        Dim saved = ReadFavorites().Single()
        Assert.Equal(StampFormID.CIRCLE, saved.StampForm)
        Assert.True(saved.IsUseThis)
    End Sub

    <Fact>
    Public Sub CloseMovesTheInUseFlagToAKnownPointerAndTheNextStartUsesIt()
        Dim ring = Entry(StampFormID.CIRCLE)
        ring.CircleWide = 10
        WriteFavorites(Entry(StampFormID.SQUARE, 100, 100, inUse:=True), ring)
        Dim frm = StartPointer()
        ' Reset and then the ring give an 80 by 80 circle that the test expects to match the
        ' stored ring entry. Close therefore moves the flag from entry 0 to entry 1 with no box,
        ' and the next start restores the ring.
        frm.tsmZoomReset.PerformClick()
        frm.tsmCircle.PerformClick()
        frm.tsmClose.PerformClick()
        Assert.Equal({False, True}, ReadFavorites().Select(Function(s) s.IsUseThis))
        Assert.Empty(Answered)

        Dim again = StartPointer()
        Assert.True(again.tsmCircle.Checked)
        Assert.Equal(New Size(80, 80), again.Size)
        Assert.False(Covers(again.Region, 40, 40))
    End Sub

    <Fact>
    Public Sub ContinueSetsThePointerFollowingTheMouseAgain()
        Cursor.Position = New Point(100, 100)
        Dim frm = StartPointer()
        ' Clearing _IsMove stops the pointer from following: after the cursor moves to 500,400,
        ' the window stays at 28,28, which is 100 minus 72 on each axis.
        PrivateField(frm, "_IsMove").SetValue(frm, False)
        Cursor.Position = New Point(500, 400)
        Pump(100)
        Assert.Equal(New Point(28, 28), frm.Location)
        ' tsmContinue makes it follow again: 500 - 72 and 400 - 72 give 428,328. With the square
        ' shape the offset is 88, giving 412,312.
        frm.tsmContinue.PerformClick()
        Pump(100)
        Assert.Equal(New Point(428, 328), frm.Location)
        frm.tsmSquare.PerformClick()
        Pump(100)
        Assert.Equal(New Point(412, 312), frm.Location)
    End Sub

End Class
