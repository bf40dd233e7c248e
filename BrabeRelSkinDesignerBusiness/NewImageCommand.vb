Imports System.Drawing

Public MustInherit Class NewImageCommand : Inherits ImageCommandBase

    Protected _width As Integer
    Protected _height As Integer
    Public MustOverride Sub ManipulateBitmap()

    Public Sub New(ByVal ImageName As String, ByVal Width As Integer, ByVal Height As Integer)
        MyBase.New(ImageName)
        _width = Width
        _height = Height
    End Sub

    ''' <summary>
    ''' Creates a fresh 32-bit ARGB bitmap, lets the subclass draw on it, and saves it. Any
    ''' exception is handed on to the caller, so nothing is saved and no event is raised.
    ''' </summary>
    Protected NotOverridable Overrides Sub ExecuteCommand()
        Try
            ' Bitmap does not accept a zero height, so at least one row is kept.
            If _height = 0 Then
                _height = 1
            End If
            b = New Bitmap(_width, _height, System.Drawing.Imaging.PixelFormat.Format32bppArgb)
            g = Graphics.FromImage(b)
            ManipulateBitmap()
            SaveBitmap()
        Finally
            ' Both objects are disposed even when drawing or saving fails.
            If g IsNot Nothing Then
                g.Dispose()
            End If
            If b IsNot Nothing Then
                b.Dispose()
            End If
        End Try
    End Sub
End Class
