''' <summary>
''' Holds a separate radius for each of the four corners of a box, all set together by the
''' constructor.
''' </summary>
Public Class CornerRadius
    Public Property LeftTop() As Integer
    Public Property RightTop() As Integer
    Public Property LeftBottom() As Integer
    Public Property RightBottom() As Integer

    Public Sub New(ByVal LeftTop As Integer, ByVal RightTop As Integer, ByVal LeftBottom As Integer, ByVal RightBottom As Integer)
        Me.LeftBottom = LeftBottom
        Me.LeftTop = LeftTop
        Me.RightBottom = RightBottom
        Me.RightTop = RightTop
    End Sub
End Class
