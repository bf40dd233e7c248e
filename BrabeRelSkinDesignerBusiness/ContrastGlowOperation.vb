' Fills the whole image with two vertical gradients made from tints of one colour. The upper half
' runs from the ltop tint to lbottom, and the lower half from dbottom to dtop, meeting at the
' middle row.
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports System.Windows.Forms

Namespace ImageOperations
Public Class ContrastGlowOperation : Inherits ImageOperationBase

    Private _color As Color
    Private _height As Integer

    Public Sub New(ByVal Color As Color)
        _color = Color
    End Sub

    Public Overrides Sub ExecuteExtension(ByRef g As Graphics, ByRef b As Bitmap)
        ' The four tints differ only in the factor given to ControlPaint.Light: 1.5, 1, 0.5 and 0.
        Dim ltop As Color = ControlPaint.Light(_color, 1.5)
        Dim lbottom As Color = ControlPaint.Light(_color, 1)
        Dim dtop As Color = ControlPaint.Light(_color, 0.5)
        Dim dbottom As Color = ControlPaint.Light(_color, 0)

        ' A height of 0 or 1 gives a zero-height brush rectangle, because 1 / 2 rounds to 0.
        ' LinearGradientBrush rejects that with an exception.
        Dim lgbb1 As New LinearGradientBrush(New Rectangle(0, 0, 1, b.Height / 2), ltop, lbottom, LinearGradientMode.Vertical)
        ' A vertical gradient depends only on the rectangle's Y and height, so this X has no
        ' effect. The band spans rows 0 to Height / 2 and, by the brush's default tiling, repeats
        ' over the lower fill.
        Dim lgbb2 As New LinearGradientBrush(New Rectangle(b.Height / 2 + 1, 0, 1, b.Height / 2), dbottom, dtop, LinearGradientMode.Vertical)

        ' Height / 2 is a Double rounded to even on conversion: 25 gives 12 and 27 gives 14. The
        ' lower half takes the rows left, so 25 gives 12 and 13.
        g.FillRectangle(lgbb1, New Rectangle(0, 0, b.Width, b.Height / 2))
        g.FillRectangle(lgbb2, New Rectangle(0, b.Height / 2, b.Width, b.Height - CInt(b.Height / 2)))
        lgbb1.Dispose()
        lgbb2.Dispose()
    End Sub

End Class
End Namespace
