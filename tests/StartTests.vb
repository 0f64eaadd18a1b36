Public Class StartTests
    Inherits FormTest

    <Fact>
    Public Sub MainFormShowsRoundPointerWithDefaultImageAndRunningTimers()
        Dim frm = StartPointer()
        Assert.Equal(New Size(80, 80), frm.Size)
        Assert.True(frm.tsmNormal.Checked)
        Assert.True(frm.pbxPointer.Visible)
        Assert.Equal(Color.FromArgb(255, 0, 0).ToArgb(), CType(frm.pbxPointer.Image, Bitmap).GetPixel(40, 40).ToArgb())
        Assert.True(frm.WatchTimer.Enabled)
        Assert.True(frm.MovingTimer.Enabled)
        Assert.False(frm.Region.IsVisible(1, 1))
    End Sub

End Class
