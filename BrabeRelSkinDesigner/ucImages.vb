' Shows a list of image paths as a panel of icons, lets the user pick one to see its file details,
' and replaces or resets it through commands. UpdateImages rebuilds the icons, tags each with its
' decoded path and wires it to the shared mouse handlers. A mouse-down sets _selecteditem, which
' the preview and both buttons then read, so the buttons stay disabled until something is picked.
' After a command runs, the picked icon reloads its picture and the preview is rebuilt from the
' file.
Imports System.IO
Imports System.Web
Imports BrabeRel.SkinDesigner.Business

Public Class ucImages
    ''' <summary>
    ''' Set only by a mouse-down on an icon; the preview and both button handlers read it.
    ''' </summary>
    Dim _selecteditem As ucIcon

    Public Sub New()
        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub

    Public Sub UpdateImages(ByVal Images As System.Collections.Generic.List(Of String))
        flpImages.SuspendLayout()
        ' The old icons let go of their pictures and windows.
        Unload()
        ' ToList takes a copy first, because disposing a control removes it from the Controls
        ' collection being walked.
        For Each ct As Control In flpImages.Controls.Cast(Of Control).ToList
            ct.Dispose()
        Next
        flpImages.Controls.Clear()
        Dim processed As List(Of String) = New List(Of String)

        For Each imagename As String In Images
            imagename = HttpUtility.UrlDecode(imagename)
            ' The check runs after decoding, so "a%20b.png" and "a b.png" give a single icon.
            If Not processed.Contains(imagename) Then 'duplicated image
                Dim uci As ucIcon = New ucIcon(imagename)
                uci.Tag = imagename
                AddHandler uci.MouseDown, AddressOf ucIcon_MouseDown
                AddHandler uci.MouseEnter, AddressOf ucIcon_MouseEnter
                AddHandler uci.MouseLeave, AddressOf ucIcon_MouseLeave
                flpImages.Controls.Add(uci)
                processed.Add(imagename)
            End If
        Next
        ' No icon is picked in the new set, so the buttons are disabled and the preview is hidden
        ' until a mouse-down.
        btnDefault.Enabled = False
        btnReplace.Enabled = False
        ClearPreview()
        flpImages.ResumeLayout()
    End Sub

    Private Sub ClearPreview()
        tlpPreview.Visible = False
    End Sub

#Region "Image Preview"
    'sets the preview information like dimensions, filename, filetype, size
    Private Sub SetPreview()

        Dim loc As String = _selecteditem.pb.ImageLocation
        pbFilePreview.ImageLocation = loc
        Dim filetype As String = System.IO.Path.GetExtension(loc)
        filetype = filetype.TrimStart("."c) 'remove the period
        lblFileType.Text = filetype.ToUpper + " File"
        lblFileName.Text = System.IO.Path.GetFileName(loc)
        ' The bitmap is read only for its size and disposed at once, which frees the file it was
        ' loaded from.
        Dim bp As Bitmap = New Bitmap(_selecteditem.pb.ImageLocation)
        lblDimensionsValue.Text = bp.Width & " x " & bp.Height
        bp.Dispose()
        Dim FileInf As System.IO.FileInfo
        FileInf = New System.IO.FileInfo(loc)
        ' Divides by 1000 and rounds with CInt, so 2500 bytes shows as "2KB" (2.5 rounds to the
        ' even 2).
        lblFileSizeValue.Text = CInt(FileInf.Length / 1000) & "KB"
        tlpPreview.Visible = True
    End Sub
#End Region

#Region "Icon Mouse Handlers"

    Private Sub ucIcon_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        Dim uci As UserControl = sender
        uci.BorderStyle = BorderStyle.FixedSingle
        _selecteditem = sender
        btnDefault.Enabled = True
        btnReplace.Enabled = True
        For Each ct As Control In flpImages.Controls
            ' Each child is cast to ucIcon, so the panel must hold only icons added by
            ' UpdateImages.
            Dim thisuci As ucIcon = ct
            If thisuci IsNot sender Then
                thisuci.BorderStyle = BorderStyle.None
            End If
        Next
        SetPreview()
    End Sub

    Public Sub ucIcon_MouseEnter(ByVal Sender As Object, ByVal e As System.EventArgs)
        Dim uci As UserControl = Sender
        uci.BorderStyle = BorderStyle.FixedSingle
    End Sub

    Public Sub ucIcon_MouseLeave(ByVal Sender As Object, ByVal e As System.EventArgs)
        ' The picked icon keeps its border when the pointer leaves; others lose the hover border.
        If Not Sender Is _selecteditem Then
            Dim uci As UserControl = Sender
            uci.BorderStyle = BorderStyle.None
        End If
    End Sub
#End Region

#Region "Image Manager"

    Public Sub Unload()
        For Each ct As Control In flpImages.Controls
            Dim uci As ucIcon = ct
            uci.Unload()
        Next
    End Sub

    Private Sub btnReplace_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnReplace.Click
        Dim ext As String = Path.GetExtension(_selecteditem.Tag)
        ' Limits the dialog to the picked file's extension, e.g. ".png" gives ".png-files|*.png".
        ofdIcon.Filter = ext + "-files|*" + ext

        If ofdIcon.ShowDialog = Windows.Forms.DialogResult.OK Then
            ' The command gets the icon's decoded path from its Tag; the icon then reloads and the
            ' preview re-reads the file.
            CommandManager.Instance.ExecuteCommand(New ReplaceImageCommand(_selecteditem.Tag, ofdIcon.FileName))
            _selecteditem.RefreshPicture()
            SetPreview()
        End If
    End Sub

    Private Sub btnDefault_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDefault.Click
        CommandManager.Instance.ExecuteCommand(New DefaultIconCommand(_selecteditem.Tag))
        _selecteditem.RefreshPicture()
        SetPreview()
    End Sub

    Private Sub btnDefault_MouseEnter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDefault.MouseEnter
        btnDefault.BackgroundImage = My.Resources.defaulthover
    End Sub

    Private Sub btnDefault_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDefault.MouseLeave
        btnDefault.BackgroundImage = My.Resources.defaultimg
    End Sub

    Private Sub btnReplace_MouseEnter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnReplace.MouseEnter
        btnReplace.BackgroundImage = My.Resources.replacehover
    End Sub

    Private Sub btnReplace_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnReplace.MouseLeave
        btnReplace.BackgroundImage = My.Resources.replace
    End Sub

#End Region

End Class
