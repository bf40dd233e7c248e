''' <summary>
''' One image of the skin as a small zoomed icon; pb.ImageLocation holds the image's path. The
''' picture box loads it in the background through a memory copy, so the file is not held open and
''' can be replaced.
''' </summary>
Public Class ucIcon
    Inherits UserControl

    Public pb As New PictureBox

    Public Sub New(ByVal ImageName As String)
        Size = New Size(40, 40)
        pb.Dock = DockStyle.Fill
        pb.SizeMode = PictureBoxSizeMode.Zoom
        Controls.Add(pb)
        ' Mouse actions on the picture are reported as the icon's own, where ucImages listens.
        AddHandler pb.MouseDown, Sub(s, e) OnMouseDown(e)
        AddHandler pb.MouseEnter, Sub(s, e) OnMouseEnter(e)
        AddHandler pb.MouseLeave, Sub(s, e) OnMouseLeave(e)
        pb.ImageLocation = ImageName
    End Sub

    ''' <summary>
    ''' Reports a leave only once the pointer is off the icon: under Mono a change of BorderStyle
    ''' re-creates the window and raises MouseLeave while the pointer is still on it.
    ''' </summary>
    Protected Overrides Sub OnMouseLeave(ByVal e As EventArgs)
        If Parent IsNot Nothing AndAlso Bounds.Contains(Parent.PointToClient(MousePosition)) Then Exit Sub
        MyBase.OnMouseLeave(e)
    End Sub

    ''' <summary>
    ''' Loads the file again, after it was written anew.
    ''' </summary>
    Public Sub RefreshPicture()
        pb.ImageLocation = pb.ImageLocation
    End Sub

    ''' <summary>
    ''' Drops the picture; the path stays in pb.ImageLocation.
    ''' </summary>
    Public Sub Unload()
        If pb.Image IsNot Nothing Then pb.Image.Dispose()
        pb.Image = Nothing
    End Sub
End Class
