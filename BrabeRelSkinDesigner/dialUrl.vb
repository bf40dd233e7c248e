' Dialog that lists recent sites in reversed order and closes with OK only when UrlChecker returns
' a non-empty version for the entered URL, after saving it as recent and optionally as preferred.
Imports System.Windows.Forms
Imports BrabeRel.SkinDesigner.Business


Public Class dialUrl

    Private Sub btnOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOk.Click
        ' An empty version means rejection, and the dialog stays open for correction.
        If UrlChecker.GetVersion(cbUrls.Text) <> "" Then
            If chkDefault.Checked Then
                Toolbox.PreferredUrl = cbUrls.Text
            End If
            Toolbox.AddRecentSite(cbUrls.Text)

            Me.DialogResult = System.Windows.Forms.DialogResult.OK
            Me.Close()
        Else
            MessageBox.Show("This URL does not lead to a valid BrabeRel installation, please enter a correct url", "Incorrect URL", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End If
    End Sub

    Private Sub dialUrl_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Reversing puts the last stored site first, which then gets preselected.
        cbUrls.Items.AddRange(Toolbox.GetRecentSites.Reverse.ToArray)
        If cbUrls.Items.Count > 0 Then cbUrls.SelectedIndex = 0
    End Sub

    Public ReadOnly Property Url() As String
        Get
            ' Returns the typed text, so it need not be a listed item.
            Return cbUrls.Text
        End Get
    End Property
End Class
