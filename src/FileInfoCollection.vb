Option Strict On
Option Explicit On

Imports System
Imports System.IO
Imports System.Collections
Imports System.ComponentModel

' The collection that stores FileInfo objects
Public Class FileInfoCollection
    Inherits Component
    Implements IList

    ' The array list
    Private m_List As New ArrayList()

    ' The variables that store the data
    Private m_Path As String = ""
    ''' <summary>
    ''' Changing Path, IncludeSubdirectories or Pattern to a different value rescans at once, so
    ''' each changed property costs one full scan.
    ''' </summary>
    Private m_IncludeSubdirectories As Boolean = False
    ''' <summary>
    ''' An empty or Nothing Pattern falls back to this value at scan time.
    ''' </summary>
    Private m_Pattern As String = "*.*"

    ' Events raised if the content changes
    Public Event FirstNameChanged As EventHandler

    Public Event ItemChanged As EventHandler

    ' The directory that contains the files
    <System.ComponentModel.Category("Data"), _
     System.ComponentModel.Description("The directory that contains the files.")> _
    Public Property Path() As String
        Get
            Return m_Path
        End Get
        Set(ByVal Value As String)
            If m_Path <> Value Then
                ' Setting Path to "" keeps the earlier files, because FillData returns before
                ' clearing the list when Path is empty or in design mode.
                m_Path = Value

                ' fill the array list with the files
                Call FillData()
            End If
        End Set
    End Property

    ' If True, subfolders are searched as well
    <System.ComponentModel.Category("Data"), _
     System.ComponentModel.DefaultValue(False), _
     System.ComponentModel.Description("If true, subfolders are searched as well")> _
    Public Property IncludeSubdirectories() As Boolean
        Get
            Return m_IncludeSubdirectories
        End Get
        Set(ByVal Value As Boolean)
            If m_IncludeSubdirectories <> Value Then
                m_IncludeSubdirectories = Value

                ' fill the array list with the files
                Call FillData()
            End If
        End Set
    End Property

    <System.ComponentModel.Category("Data"), _
     System.ComponentModel.DefaultValue("*.*"), _
     System.ComponentModel.Description("The list of wildcard based filters (eg ""*.bmp|*.jpg"")")> _
    Public Property Pattern() As String
        Get
            Return m_Pattern
        End Get
        Set(ByVal Value As String)
            If m_Pattern <> Value Then
                m_Pattern = Value

                ' fill the array list with the files
                Call FillData()
            End If
        End Set
    End Property

    ' Fills the array list with collection items
    Private Sub FillData()

        ' if called at design time, then do not load data
        If Me.DesignMode OrElse Path Is Nothing OrElse Path.Length = 0 Then Return

        ' create the collection with the specified directory and filters
        List.Clear()
        ' Any exception, such as a missing folder or an unreadable subfolder, ends the scan
        ' silently; files found before it stay, so the list can be partial.
        Try
            Dim filter As String = Me.Pattern
            If filter Is Nothing OrElse filter.Length = 0 Then filter = "*.*"
            ' "*.bmp|*.jpg" splits into "*.bmp" and "*.jpg", each searched on its own.
            Dim filters() As String = filter.Split(New Char() {"|"c})
            FillData(Me.Path, filters)
        Catch ex As Exception ' ignore invalid directory
        End Try
    End Sub

    ' Fills the collection with files located in current directory
    Private Sub FillData(ByVal folderPath As String, ByVal filters() As String)
        ' Each filter is a separate search with no duplicate check, so overlapping filters
        ' such as "*.*|*.txt" add every .txt file twice; within a folder files are grouped in
        ' filter order.
        For Each filter As String In filters
            ' retrieve the list of files in the current directory
            Dim file As String
            ' Searches this folder only; a pattern with a three-letter extension such as
            ' "*.htm" also matches ".html" files.
            For Each file In Directory.GetFiles(folderPath, filter)
                List.Add(New FileInfo(file))
            Next
        Next

        ' recursively retrieve files in subdirectories
        If Me.IncludeSubdirectories Then
            Dim dir As String
            ' Depth-first: a folder's own files come before its subfolders' files, and each
            ' subfolder is fully listed before the next one.
            For Each dir In Directory.GetDirectories(folderPath)
                ' fill data in subdirectories
                Call FillData(dir, filters)
            Next
        End If
    End Sub

    ' Overloaded Add() methods
    Public Function Add(ByVal item As FileInfo) As FileInfo
        ' Adds without checking the filters; the next rescan clears items added here.
        List.Add(item)
        Return item
    End Function

    ' Power Collection item indexed property
    Default Public Property Item(ByVal index As Integer) As FileInfo
        Get
            ' Throws InvalidCastException if a non-FileInfo entered through IList.Add or
            ' IList.Insert.
            Return CType(List(index), FileInfo)
        End Get
        Set(ByVal Value As FileInfo)
            List(index) = Value
        End Set
    End Property

    ' Convenient shortcut for retrieving/setting items
    Private Property IList_Item(ByVal index As Integer) As Object Implements IList.Item
        Get
            ' Through IList, out-of-range reads return Nothing while writes still throw.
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
    Public Sub Remove(ByVal item As FileInfo)
        ' FileInfo objects are compared by reference, so a new FileInfo for the same path does
        ' not match.
        List.Remove(item)
    End Sub

    ' Power Collection AddRange method
    Public Sub AddRange(ByVal collection As ICollection)
        Dim o As FileInfo
        ' Each element is converted to FileInfo as it is read; a non-FileInfo throws
        ' InvalidCastException after the earlier elements were already added.
        For Each o In collection
            Add(o)
        Next
    End Sub

    ' Ancillary functions that subclasses can use to perform common operations
    ' For example when setting properties or when storing the collection to XML
    ' or database recordsets
    Protected ReadOnly Property List() As ArrayList
        Get
            Return m_List
        End Get
    End Property

#Region "IList interface"

    ' Wrapper for IList.CopyTo()
    Private Sub CopyTo(ByVal array As System.Array, ByVal index As Integer) Implements System.Collections.ICollection.CopyTo
        ' These members are private, so Count, Clear and enumeration are reachable only
        ' through an interface reference, e.g. CType(files, ICollection).Count.
        Call List.CopyTo(array, index)
    End Sub

    ' Wrapper for IList.Count
    Private ReadOnly Property Count() As Integer Implements System.Collections.ICollection.Count
        Get
            Return List.Count
        End Get
    End Property

    ' Wrapper for IList.IsSynchronized
    Private ReadOnly Property IsSynchronized() As Boolean Implements System.Collections.ICollection.IsSynchronized
        Get
            Return List.IsSynchronized
        End Get
    End Property

    ' Wrapper for IList.SyncRoot
    Private ReadOnly Property SyncRoot() As Object Implements System.Collections.ICollection.SyncRoot
        Get
            Return List.SyncRoot
        End Get
    End Property

    ' Wrapper for IList.GetEnumerator()
    Private Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
        ' For Each over the collection goes through here; changing a property during the loop
        ' rescans the list and makes the enumerator throw InvalidOperationException.
        Return List.GetEnumerator()
    End Function

    ' Wrapper for IList.Clear()
    Private Sub Clear() Implements System.Collections.IList.Clear
        Call List.Clear()
    End Sub

    ' Wrapper for IList.IsFixedSized
    Private ReadOnly Property IsFixedSize() As Boolean Implements System.Collections.IList.IsFixedSize
        Get
            Return List.IsFixedSize
        End Get
    End Property

    ' Wrapper for IList.IsReadOnly
    Private ReadOnly Property IsReadOnly() As Boolean Implements System.Collections.IList.IsReadOnly
        Get
            Return List.IsReadOnly
        End Get
    End Property

    ' Wrapper for IList.RemoveAt()
    Private Sub RemoveAt(ByVal index As Integer) Implements System.Collections.IList.RemoveAt
        Call List.RemoveAt(index)
    End Sub

    ' Wrapper for IList.Add()
    Private Function IList_Add(ByVal value As Object) As Integer Implements System.Collections.IList.Add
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
        Call List.Insert(index, value)
    End Sub

    ' Wrapper for IList.Remove()
    Private Sub Remove(ByVal value As Object) Implements System.Collections.IList.Remove
        Call List.Remove(value)
    End Sub

#End Region

    ' Fires a FirstNameChanged event
    Private Sub Item_FirstNameChanged(ByVal sender As Object, ByVal e As EventArgs)
        ' fire the FirstNameChanged event
        RaiseEvent FirstNameChanged(Me, e)
    End Sub

End Class
