Imports System.Drawing

''' <summary>
''' Colour changes made in the HSL model, so that hue and saturation stay as they are.
''' </summary>
Public Class RGBHSL

    ''' <summary>
    ''' The colour with its HSL brightness multiplied by Factor, kept within 0 to 1. Alpha is kept.
    ''' </summary>
    Public Shared Function ModifyBrightness(ByVal Color As Color, ByVal Factor As Double) As Color
        Dim l As Double = Math.Min(1, Math.Max(0, Color.GetBrightness() * Factor))
        Dim s As Double = Color.GetSaturation()
        Dim h As Double = Color.GetHue() / 360
        Dim q As Double = If(l < 0.5, l * (1 + s), l + s - l * s)
        Dim p As Double = 2 * l - q
        Return Color.FromArgb(Color.A, Channel(p, q, h + 1 / 3), Channel(p, q, h), Channel(p, q, h - 1 / 3))
    End Function

    Private Shared Function Channel(ByVal p As Double, ByVal q As Double, ByVal t As Double) As Integer
        If t < 0 Then t += 1
        If t > 1 Then t -= 1
        Dim v As Double = p
        If t < 1 / 6 Then
            v = p + (q - p) * 6 * t
        ElseIf t < 1 / 2 Then
            v = q
        ElseIf t < 2 / 3 Then
            v = p + (q - p) * (2 / 3 - t) * 6
        End If
        Return CInt(Math.Round(v * 255))
    End Function

End Class
