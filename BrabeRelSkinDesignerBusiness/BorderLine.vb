' Holds the width, colour and side of one border line, and builds a GDI+ pen from them.
Imports System.Drawing

Public Class BorderLine
    Public Property Size() As Integer
    Public Property Color() As Color
    Public Property Type() As BorderType

    Public Sub New()
        Me.Size = 0
        Color = Drawing.Color.Black
    End Sub

    Public Sub New(ByVal Size As Integer, ByVal Color As Color, ByVal Type As BorderType)
        Me.Size = Size
        Me.Color = Color
        Me.Type = Type
    End Sub

    Public ReadOnly Property Pen() As Pen
        Get
            ' Each read builds a new Pen, so the caller owns it and should dispose it.
            Dim p As New Pen(Color)
            p.Width = Size
            Return p
        End Get
    End Property

End Class
