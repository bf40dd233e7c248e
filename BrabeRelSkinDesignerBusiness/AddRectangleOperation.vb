' Grows the image downward by the rectangle's height. It copies the old image to the top, fills
' the rectangle in the new strip, and hands back the new Graphics and Bitmap through the ByRef
' parameters.
Imports System.Drawing

Namespace ImageOperations
Public Class AddRectangleOperation : Inherits ImageOperationBase

    Private _color As Color
    Private _rect As Rectangle

    Public Sub New(ByVal color As Color, ByVal Rectangle As Rectangle)
        _color = color
        _rect = Rectangle
    End Sub

    Public Overrides Sub ExecuteExtension(ByRef g As Graphics, ByRef b As Bitmap)
        Dim b2 As New Bitmap(b.Width, b.Height + _rect.Height)
        g = Graphics.FromImage(b2)
        g.DrawImage(b, 0, 0)
        Using br As New SolidBrush(_color)
            ' Y counts from the old bottom edge. For example, a 200x40 image with (0,0,200,3)
            ' becomes 200x43, with rows 40 to 42 filled.
            g.FillRectangle(br, New Rectangle(_rect.X, _rect.Y + b.Height, _rect.Width, _rect.Height))
        End Using
        b = b2
    End Sub

End Class
End Namespace
