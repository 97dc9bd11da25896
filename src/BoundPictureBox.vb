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
                Dim oldImage As Image = Image
                ' The path is stored after loading, so if loading throws for a missing or
                ' unreadable file, ImageFile still reports the picture that is shown.
                If String.IsNullOrEmpty(Value) Then
                    Image = Nothing
                Else
                    Image = Bitmap.FromFile(Value)
                End If
                m_ImageFile = Value
                ' The replaced picture is released, so its file is no longer locked.
                If oldImage IsNot Nothing Then oldImage.Dispose()
            End If
        End Set
    End Property

End Class
