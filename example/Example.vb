' A caller of the library: the pictures of a folder and a few people, all joined by data binding.
Module Program

    Sub Main(ByVal args() As String)
        Application.Run(New ExampleForm(If(args.Length > 0, args(0), "")))
    End Sub

End Module

Public Class ExampleForm
    Inherits Form

    Public Sub New(ByVal folder As String)
        Text = "BusinessObjects example"
        Size = New Size(800, 560)

        Dim files As New FileInfoCollection()
        files.Pattern = "*.bmp|*.gif|*.jpg|*.png"
        files.IncludeSubdirectories = True
        files.Path = folder

        Dim persons As New PersonCollection()
        persons.Add(New Person("Ann", "Lee", New Date(1980, 5, 17), True))
        persons.Add(New Person("Bob", "Kim", New Date(1975, 11, 2)))
        persons.Add(New Person("Cleo", "Park", New Date(1992, 1, 30)))

        Dim picture As New BoundPictureBox() With {.Dock = DockStyle.Fill, .SizeMode = PictureBoxSizeMode.Zoom}
        Dim fileList As New ListBox() With {.Dock = DockStyle.Left, .Width = 220, .DisplayMember = "Name"}
        Dim grid As New DataGridView() With {.Dock = DockStyle.Bottom, .Height = 150}
        Dim firstName As New TextBox() With {.Dock = DockStyle.Bottom}
        Controls.AddRange(New Control() {picture, fileList, firstName, grid})

        fileList.DataSource = files
        picture.DataBindings.Add("ImageFile", files, "FullName")
        ' Under Mono a grid bound straight to a plain IList is read-only; a BindingSource lets it edit.
        grid.DataSource = New BindingSource(persons, "")
        firstName.DataBindings.Add("Text", persons(0), "FirstName")
    End Sub

End Class
