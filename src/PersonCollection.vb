' Holds Person objects in one ArrayList and exposes them through IList so the component can serve
' as a list source. The typed Add, Item and Remove members take and return Person. The untyped
' IList members take Object and pass straight through to the same list. Every member reaches the
' store through the protected List property, so subclasses share the same contents and order.
Option Strict On
Option Explicit On

Imports System
Imports System.Collections
Imports System.ComponentModel

' The collection that stores all Person objects
Public Class PersonCollection
    Inherits Component
    Implements IList

    ''' <summary>
    ''' The only store of items; nothing is copied, so changes made through any member are seen by
    ''' all the others.
    ''' </summary>
    Private m_List As New ArrayList()

    ' Overloaded Add() methods
    Public Function Add(ByVal item As Person) As Person
        List.Add(item)
        ' Returns the same instance that was passed in, so a caller can create and add a Person in
        ' one expression; Nothing is accepted and stored as an entry.
        Return item
    End Function

    ' Power Collection item indexed property
    Default Public Property Item(ByVal index As Integer) As Person
        Get
            ' CType throws for any entry that is not a Person, and ArrayList throws for an index
            ' outside 0 to Count-1.
            Return CType(List(index), Person)
        End Get
        Set(ByVal Value As Person)
            List(index) = Value
        End Set
    End Property

    ' Convenient shortcut for retrieving/setting items
    Private Property IList_Item(ByVal index As Integer) As Object Implements IList.Item
        Get
            ' Through the IList view, an out-of-range index yields Nothing instead of an
            ' exception; with 3 items, index 3 or -1 returns Nothing. The setter below has no such
            ' check.
            If (index >= 0) AndAlso (index < List.Count) Then
                Return List.Item(index)
            End If
            Return Nothing
        End Get
        Set(ByVal Value As Object)
            List.Item(index) = Value
        End Set
    End Property

    ' Power Collection Remove method
    Public Sub Remove(ByVal item As Person)
        ' Person has no Equals override here, so this removes only the first entry that is this
        ' exact instance; an item not in the list is ignored.
        List.Remove(item)
    End Sub

    Protected ReadOnly Property List() As ArrayList
        Get
            Return m_List
        End Get
    End Property

#Region "IList interface"

    ' Wrapper for IList.CopyTo()
    Public Sub CopyTo(ByVal array As System.Array, ByVal index As Integer) Implements System.Collections.ICollection.CopyTo
        Call List.CopyTo(array, index)
    End Sub

    ' Wrapper for IList.Count
    Public ReadOnly Property Count() As Integer Implements System.Collections.ICollection.Count
        Get
            Return List.Count
        End Get
    End Property

    ' Wrapper for IList.IsSynchronized
    Public ReadOnly Property IsSynchronized() As Boolean Implements System.Collections.ICollection.IsSynchronized
        Get
            Return List.IsSynchronized
        End Get
    End Property

    ' Wrapper for IList.SyncRoot
    Public ReadOnly Property SyncRoot() As Object Implements System.Collections.ICollection.SyncRoot
        Get
            Return List.SyncRoot
        End Get
    End Property

    ' Wrapper for IList.GetEnumerator()
    Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
        Return List.GetEnumerator()
    End Function

    ' Wrapper for IList.Clear()
    Public Sub Clear() Implements System.Collections.IList.Clear
        Call List.Clear()
    End Sub

    ' Wrapper for IList.IsFixedSized
    Public ReadOnly Property IsFixedSize() As Boolean Implements System.Collections.IList.IsFixedSize
        Get
            Return List.IsFixedSize
        End Get
    End Property

    ' Wrapper for IList.IsReadOnly
    Public ReadOnly Property IsReadOnly() As Boolean Implements System.Collections.IList.IsReadOnly
        Get
            Return List.IsReadOnly
        End Get
    End Property

    ' Wrapper for IList.RemoveAt()
    Public Sub RemoveAt(ByVal index As Integer) Implements System.Collections.IList.RemoveAt
        Call List.RemoveAt(index)
    End Sub

    ' Wrapper for IList.Add()
    Private Function IList_Add(ByVal value As Object) As Integer Implements System.Collections.IList.Add
        ' The returned index is the Count before the add; with 2 items it returns 2.
        Return List.Add(value)
    End Function

    ' Wrapper for IList.Contains()
    Private Function Contains(ByVal value As Object) As Boolean Implements System.Collections.IList.Contains
        Return List.Contains(value)
    End Function

    ' Wrapper for IList.IndexOf()
    Private Function IndexOf(ByVal value As Object) As Integer Implements System.Collections.IList.IndexOf
        Return List.IndexOf(value)
    End Function

    ' Wrapper for IList.Insert()
    Private Sub Insert(ByVal index As Integer, ByVal value As Object) Implements System.Collections.IList.Insert
        ' An index equal to Count appends at the end; later entries shift up by one.
        Call List.Insert(index, value)
    End Sub

    ' Wrapper for IList.Remove()
    Private Sub Remove(ByVal value As Object) Implements System.Collections.IList.Remove
        Call List.Remove(value)
    End Sub

#End Region

End Class
