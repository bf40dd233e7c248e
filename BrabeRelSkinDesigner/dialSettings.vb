' Lets the user create a theme through a name prompt and a save dialog, open one from a file, or
' pick one from a recent-themes list built on load. Each successful path builds a Designer from
' the file path and theme, records the pair in Toolbox's recent list, then sets DialogResult to OK
' and closes. Callers should read the Designer property only after an OK result.
Imports BrabeRel.SkinDesigner.Business

Public Class dialSettings

    Private Sub btnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

        Me.DialogResult = System.Windows.Forms.DialogResult.Abort
        Me.Close()
    End Sub

    Private Sub btnNewTheme_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNewTheme.Clicked
        ' The name prompt runs first, and the save dialog appears only if a name was accepted.
        ' Cancelling either one leaves _designer unchanged and keeps this dialog open.
        If dialThemeName.ShowDialog() = Windows.Forms.DialogResult.OK Then
            If (sfdSkin.ShowDialog() = Windows.Forms.DialogResult.OK) Then
                ThemeManager.CreateTheme(sfdSkin.FileName, dialThemeName.ThemeName)
                _designer = New Designer(sfdSkin.FileName, dialThemeName.ThemeName)
                Toolbox.AddRecentTheme(dialThemeName.ThemeName, sfdSkin.FileName)
                Me.DialogResult = Windows.Forms.DialogResult.OK
                Me.Close()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Stays Nothing until a theme is created or opened.
    ''' </summary>
    Dim _designer As Designer
    Public ReadOnly Property Designer As Designer
        Get
            Return _designer
        End Get

    End Property
    Private Sub btnOpen_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOpen.Clicked
        If ofdSkin.ShowDialog() = Windows.Forms.DialogResult.OK Then
            Dim theme = ThemeManager.LoadTheme(ofdSkin.FileName)
            _designer = New Designer(ofdSkin.FileName, theme)
            Toolbox.AddRecentTheme(theme, ofdSkin.FileName)
            Me.DialogResult = Windows.Forms.DialogResult.OK
            Me.Close()
        End If

    End Sub

    Private Sub dialSettings_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim btn As ucButton
        ' Each entry maps a theme name (the key) to a file path (the value). Reverse lists the
        ' entries in the opposite order from GetRecentThemes.
        For Each item As KeyValuePair(Of String, String) In Toolbox.GetRecentThemes().Reverse
            btn = New ucButton
            ' The path kept in Tag is how the click and delete handlers locate the file.
            btn.ButtonText = item.Key : btn.Tag = item.Value
            btn.Margin = New Padding(0)
            flpRecentItems.Controls.Add(btn)
            AddHandler btn.Clicked, AddressOf RecentTheme_Clicked
            AddHandler btn.Deleted, AddressOf RecentTheme_Deleted
        Next

    End Sub

    Sub RecentTheme_Clicked(ByVal Sender As Object, ByVal e As EventArgs)
        Dim location = CStr(DirectCast(Sender, ucButton).Tag)
        Dim theme = ThemeManager.LoadTheme(location)
        _designer = New Designer(location, theme)
        ' Opening a recent theme records it again in the recent list.
        Toolbox.AddRecentTheme(theme, location)
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Sub RecentTheme_Deleted(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Removal passes the same name and path pair that was stored when the button was built.
        Toolbox.RemoveRecentTheme((DirectCast(sender, ucButton).ButtonText), DirectCast(sender, ucButton).Tag)
        Me.flpRecentItems.Controls.Remove(sender)
    End Sub


End Class
