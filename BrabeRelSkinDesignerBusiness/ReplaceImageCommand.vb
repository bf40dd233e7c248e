' Replaces an image file with a copy of another file. It keeps the old bytes for Undo and raises
' an imaging change event with the target path after each change.
Imports System.IO

Public Class ReplaceImageCommand : Inherits CommandBase
    Private _imagepath As String
    Private _copypath As String
    Private previousfile() As Byte
    Public Sub New(ByVal ImagePath As String, ByVal CopyPath As String)
        _imagepath = ImagePath
        _copypath = CopyPath
    End Sub
    Friend Overrides Sub Execute()
        ' With no existing target, the backup stays Nothing, so Undo deletes the copied file.
        If File.Exists(_imagepath) Then
            previousfile = File.ReadAllBytes(_imagepath)
        End If
        File.Copy(_copypath, _imagepath, True)
        onImagingChanged(Me, New ImagingChangedEventArgs(_imagepath))
    End Sub
    Friend Overrides Sub Undo()
        If previousfile IsNot Nothing Then
            File.WriteAllBytes(_imagepath, previousfile)
        Else
            File.Delete(_imagepath)
        End If
        onImagingChanged(Me, New ImagingChangedEventArgs(_imagepath))
    End Sub
End Class
