''' <summary>
''' Checks a picture box whose ImageFile property is bound to the FullName of a FileInfoCollection.
''' The shown image follows the binding's current position, and an empty path clears it. A missing
''' file throws while ImageFile keeps the earlier path. The PNGs are drawn into the test's own
''' folder.
''' </summary>
Public Class BoundPictureBoxTests
    Inherits TempFolder

    <Fact>
    Public Sub ThePictureFollowsTheCurrentFileOfABoundCollection()
        Dim small As String = MakePicture("small.png", 10, 12)
        MakePicture("big.png", 30, 20)
        Dim files As New FileInfoCollection()
        files.Pattern = "small.png|big.png"
        files.Path = Folder
        Using form As New Form(), box As New BoundPictureBox()
            form.Controls.Add(box)
            box.DataBindings.Add("ImageFile", files, "FullName")
            form.Show()
            Assert.Equal(small, box.ImageFile)
            Assert.Equal(New Size(10, 12), box.Image.Size)
            ' Moving the form's position for files to 1 selects big.png, the second filter. Its 30
            ' by 20 size proves the image was reloaded and not kept from small.png.
            form.BindingContext(files).Position = 1
            Assert.Equal(New Size(30, 20), box.Image.Size)
            box.ImageFile = ""
            Assert.Null(box.Image)
        End Using
    End Sub

    <Fact>
    Public Sub AMissingFileThrowsAndImageFileKeepsTheShownPath()
        Dim shown As String = MakePicture("small.png", 10, 12)
        Dim missing As String = Path.Combine(Folder, "missing.png")
        Using box As New BoundPictureBox()
            box.ImageFile = shown
            Assert.Throws(Of FileNotFoundException)(Sub() box.ImageFile = missing)
            Assert.Equal(shown, box.ImageFile)
        End Using
    End Sub

End Class
