''' <summary>
''' Checks FileInfoCollection as a listing of the files in Path that match the filters in Pattern,
''' optionally including subfolders. The listing changes whenever Pattern, IncludeSubdirectories or
''' Path is set. It also works as an editable list through typed members and IList. Each test builds
''' its files in the folder that TempFolder creates and deletes.
''' </summary>
Public Class FileInfoCollectionTests
    Inherits TempFolder

    Private Shared Function Names(ByVal files As IEnumerable) As String()
        Return files.Cast(Of FileInfo)().Select(Function(f) f.Name).ToArray()
    End Function

    Private Function Scan(ByVal pattern As String, Optional ByVal subfolders As Boolean = False) As FileInfoCollection
        Dim files As New FileInfoCollection()
        files.Pattern = pattern
        files.IncludeSubdirectories = subfolders
        files.Path = Folder
        Return files
    End Function

    <Fact>
    Public Sub ListsMatchingFilesAndAListBoxShowsThemByName()
        MakeFile("a.bmp")
        MakeFile("b.jpg")
        MakeFile("c.txt")
        MakeFile(Path.Combine("sub", "d.bmp"))
        Dim files As FileInfoCollection = Scan("*.bmp|*.jpg", True)
        Using form As New Form(), list As New ListBox()
            form.Controls.Add(list)
            list.DisplayMember = "Name"
            list.DataSource = files
            ' d.bmp comes last even though it matches the first filter, because files in
            ' subfolders follow the folder's own matches. c.txt matches neither filter.
            Assert.Equal({"a.bmp", "b.jpg", "d.bmp"}, list.Items.Cast(Of Object)().Select(Function(i) list.GetItemText(i)).ToArray())
        End Using

        ' Each property change alone re-lists the files. Dropping subfolders removes d.bmp, a new
        ' pattern leaves only c.txt, and moving Path to sub with *.txt finds nothing.
        files.IncludeSubdirectories = False
        Assert.Equal({"a.bmp", "b.jpg"}, Names(files))
        files.Pattern = "*.txt"
        Assert.Equal({"c.txt"}, Names(files))
        files.Path = Path.Combine(Folder, "sub")
        Assert.Equal(0, CType(files, IList).Count)
    End Sub

    <Fact>
    Public Sub FiltersAreSearchedInTheirOrderAndAnEmptyPatternListsAll()
        MakeFile("a.bmp")
        MakeFile("b.jpg")
        MakeFile("c.txt")
        Assert.Equal({"b.jpg", "a.bmp"}, Names(Scan("*.jpg|*.bmp")))
        ' An empty pattern matches every file. The names are sorted because this test fixes no
        ' order for that case.
        Assert.Equal({"a.bmp", "b.jpg", "c.txt"}, Names(Scan("")).OrderBy(Function(n) n).ToArray())
    End Sub

    <Fact>
    Public Sub SubfolderFilesComeAfterTheFolderOwnFiles()
        MakeFile(Path.Combine("a", "b", "inner.txt"))
        MakeFile(Path.Combine("a", "outer.txt"))
        MakeFile("z.txt")
        ' With subfolders, the root's z.txt comes first, then outer.txt from a, then inner.txt
        ' from a/b.
        Assert.Equal({"z.txt", "outer.txt", "inner.txt"}, Names(Scan("*.txt", True)))
    End Sub

    <Fact>
    Public Sub AMissingFolderEmptiesTheListAndAnEmptyPathKeepsIt()
        MakeFile("a.txt")
        Dim files As FileInfoCollection = Scan("*.txt")
        ' An empty Path keeps the earlier listing. A folder that does not exist empties it without
        ' throwing.
        files.Path = ""
        Assert.Equal({"a.txt"}, Names(files))
        files.Path = Path.Combine(Folder, "missing")
        Assert.Empty(Names(files))
    End Sub

    <Fact>
    Public Sub EditsThroughTheTypedMembersAndTheIList()
        Dim a As New FileInfo(MakeFile("a.txt")), b As New FileInfo(MakeFile("b.txt")), c As New FileInfo(MakeFile("c.txt"))
        Dim files As New FileInfoCollection()
        Dim list As IList = files
        ' The typed Add returns the item itself, whereas IList.Add returns an index.
        Assert.Same(a, files.Add(a))
        files.AddRange({b, c})
        Assert.Same(b, files(1))
        files.Remove(b)
        Assert.Equal({"a.txt", "c.txt"}, Names(files))

        list.Insert(0, b)
        Assert.Equal(3, list.Count)
        Assert.True(list.Contains(c))
        Assert.Equal(2, list.IndexOf(c))
        list.RemoveAt(0)
        list.Remove(a)
        Dim copy(1) As Object
        ' Only c is left, and copying starts at target index 1, so c lands in copy(1).
        list.CopyTo(copy, 1)
        Assert.Same(c, copy(1))
        list.Clear()
        Assert.Equal(0, list.Count)
    End Sub

End Class
