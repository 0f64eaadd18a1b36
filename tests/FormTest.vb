<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Each test works in its own temporary current directory, where Data/FavoriteStamps.xml lives,
''' answers the modal boxes it opens from a timer, and closes every form it opened.
''' </summary>
Public MustInherit Class FormTest
    Implements IDisposable

    Private ReadOnly _oldDir As String = Environment.CurrentDirectory
    Protected ReadOnly WorkDir As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
    Private ReadOnly _answers As New Queue(Of Action(Of Form))
    Private ReadOnly _answered As New HashSet(Of Form)
    Private WithEvents _dialogTimer As New Timer With {.Interval = 50}
    ''' <summary>The caption of each modal box that opened, in order; one with no answer queued is closed.</summary>
    Protected ReadOnly Answered As New List(Of String)
    Protected Shared ReadOnly DefaultImage As String = Path.Combine(Application.StartupPath, "Images", "point2.png")

    Public Sub New()
        Directory.CreateDirectory(WorkDir)
        Environment.CurrentDirectory = WorkDir
        _dialogTimer.Start()
    End Sub

    ''' <summary>The main form as the program makes it: My.Forms' instance, shown.</summary>
    Protected Function StartPointer() As LaserPoitter.LaserPoitter
        Dim frm = Global.LaserPoitter.My.MyProject.Forms.LaserPoitter
        frm.Show()
        Application.DoEvents()
        Return frm
    End Function

    ''' <summary>Each action answers the next modal box that opens, in order.</summary>
    Protected Sub Answer(ParamArray acts() As Action(Of Form))
        For Each act In acts
            _answers.Enqueue(act)
        Next
    End Sub

    Private Sub DialogTimer_Tick(sender As Object, e As EventArgs) Handles _dialogTimer.Tick
        Dim dlg = Application.OpenForms.Cast(Of Form)().LastOrDefault(Function(f) f.Modal AndAlso f.Visible AndAlso Not _answered.Contains(f))
        If dlg Is Nothing Then Return
        _answered.Add(dlg)
        Answered.Add(dlg.Text)
        If _answers.Count = 0 Then
            dlg.Close()
        Else
            _answers.Dequeue()(dlg)
        End If
    End Sub

    ''' <summary>An answer that clicks the button with this text.</summary>
    Protected Shared Function Press(text As String) As Action(Of Form)
        Return Sub(f) FindButton(f, text).PerformClick()
    End Function

    ''' <summary>An answer for an input box: types the text and clicks OK.</summary>
    Protected Shared Function Input(text As String) As Action(Of Form)
        Return Sub(f)
                   f.Controls.OfType(Of TextBox)().First().Text = text
                   Press("OK")(f)
               End Sub
    End Function

    ''' <summary>An answer for the favourites window: selects the entry and clicks これを使用.</summary>
    Protected Shared Function UseEntry(index As Integer) As Action(Of Form)
        Return Sub(f)
                   Dim view = DirectCast(f, F_FavoView)
                   view.lvwFavorite.Items(index).Selected = True
                   view.btnUse.PerformClick()
               End Sub
    End Function

    Private Shared Function FindButton(parent As Control, text As String) As Button
        For Each c As Control In parent.Controls
            If TypeOf c Is Button AndAlso c.Text = text Then Return c
            Dim inner = FindButton(c, text)
            If inner IsNot Nothing Then Return inner
        Next
        Return Nothing
    End Function

    ''' <summary>Raises a control's event through its protected On method, as the window system would.</summary>
    Protected Shared Sub Raise(ctrl As Control, eventName As String, args As EventArgs)
        ctrl.GetType().GetMethod("On" & eventName, Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic, Nothing, {args.GetType()}, Nothing).Invoke(ctrl, {args})
        Application.DoEvents()
    End Sub

    Protected Shared Function Wheel(delta As Integer) As MouseEventArgs
        Return New MouseEventArgs(MouseButtons.None, 0, 0, 0, delta)
    End Function

    Protected Shared Function Drop(ParamArray files() As String) As DragEventArgs
        Return New DragEventArgs(New DataObject(DataFormats.FileDrop, files), 0, 0, 0, DragDropEffects.Copy, DragDropEffects.Copy)
    End Function

    Protected Shared Function PrivateField(obj As Object, name As String) As Reflection.FieldInfo
        Return obj.GetType().GetField(name, Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic)
    End Function

    Protected Shared Sub Pump(milliseconds As Integer)
        Dim sw = Stopwatch.StartNew()
        Do While sw.ElapsedMilliseconds < milliseconds
            Application.DoEvents()
            Threading.Thread.Sleep(5)
        Loop
    End Sub

    ''' <summary>
    ''' Whether the region covers the point, read from the region filled on a bitmap: Mono's
    ''' Region.IsVisible does not see the holes that FillRegion leaves.
    ''' </summary>
    Protected Shared Function Covers(rgn As Region, x As Integer, y As Integer) As Boolean
        Using bmp As New Bitmap(x + 1, y + 1), g = Graphics.FromImage(bmp)
            g.FillRegion(Brushes.Black, rgn)
            Return bmp.GetPixel(x, y).A <> 0
        End Using
    End Function

    Protected Shared Function Pixel(img As Image, x As Integer, y As Integer) As Integer
        Return CType(img, Bitmap).GetPixel(x, y).ToArgb()
    End Function

    ''' <summary>A 20x20 PNG of one colour in the work folder; returns its full path.</summary>
    Protected Function MakeImage(name As String, color As Color) As String
        Dim file = Path.Combine(WorkDir, name)
        Using bmp As New Bitmap(20, 20), g = Graphics.FromImage(bmp)
            g.Clear(color)
            bmp.Save(file, Imaging.ImageFormat.Png)
        End Using
        Return file
    End Function

    Protected Shared Function Entry(form As StampFormID, Optional w As Integer = 80, Optional h As Integer = 80, Optional color As String = "DeepPink", Optional group As String = "グループなし", Optional inUse As Boolean = False) As C_stamp.StampData
        Return New C_stamp.StampData With {.StampForm = form, .Width = w, .Height = h, .StampColor = color, .GroupName = group, .IsUseThis = inUse}
    End Function

    Protected Shared Sub WriteFavorites(ParamArray entries() As C_stamp.StampData)
        Dim ctrl As New C_stamp
        ctrl.FavoStampsArray.AddRange(entries)
        Assert.True(ctrl.XMLWrite())
    End Sub

    Protected Shared Function ReadFavorites() As List(Of C_stamp.StampData)
        Dim ctrl As New C_stamp
        Assert.True(ctrl.XMLRead())
        Return ctrl.FavoStampsArray.Cast(Of C_stamp.StampData)().ToList()
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        _dialogTimer.Dispose()
        For Each f As Form In Application.OpenForms.Cast(Of Form)().ToList()
            f.Dispose()
        Next
        Environment.CurrentDirectory = _oldDir
        Directory.Delete(WorkDir, True)
    End Sub

End Class
