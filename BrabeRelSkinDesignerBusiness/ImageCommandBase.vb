' Undoable commands that write skin images into the temporary image folder. ImageCommandBase saves
' the current file's bytes before a subclass's ExecuteCommand runs. On Undo it writes those bytes
' back, or deletes the file when there were none. SaveBitmap encodes the protected bitmap
' according to the file extension and raises an imaging change event with the written path.
' DefaultIconCommand keeps its own backup instead of using this base.
Imports System.Drawing
Imports System.Drawing.Imaging
Imports System.IO
Imports ImageManipulation

Public MustInherit Class ImageCommandBase : Inherits CommandBase
    Protected g As Graphics
    Protected b As Bitmap
    ''' <summary>
    ''' Holds the file's bytes from before the last Execute. It stays Nothing when no file existed,
    ''' which makes Undo delete the file.
    ''' </summary>
    Private previousbytes() As Byte
    Protected _imagename As String

    Protected MustOverride Sub ExecuteCommand()

    Public Sub New(ByVal ImageName As String)
        _imagename = ImageName
    End Sub

    Protected Sub SaveBitmap()
        Dim ext As String = IO.Path.GetExtension(_imagename)

        ' Extensions other than .gif, .jpg, .jpeg and .png (compared in lower case) are saved as
        ' GIF, so a .bmp name gets GIF data.
        Dim f As ImageFormat = ImageFormat.Gif
        Select Case ext.ToLower
            Case ".gif"
                f = ImageFormat.Gif
            Case ".jpg"
                f = ImageFormat.Jpeg
            Case ".jpeg"
                f = ImageFormat.Jpeg
            Case ".png"
                f = ImageFormat.Png
        End Select

        ' Only PNG is saved straight from the bitmap. Every other format goes through the
        ' quantizer first.
        If f IsNot ImageFormat.Png Then
            Using bmp As Bitmap = b
                'using Octree to reduce number of colours
                Dim q As New OctreeQuantizer(255, 8)
                Using tempimg As Bitmap = q.Quantize(b)
                    ' A failed save is handed on, and the change event below is not raised.
                    tempimg.Save(Toolbox.TempPath + My.Settings.ImagePath + _imagename, f)
                End Using
            End Using
        Else
            b.Save(Toolbox.TempPath + My.Settings.ImagePath + _imagename, f)
        End If
        onImagingChanged(Me, New ImagingChangedEventArgs(Toolbox.TempPath + My.Settings.ImagePath + _imagename))
    End Sub
    Friend Function ExistsImage() As Boolean
        Return IO.File.Exists(Toolbox.TempPath + My.Settings.ImagePath + _imagename)
    End Function
    ''' <summary>
    ''' Undo uses this to put back saved bytes. The file name comes in as a parameter, not from
    ''' _imagename.
    ''' </summary>
    Friend Sub SaveBytes(ByVal Bytes() As Byte, ByVal ImageName As String)
        'first save the file
        File.WriteAllBytes(Toolbox.TempPath + My.Settings.ImagePath + ImageName, Bytes)
        'Then tell skindesigner to reload the image
        onImagingChanged(Me, New ImagingChangedEventArgs(Toolbox.TempPath + My.Settings.ImagePath + ImageName))
    End Sub
    ''' <summary>
    ''' The old bytes are read before ExecuteCommand overwrites the file, so Undo can restore them.
    ''' Redo reads them again.
    ''' </summary>
    Friend Overrides Sub Execute()
        'save for undoing
        If ExistsImage() Then
            previousbytes = IO.File.ReadAllBytes(Toolbox.TempPath + My.Settings.ImagePath + "\" + _imagename)
        End If
        ExecuteCommand()
    End Sub
    ''' <summary>
    ''' An empty backup is treated like no backup, so the file is deleted.
    ''' </summary>
    Friend Overrides Sub Undo()
        'save back previous file
        If previousbytes IsNot Nothing AndAlso previousbytes.Length <> 0 Then
            SaveBytes(previousbytes, _imagename)
        Else
            File.Delete(Toolbox.TempPath + My.Settings.ImagePath + "\" + _imagename)
        End If
    End Sub

End Class

''' <summary>
''' Overwrites an icon with a template copy. It reads the old bytes without checking first, so the
''' icon must already exist or Execute throws before copying.
''' </summary>
Public Class DefaultIconCommand
    Inherits CommandBase
    Private _iconpath As String
    Private previousfile() As Byte
    Public Sub New(ByVal IconPath As String)
        _iconpath = IconPath
    End Sub
    Friend Overrides Sub Execute()
        previousfile = File.ReadAllBytes(_iconpath)
        ' Builds the source path from the icon path: the temp root is removed, backslashes become
        ' slashes, TemporaryFiles/ becomes the template folder, and /Theme/ becomes /Default/
        ' ignoring case. The copy overwrites the icon.
        IO.File.Copy(Replace(_iconpath.Replace(Toolbox.TempPath, "").Replace("\", "/").Replace("TemporaryFiles/", "ThemeTemplates/1.0.2/"), "/Theme/", "/Default/", Compare:=CompareMethod.Text), _iconpath, True)
        onImagingChanged(Me, New ImagingChangedEventArgs(""))
    End Sub
    Friend Overrides Sub Undo()
        File.WriteAllBytes(_iconpath, previousfile)
        onImagingChanged(Me, New ImagingChangedEventArgs(_iconpath))
    End Sub
End Class

Public Class DefaultImageCommand
    Inherits ImageCommandBase
    Public Sub New(ByVal ImageName As String)
        MyBase.New(ImageName)
    End Sub
    ''' <summary>
    ''' Needs a file of the same name under DefaultImagePath, or the copy throws. Any current image
    ''' is replaced.
    ''' </summary>
    Protected Overrides Sub ExecuteCommand()
        'Copy default image
        IO.File.Copy(Toolbox.TempPath + My.Settings.DefaultImagePath + _imagename, Toolbox.TempPath + My.Settings.ImagePath + _imagename, True)
    End Sub
End Class
