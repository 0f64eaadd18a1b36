''' <summary>
''' Tests C_stamp's favourites list and the M_Common helpers directly, without opening a window.
''' XMLRead and XMLWrite are checked with missing, broken and round-tripped files, and IsSame for
''' how entries match. The drawing functions are checked by the pixels of the images they return,
''' and DuplicateStampDelete for what deleting a group keeps.
''' </summary>
Public Class RuleTests
    Inherits FormTest

    <Fact>
    Public Sub XMLReadKeepsTheListWhenTheFileIsMissingOrBroken()
        Dim ctrl As New C_stamp
        ' With no file, XMLRead returns True and keeps the entry already in the list; a truncated
        ' file makes it return False and still leaves the list as it was.
        ctrl.FavoStampsArray.Add(Entry(StampFormID.SQUARE))
        Assert.True(ctrl.XMLRead())
        Assert.Single(ctrl.FavoStampsArray)
        Directory.CreateDirectory("Data")
        File.WriteAllText(Path.Combine("Data", "FavoriteStamps.xml"), "<ArrayOfAnyType><anyType")
        Assert.False(ctrl.XMLRead())
        Assert.Equal(StampFormID.SQUARE, CType(ctrl.FavoStampsArray.Cast(Of Object).Single(), C_stamp.StampData).StampForm)
    End Sub

    <Fact>
    Public Sub WriteAndReadKeepEveryField()
        ' Every field gets a value other than Entry's default, so the round trip shows each one is
        ' written and read back; StampForm is compared by name.
        Dim stored = Entry(StampFormID.SQUAREFRAMEnoIMAGE, 120, 60, "#0000FF", "G7", True)
        stored.CircleWide = 12
        stored.PointerFile = MakeImage("x.png", Color.Blue)
        WriteFavorites(stored)
        Dim read = ReadFavorites().Single()
        Assert.Equal(New Object() {"SQUAREFRAMEnoIMAGE", 120, 60, "#0000FF", "G7", True, 12, stored.PointerFile},
                     {read.StampForm.ToString(), read.Width, read.Height, read.StampColor, read.GroupName, read.IsUseThis, read.CircleWide, read.PointerFile})
    End Sub

    <Fact>
    Public Sub IsSameGivesTheFirstMatchIgnoringTheInUseFlagOrMinusOne()
        Dim ctrl As New C_stamp
        ' Entry 1 matches even though it is flagged in use and a later entry also matches, so the
        ' flag is ignored and the first match wins; a different group gives -1.
        ctrl.FavoStampsArray.AddRange({Entry(StampFormID.NORMAL), Entry(StampFormID.SQUARE, inUse:=True), Entry(StampFormID.SQUARE)})
        Assert.Equal(1, ctrl.IsSame(Entry(StampFormID.SQUARE)))
        Assert.Equal(-1, ctrl.IsSame(Entry(StampFormID.SQUARE, group:="G1")))
    End Sub

    <Fact>
    Public Sub NoImagePointersAreFilledWithTheColourAndRingAndFrameLeaveAWhiteCentre()
        Dim blue = Color.Blue.ToArgb()
        ' Around the centre 25,25, the noIMAGE normal and square images are filled with the
        ' colour, while the ring and frame are blue near the edge at 2,25 and white in the middle.
        Assert.Equal(blue, Pixel(M_Common.MakeNormalPointer(Entry(StampFormID.NORMALnoIMAGE, color:="#0000FF")), 25, 25))
        Assert.Equal(blue, Pixel(M_Common.MakeSquarePointer(Entry(StampFormID.SQUAREnoIMAGE, color:="#0000FF")), 1, 1))
        Dim ring = M_Common.MakeCirclePointer(Entry(StampFormID.CIRCLEnoIMAGE, color:="#0000FF"))
        Assert.Equal(blue, Pixel(ring, 2, 25))
        Assert.Equal(Color.White.ToArgb(), Pixel(ring, 25, 25))
        Dim frame = M_Common.MakeFramePointer(Entry(StampFormID.SQUAREFRAMEnoIMAGE, color:="#0000FF"))
        Assert.Equal(blue, Pixel(frame, 2, 25))
        Assert.Equal(Color.White.ToArgb(), Pixel(frame, 25, 25))
    End Sub

    <Fact>
    Public Sub PointerImagesKeepTheAspectWithinFiftyPixelsAndATenPixelFloor()
        ' Worked: 200 by 100 fits 50 wide with a band about 25 high, blue at rows 13 and 36 and
        ' white at 10 and 39; 100 by 200 gives the same across columns. 1000 by 10 would shrink
        ' below a pixel, but the ten-pixel floor keeps blue at 21 and 29.
        Dim wide = M_Common.MakeSquarePointer(Entry(StampFormID.SQUAREnoIMAGE, 200, 100, "#0000FF"))
        Assert.Equal({Color.White.ToArgb(), Color.Blue.ToArgb(), Color.Blue.ToArgb(), Color.White.ToArgb()},
                     {Pixel(wide, 25, 10), Pixel(wide, 25, 13), Pixel(wide, 25, 36), Pixel(wide, 25, 39)})
        Dim tall = M_Common.MakeSquarePointer(Entry(StampFormID.SQUAREnoIMAGE, 100, 200, "#0000FF"))
        Assert.Equal({Color.White.ToArgb(), Color.Blue.ToArgb()}, {Pixel(tall, 10, 25), Pixel(tall, 13, 25)})
        Dim thin = M_Common.MakeSquarePointer(Entry(StampFormID.SQUAREnoIMAGE, 1000, 10, "#0000FF"))
        Assert.Equal({Color.White.ToArgb(), Color.Blue.ToArgb(), Color.Blue.ToArgb(), Color.White.ToArgb()},
                     {Pixel(thin, 25, 18), Pixel(thin, 25, 21), Pixel(thin, 25, 29), Pixel(thin, 25, 32)})
    End Sub

    <Fact>
    Public Sub MissingImageFileGivesNoPointerImage()
        ' A PointerFile that does not exist gives Nothing instead of an image.
        Dim lost = Entry(StampFormID.NORMAL)
        lost.PointerFile = Path.Combine(WorkDir, "gone.png")
        Assert.Null(M_Common.MakeNormalPointer(lost))
    End Sub

    <Fact>
    Public Sub DeletingAGroupKeepsThePointerInUseAndDropsItsTwin()
        ' Once group G is removed, the in-use entry equals its ungrouped twin.
        ' DuplicateStampDelete returns DELETE, keeps the in-use entry, now in グループなし and still in
        ' use, drops the twin and keeps the list order.
        Dim inUse = Entry(StampFormID.NORMAL, 100, 100, group:="G", inUse:=True)
        Dim twin = Entry(StampFormID.NORMAL, 100, 100)
        Dim other = Entry(StampFormID.NORMAL, 50, 50)
        Dim lst As New ArrayList From {inUse, twin, other}
        Assert.Equal(M_Common.RESULT_DELETE.DELETE, M_Common.DuplicateStampDelete("G", lst))
        Assert.Equal(New Object() {inUse, other}, lst.ToArray())
        Assert.Equal("グループなし", inUse.GroupName)
        Assert.True(inUse.IsUseThis)
    End Sub

End Class
