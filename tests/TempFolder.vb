' Windows Forms under Mono crashes when tests use it from several threads at once.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

' A folder made for one test and deleted after it; pictures are drawn with Bitmap.Save.
Public MustInherit Class TempFolder
    Implements IDisposable

    Protected ReadOnly Folder As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N"))

    Protected Sub New()
        Directory.CreateDirectory(Folder)
    End Sub

    Protected Function MakeFile(ByVal name As String) As String
        Dim fullName As String = Path.Combine(Folder, name)
        Directory.CreateDirectory(Path.GetDirectoryName(fullName))
        File.WriteAllText(fullName, name)
        Return fullName
    End Function

    Protected Function MakePicture(ByVal name As String, ByVal width As Integer, ByVal height As Integer) As String
        Dim fullName As String = MakeFile(name)
        Using picture As New Bitmap(width, height)
            picture.Save(fullName, Imaging.ImageFormat.Png)
        End Using
        Return fullName
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        Directory.Delete(Folder, True)
    End Sub

End Class
