''' <summary>
''' Checks Person as a bindable object whose FirstNameChanged event keeps a bound control current.
''' It also checks PersonCollection as the source for a grid and as a list edited through typed
''' members and IList. The last test runs the same IList contract against both PersonCollection and
''' FileInfoCollection.
''' </summary>
Public Class PersonTests

    Private Shared ReadOnly Birth As New DateTime(1980, 5, 17)

    <Fact>
    Public Sub ATextBoxBoundToFirstNameFollowsAChangeMadeElsewhere()
        Dim ann As New Person("Ann", "Lee", Birth, True)
        Using form As New Form(), box As New TextBox()
            form.Controls.Add(box)
            box.DataBindings.Add("Text", ann, "FirstName")
            form.Show()
            Assert.Equal("Ann", box.Text)
            ' The binding listens to FirstNameChanged, the event Windows Forms binding looks for
            ' with a FirstName property. That is how a change made in code reaches the box.
            ann.FirstName = "Bea"
            Assert.Equal("Bea", box.Text)
        End Using
    End Sub

    <Fact>
    Public Sub FirstNameChangedIsRaisedOnlyForANewName()
        Dim ann As New Person("Ann", "Lee", Birth)
        Dim raised As Integer = 0
        AddHandler ann.FirstNameChanged, Sub(sender, e) raised += 1
        ' Setting the same name and changing LastName raise nothing, so the count stays 0 until
        ' "Bea".
        ann.FirstName = "Ann"
        ann.LastName = "Park"
        Assert.Equal(0, raised)
        ann.FirstName = "Bea"
        Assert.Equal(1, raised)
    End Sub

    <Fact>
    Public Sub ADataGridViewShowsTheCollectionAsPersonColumns()
        Dim persons As New PersonCollection()
        persons.Add(New Person("Ann", "Lee", Birth, True))
        persons.Add(New Person("Bob", "Kim", Birth))
        Using form As New Form(), grid As New DataGridView()
            form.Controls.Add(grid)
            grid.DataSource = persons
            ' The grid builds one column per Person property, in this order.
            Assert.Equal({"FirstName", "LastName", "BirthDate", "Married"},
                         grid.Columns.Cast(Of DataGridViewColumn)().Select(Function(c) c.DataPropertyName).ToArray())
            Assert.Equal("Bob", grid("FirstName", 1).Value)
            ' Only Ann was given True as the fourth constructor argument, so her row shows Married
            ' checked.
            Assert.Equal(True, grid("Married", 0).Value)
        End Using
    End Sub

    <Fact>
    Public Sub EditsThroughTheTypedMembersAndTheIList()
        Dim ann As New Person("Ann", "Lee", Birth), bob As New Person("Bob", "Kim", Birth)
        Dim persons As New PersonCollection()
        Dim list As IList = persons
        Assert.Same(ann, persons.Add(ann))
        list.Insert(0, bob)
        Assert.Same(bob, persons(0))
        Assert.Equal(1, list.IndexOf(ann))
        persons.Remove(bob)
        Assert.Equal(1, persons.Count)
        Assert.Equal({ann}, persons.Cast(Of Person)().ToArray())
        Dim copy(1) As Person
        ' Copying starts at target index 1, so the single remaining item, ann, fills copy(1).
        persons.CopyTo(copy, 1)
        Assert.Same(ann, copy(1))
        persons.RemoveAt(0)
        Assert.False(list.Contains(ann))
        persons.Add(bob)
        persons.Clear()
        Assert.Equal(0, persons.Count)
    End Sub

    <Fact>
    Public Sub ThroughIListAddReturnsTheIndexAndAnOutOfRangeReadGivesNothing()
        For Each list As IList In New IList() {New PersonCollection(), New FileInfoCollection()}
            Dim item As New Object()
            ' IList.Add takes any object, not only a Person or FileInfo, and returns the new
            ' index: 0, then 1.
            Assert.Equal(0, list.Add(item))
            Assert.Equal(1, list.Add(item))
            Assert.Same(item, list(1))
            ' Reading past either end returns Nothing instead of throwing.
            Assert.Null(list(2))
            Assert.Null(list(-1))
        Next
    End Sub

End Class
