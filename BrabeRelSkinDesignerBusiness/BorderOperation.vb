' Draws one straight line of the given width and colour along the edge chosen by the border type.
' A size of zero or less draws nothing.
Imports System.Drawing

Namespace ImageOperations
Public Class BorderOperation : Inherits ImageOperationBase

    Private _size As Integer
    Private _color As Color
    Private _type As BorderType

    Public Sub New(ByVal Size As Integer, ByVal Color As Color, ByVal Type As BorderType)
        _size = Size
        _color = Color
        _type = Type
    End Sub

    Public Overrides Sub ExecuteExtension(ByRef g As Graphics, ByRef b As Bitmap)
        If _size > 0 Then
            Dim p1 As Point
            Dim p2 As Point
            Select Case _type
                Case BorderType.Left
                    p1 = New Point(0, 0)
                    p2 = New Point(0, b.Height)
                Case BorderType.Top
                    p1 = New Point(0, 0)
                    p2 = New Point(b.Width, 0)
                Case BorderType.Right
                    ' Left and Top lines lie on the edge itself, while Right and Bottom lines move
                    ' in by the size. On a 100x30 image with size 4, Right runs along x 96 and
                    ' Bottom along y 26.
                    p1 = New Point(b.Width - _size, b.Height)
                    p2 = New Point(b.Width - _size, 0)
                Case BorderType.Bottom
                    p1 = New Point(0, b.Height - _size)
                    p2 = New Point(b.Width, b.Height - _size)
            End Select
            ' A GDI+ pen line is centred on its path, so half the width falls on each side of
            ' these points.
            Using p As New Pen(_color)
                p.Width = _size
                g.DrawLine(p, p1, p2)
            End Using
        End If
    End Sub

End Class
End Namespace
