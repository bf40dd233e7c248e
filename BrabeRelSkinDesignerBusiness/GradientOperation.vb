Imports System.Drawing
Imports System.Drawing.Drawing2D

Namespace ImageOperations
''' <summary>
''' Vertical gradient over the whole bitmap, from Color at the top to Color2 at the bottom.
''' </summary>
Public Class GradientOperation : Inherits ImageOperationBase

    Private _color As Color
    Private _color2 As Color

    Public Sub New(ByVal Color As Color, ByVal Color2 As Color)
        _color = Color
        _color2 = Color2
    End Sub

    ''' <summary>
    ''' With opaque colours the fill covers the whole bitmap and hides whatever earlier operations
    ''' drew, so border or corner operations must run after it to stay visible. The bitmap is never
    ''' replaced.
    ''' </summary>
    Public Overrides Sub ExecuteExtension(ByRef g As Graphics, ByRef b As Bitmap)
        ' The brush rectangle equals the fill rectangle, so the first row gets the start colour
        ' and the gradient ends at the bitmap's last row.
        Using br As New LinearGradientBrush(New Rectangle(0, 0, b.Width, b.Height), _color, _color2, LinearGradientMode.Vertical)
            g.FillRectangle(br, New Rectangle(0, 0, b.Width, b.Height))
        End Using
    End Sub
End Class

''' <summary>
''' The subclasses derive the second colour with brightness factors 0.9, 1.1, 0.5 and 1.5.
''' </summary>
Public Class DarkenGradientOperation : Inherits GradientOperation

    Public Sub New(ByVal Color As Color)
        ' The start colour is kept unchanged, and only the factor passed to ModifyBrightness tells
        ' the four subclasses apart.
        MyBase.New(Color, RGBHSL.ModifyBrightness(Color, 0.9))
    End Sub
End Class

Public Class LightenGradientOperation : Inherits GradientOperation
    Public Sub New(ByVal Color As Color)
        MyBase.New(Color, RGBHSL.ModifyBrightness(Color, 1.1))
    End Sub
End Class

Public Class VeryDarkGradientOperation : Inherits GradientOperation
    Public Sub New(ByVal Color As Color)
        MyBase.New(Color, RGBHSL.ModifyBrightness(Color, 0.5))
    End Sub
End Class

Public Class VeryLightGradientOperation : Inherits GradientOperation
    Public Sub New(ByVal Color As Color)
        MyBase.New(Color, RGBHSL.ModifyBrightness(Color, 1.5))
    End Sub
End Class
End Namespace
