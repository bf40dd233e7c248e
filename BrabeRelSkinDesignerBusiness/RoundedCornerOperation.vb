Imports System.Drawing
Imports System.Drawing.Drawing2D

Namespace ImageOperations
Public Class RoundedCornerOperation : Inherits ImageOperationBase

    Private _radius As Integer
    Private _color As Color
    Private _type As CornerType
    Private _backgroundcolor As Color
    Private _width As Integer
    Private _height As Integer

    Public Sub New(ByVal Radius As Integer, ByVal BackgroundColor As Color, ByVal Color As Color, ByVal Type As CornerType)
        _radius = Radius
        _type = Type
        _color = Color
        _backgroundcolor = BackgroundColor
    End Sub

    ''' <summary>
    ''' Fills the area outside a quarter arc in one corner with the background colour, then draws
    ''' the arc in Color. A radius of zero does nothing.
    ''' </summary>
    Public Overrides Sub ExecuteExtension(ByRef g As Graphics, ByRef b As Bitmap)
        _width = b.Width
        _height = b.Height

        If _radius <> 0 Then
            ' The arc's bounding box is radius by radius, so the curve's actual radius is half of
            ' that. Halving rounds to even.
            Dim ar As Integer = _radius / 2

            Dim p1 As Point

            Dim p3 As New Point
            Dim p4 As New Point

            Dim arc As Integer
            Dim x As Integer
            Dim y As Integer
            ' GDI+ angles run clockwise from the X axis. The start angles 90, -180, -90 and 0
            ' select the bottom-left, top-left, top-right and bottom-right quarters.
            Select Case _type
                Case CornerType.LeftBottom
                    arc = 90
                    p1 = New Point(0, _height)
                    p3 = New Point(0, _height - ar + 1)
                    p4 = New Point(_radius / 2, _height + 1)

                    x = 0
                    y = _height - _radius - 1
                Case CornerType.LeftTop
                    arc = -180
                    p1 = New Point(0, 0)
                    p3 = New Point(0, _radius / 2)
                    p4 = New Point(_radius / 2, 0)

                    x = 0
                    y = 0

                Case CornerType.RightTop
                    arc = -90
                    p1 = New Point(_width, 0)
                    p3 = New Point(_width - ar, 0)
                    p4 = New Point(_width, ar)

                    ' The -1 makes the box end on the last column. For example, with width 100 and
                    ' radius 10 the box spans 89 to 99.
                    x = _width - _radius - 1
                    y = 0

                Case CornerType.RightBottom
                    arc = 0
                    p1 = New Point(_width, _height)
                    p3 = New Point(_width - ar - 1, _height - 1)
                    p4 = New Point(_width - 1, _height - ar - 1)
                    x = _width - _radius - 1
                    y = _height - _radius - 1
            End Select
            Dim path As New GraphicsPath()
            ' Path from the corner along one edge, around the arc, then back to the corner. Only
            ' the area inside this path is filled.
            path.AddLine(p1, p3)
            path.AddArc(x, y, _radius, _radius, arc, 90)
            path.AddLine(p4, p1)
            path.Flatten()
            g.SetClip(path)
            Using br As New SolidBrush(_backgroundcolor)
                g.FillRectangle(br, 0, 0, _width, _height)
            End Using
            g.ResetClip()
            path.Dispose()

            Using p As New Pen(_color)
                g.DrawArc(p, x, y, _radius, _radius, arc, 90)
            End Using

        End If

    End Sub

End Class
End Namespace
