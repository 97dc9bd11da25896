Option Strict On
Option Explicit On

Imports System

''' <summary>
''' Holds one person's data; only the first name reports changes, through FirstNameChanged.
''' </summary>
Public Class Person

    ' The variables that store the data
    Private m_FirstName As String = ""
    Private m_LastName As String = ""
    Private m_BirthDate As DateTime
    Private m_Married As Boolean

    ' An event to notify of changes in the first name
    Public Event FirstNameChanged As EventHandler

    ' The constructor
    Public Sub New(ByVal firstName As String, ByVal lastName As String, _
        ByVal birthDate As DateTime, Optional ByVal married As Boolean = False)

        ' The values pass through the property setters, so a non-empty first name raises
        ' FirstNameChanged here, before any caller could have subscribed.
        Me.FirstName = firstName
        Me.LastName = lastName
        Me.BirthDate = birthDate
        Me.Married = married
    End Sub

    ' The firstName property (read/write)
    Public Property FirstName() As String
        Get
            Return m_FirstName
        End Get
        Set(ByVal Value As String)
            ' VB string comparison treats Nothing and "" as equal, so switching between them
            ' neither stores the value nor raises the event; assigning the same name again
            ' raises nothing.
            If m_FirstName <> Value Then
                m_FirstName = Value
                RaiseEvent FirstNameChanged(Me, EventArgs.Empty)
            End If
        End Set
    End Property

    ' The lastName property (read/write)
    Public Property LastName() As String
        Get
            Return m_LastName
        End Get
        Set(ByVal Value As String)
            m_LastName = Value
        End Set
    End Property

    ' The birthDate property (read/write)
    Public Property BirthDate() As DateTime
        Get
            Return m_BirthDate
        End Get
        Set(ByVal Value As DateTime)
            m_BirthDate = Value
        End Set
    End Property

    ' The married property (read/write)
    Public Property Married() As Boolean
        Get
            Return m_Married
        End Get
        Set(ByVal Value As Boolean)
            m_Married = Value
        End Set
    End Property

End Class
