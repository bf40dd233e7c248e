' Maps a glow mode and a colour to the image operation that paints that glow.
Imports System.Drawing

Public Class GlowFactory

    Public Shared Function GetGlowOperation(ByVal Color As Color, ByVal GlowMode As GlowMode) As ImageOperationBase
        Select Case GlowMode
            Case GlowMode.Darken
                Return New DarkenGradientOperation(Color)
            Case GlowMode.Lighten
                Return New LightenGradientOperation(Color)
            Case GlowMode.VeryDark
                Return New VeryDarkGradientOperation(Color)
            Case GlowMode.VeryLight
                Return New VeryLightGradientOperation(Color)
            Case GlowMode.Solid
                ' Solid passes the same colour as both gradient ends.
                Return New GradientOperation(Color, Color)
            Case GlowMode.TopGlow
                Return New TopGlowOperation(Color)
            Case GlowMode.Contrast
                Return New ContrastGlowOperation(Color)
            Case Else
                ' Any other mode value gets a gradient from the colour to
                ' RGBHSL.ModifyBrightness(Color, 1.3).
                Return New GradientOperation(Color, RGBHSL.ModifyBrightness(Color, 1.3))
        End Select
    End Function

End Class
