Option Strict On
Option Explicit On

Imports System.Drawing
Imports System.Windows.Forms

Public Class BoundPictureBox
    Inherits System.Windows.Forms.PictureBox

    ' The variables that store the data
    Private m_ImageFile As String

    ' The imageFile property (read/write)
    <System.ComponentModel.Bindable(True), _
     System.ComponentModel.Browsable(False)> _
    Public Property ImageFile() As String
        Get
            Return m_ImageFile
        End Get
        Set(ByVal Value As String)
            If m_ImageFile <> Value Then
                m_ImageFile = Value
                ' The path is stored before loading, so if loading throws for a missing or
                ' unreadable file, ImageFile already reports the new path.
                Image = Bitmap.FromFile(m_ImageFile)
            End If
        End Set
    End Property

End Class
