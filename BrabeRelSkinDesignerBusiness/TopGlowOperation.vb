Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports System.Windows.Forms

Namespace ImageOperations
Public Class TopGlowOperation : Inherits ImageOperationBase

    Private _color As Color
    Private _heightratio As Integer

    ''' <summary>
    ''' A ratio of zero is replaced by 4 so the height division cannot fail.
    ''' </summary>
    Public Sub New(ByVal Color As Color, Optional ByVal HeightRatio As Integer = 4)
        _color = Color
        If HeightRatio = 0 Then
            HeightRatio = 4
        End If
        _heightratio = HeightRatio
    End Sub

    Public Overrides Sub ExecuteExtension(ByRef g As Graphics, ByRef b As Bitmap)
        ' The top Height / ratio rows fade from a lighter tint to the colour, and the rest is
        ' solid. For example, height 40 with ratio 4 gives gradient rows 0 to 9 and solid rows 10
        ' to 39. An image too low for one gradient row is solid.
        If CInt(b.Height / _heightratio) > 0 Then
            Using br As New LinearGradientBrush(New Rectangle(0, 0, b.Width, CInt(b.Height / _heightratio)), ControlPaint.Light(_color, 1), _color, LinearGradientMode.Vertical)
                g.FillRectangle(br, New Rectangle(0, 0, b.Width, CInt(b.Height / _heightratio)))
            End Using
        End If

        Using br2 As New SolidBrush(_color)
            g.FillRectangle(br2, 0, CInt(b.Height / _heightratio), b.Width, b.Height - CInt(b.Height / _heightratio))
        End Using
    End Sub
End Class
End Namespace
