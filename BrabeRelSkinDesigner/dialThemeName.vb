''' <summary>
''' Prompts for a theme name and enables OK only while the text box is non-empty. After an OK
''' result, callers read the entered text from ThemeName.
''' </summary>
Public Class dialThemeName

    Private Sub txtName_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtName.TextChanged
        Me.btnOk.Enabled = Me.txtName.Text.Length > 0
    End Sub

    Private Sub btnOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOk.Click
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Public ReadOnly Property ThemeName As String
        Get
            Return txtName.Text
        End Get

    End Property
End Class
