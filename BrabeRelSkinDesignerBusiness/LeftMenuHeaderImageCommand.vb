' Draws the fixed 200x43 left_menu_header.gif. It has a vertical gradient from the title colour to
' the base colour, one-pixel lines on the left, top and right, a separator at row 24, and a second
' gradient band in rows 26 to 42.
Imports System.Drawing.Drawing2D
Imports System.Drawing

Public Class LeftMenuHeaderImageCommand : Inherits NewImageCommand

    Private _color As Color
    Private _titlecolor As Color
    Private _gradientcolor As Color
    Private _bordercolor As Color

    Public Sub New(ByVal Color As Color, ByVal TitleColor As Color, ByVal GradientColor As Color, ByVal BorderColor As Color)
        ' The coordinates in ManipulateBitmap assume this 200x43 size, so changing it here means
        ' changing them too.
        MyBase.New("left_menu_header.gif", 200, 43)
        _color = Color
        _titlecolor = TitleColor
        _gradientcolor = GradientColor
        _bordercolor = BorderColor
    End Sub

    Public Overrides Sub ManipulateBitmap()
        Dim r As New Rectangle(0, 0, _width, _height)
        Dim gradientBrush As New LinearGradientBrush(r, _titlecolor, _color, LinearGradientMode.Vertical)
        g.FillRectangle(gradientBrush, 0, 0, _width, _height)
        gradientBrush.Dispose()

        Dim border As New SolidBrush(_bordercolor)
        ' Left line
        g.FillRectangle(border, 0, 0, 1, _height)
        ' Top line
        g.FillRectangle(border, 0, 0, _width, 1)
        ' Right line
        g.FillRectangle(border, _width - 1, 0, 1, _height)

        ' The separator is inset 4 pixels on each side, since 4 + 192 + 4 = 200.
        g.FillRectangle(border, 4, 24, 192, 1)
        border.Dispose()

        ' Starts at row 26 and is 17 rows high, so it ends at the bottom edge, 26 + 17 = 43. The
        ' bottom edge has no border line.
        r = New Rectangle(4, 26, 192, 17)
        gradientBrush = New LinearGradientBrush(r, _gradientcolor, _color, LinearGradientMode.Vertical)
        g.FillRectangle(gradientBrush, 4, 26, 192, 17)
        gradientBrush.Dispose()

    End Sub

End Class
