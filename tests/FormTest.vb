Imports System.IO
Imports System.Reflection

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Each test works in its own temporary current directory, where Data/FavoriteStamps.xml lives,
''' and closes every form it opened.
''' </summary>
Public MustInherit Class FormTest
    Implements IDisposable

    Private ReadOnly _oldDir As String = Environment.CurrentDirectory
    Protected ReadOnly WorkDir As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())

    Public Sub New()
        Directory.CreateDirectory(WorkDir)
        Environment.CurrentDirectory = WorkDir
    End Sub

    ''' <summary>The main form as the program makes it: My.Forms' instance, shown.</summary>
    Protected Function StartPointer() As LaserPoitter.LaserPoitter
        Dim frm = Global.LaserPoitter.My.MyProject.Forms.LaserPoitter
        frm.Show()
        Application.DoEvents()
        Return frm
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        For Each f As Form In Application.OpenForms.Cast(Of Form).ToList()
            f.Dispose()
        Next
        Environment.CurrentDirectory = _oldDir
        Directory.Delete(WorkDir, True)
    End Sub

End Class
