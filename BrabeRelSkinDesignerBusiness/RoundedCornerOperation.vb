' Rounds one corner of the image. It builds a closed path from the image corner along one edge,
' around a quarter arc and back, then fills the inside of that path with the background colour
' through a clip. Last, it draws the same quarter arc in the outline colour. The arc's bounding
' square is Radius wide, so Radius acts as a diameter. A radius of 0 leaves the image unchanged.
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

    Public Overrides Sub ExecuteExtension(ByRef g As Graphics, ByRef b As Bitmap)
        ' Read from the bitmap on every call, since an earlier operation may have resized it.
        _width = b.Width
        _height = b.Height

        If _radius <> 0 Then
            ' Converted from a Double, so 10 gives 5, and 5 gives 2 because 2.5 rounds to even.
            Dim arcRadius As Integer = _radius / 2

            Dim corner As Point

            Dim firstEdgePoint As New Point
            Dim secondEdgePoint As New Point

            Dim startAngle As Integer
            Dim x As Integer
            Dim y As Integer
            Select Case _type
                Case CornerType.LeftBottom
                    startAngle = 90
                    corner = New Point(0, _height)
                    firstEdgePoint = New Point(0, _height - arcRadius + 1)
                    secondEdgePoint = New Point(_radius / 2, _height + 1)

                    x = 0
                    y = _height - _radius - 1
                Case CornerType.LeftTop
                    ' For LeftTop with radius 10, the path runs from (0,0) to (0,5). The arc in
                    ' square (0,0,10,10) then turns clockwise from the left point to the top
                    ' point, and (5,0) leads back to (0,0), enclosing the area outside the curve.
                    startAngle = -180
                    corner = New Point(0, 0)
                    firstEdgePoint = New Point(0, _radius / 2)
                    secondEdgePoint = New Point(_radius / 2, 0)

                    x = 0
                    y = 0

                Case CornerType.RightTop
                    startAngle = -90
                    corner = New Point(_width, 0)
                    firstEdgePoint = New Point(_width - arcRadius, 0)
                    secondEdgePoint = New Point(_width, arcRadius)

                    ' Right-side squares start at Width - Radius - 1. A 100-wide image with radius
                    ' 10 gives x 89, so the square covers columns 89 to 99.
                    x = _width - _radius - 1
                    y = 0

                Case CornerType.RightBottom
                    startAngle = 0
                    corner = New Point(_width, _height)
                    firstEdgePoint = New Point(_width - arcRadius - 1, _height - 1)
                    secondEdgePoint = New Point(_width - 1, _height - arcRadius - 1)
                    x = _width - _radius - 1
                    y = _height - _radius - 1
            End Select
            Dim path As New GraphicsPath()
            path.AddLine(corner, firstEdgePoint)
            path.AddArc(x, y, _radius, _radius, startAngle, 90)
            path.AddLine(secondEdgePoint, corner)
            path.Flatten()
            g.SetClip(path)
            Using br As New SolidBrush(_backgroundcolor)
                g.FillRectangle(br, 0, 0, _width, _height)
            End Using
            ' Resetting the clip lets the arc, and any later operation, draw anywhere on the
            ' image.
            g.ResetClip()
            path.Dispose()

            Using p As New Pen(_color)
                g.DrawArc(p, x, y, _radius, _radius, startAngle, 90)
            End Using

        End If

    End Sub

End Class
End Namespace
