Imports System.Drawing

''' <summary>
''' A vertical gradient from Color1 at the top to Color2 over Height pixels.
''' </summary>
Public Class GradientDefinition
    Public Sub New(ByVal Color1 As Color, ByVal Color2 As Color, ByVal Height As Integer)
        Me.Color1 = Color1
        Me.Color2 = Color2
        Me.Height = Height
    End Sub

    Public Property Color1() As Color
    Public Property Color2() As Color
    Public Property Height() As Integer
End Class
