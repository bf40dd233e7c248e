<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class dialSettings
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(dialSettings))
        Me.fbdSaveFolder = New System.Windows.Forms.FolderBrowserDialog()
        Me.sfdSkin = New System.Windows.Forms.SaveFileDialog()
        Me.ofdSkin = New System.Windows.Forms.OpenFileDialog()
        Me.flpNewLoad = New System.Windows.Forms.FlowLayoutPanel()
        Me.btnNewTheme = New BrabeRel.SkinDesigner.ucButton()
        Me.btnOpen = New BrabeRel.SkinDesigner.ucButton()
        Me.flpRecentItems = New System.Windows.Forms.FlowLayoutPanel()
        Me.flpNewLoad.SuspendLayout()
        Me.SuspendLayout()
        '
        'sfdSkin
        '
        Me.sfdSkin.Filter = "Designer Files|*.wsd"
        '
        'ofdSkin
        '
        Me.ofdSkin.Filter = "Designer Files|*.wsd"
        '
        'flpNewLoad
        '
        Me.flpNewLoad.BackColor = System.Drawing.Color.Transparent
        Me.flpNewLoad.Controls.Add(Me.btnNewTheme)
        Me.flpNewLoad.Controls.Add(Me.btnOpen)
        Me.flpNewLoad.Location = New System.Drawing.Point(39, 92)
        Me.flpNewLoad.Name = "flpNewLoad"
        Me.flpNewLoad.Size = New System.Drawing.Size(258, 66)
        Me.flpNewLoad.TabIndex = 3
        '
        'btnNewTheme
        '
        Me.btnNewTheme.BackColor = System.Drawing.Color.Transparent
        Me.btnNewTheme.ButtonText = "New ..."
        Me.btnNewTheme.Dock = System.Windows.Forms.DockStyle.Top
        Me.btnNewTheme.EnableDelete = False
        Me.btnNewTheme.Image = My.Resources.Resources.edit
        Me.btnNewTheme.Location = New System.Drawing.Point(0, 0)
        Me.btnNewTheme.Margin = New System.Windows.Forms.Padding(0)
        Me.btnNewTheme.Name = "btnNewTheme"
        Me.btnNewTheme.Size = New System.Drawing.Size(244, 24)
        Me.btnNewTheme.TabIndex = 1
        '
        'btnOpen
        '
        Me.btnOpen.BackColor = System.Drawing.Color.Transparent
        Me.btnOpen.ButtonText = "Open ..."
        Me.btnOpen.EnableDelete = False
        Me.btnOpen.Image = My.Resources.Resources.folder
        Me.btnOpen.Location = New System.Drawing.Point(0, 24)
        Me.btnOpen.Margin = New System.Windows.Forms.Padding(0)
        Me.btnOpen.Name = "btnOpen"
        Me.btnOpen.Size = New System.Drawing.Size(244, 24)
        Me.btnOpen.TabIndex = 0
        '
        'flpRecentItems
        '
        Me.flpRecentItems.BackColor = System.Drawing.Color.Transparent
        Me.flpRecentItems.Location = New System.Drawing.Point(313, 92)
        Me.flpRecentItems.Margin = New System.Windows.Forms.Padding(0)
        Me.flpRecentItems.Name = "flpRecentItems"
        Me.flpRecentItems.Size = New System.Drawing.Size(258, 296)
        Me.flpRecentItems.TabIndex = 4
        '
        'dialSettings
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackgroundImage = My.Resources.Resources.wspSettings
        Me.ClientSize = New System.Drawing.Size(600, 400)
        Me.Controls.Add(Me.flpNewLoad)
        Me.Controls.Add(Me.flpRecentItems)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "dialSettings"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Settings"
        Me.flpNewLoad.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents fbdSaveFolder As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents sfdSkin As System.Windows.Forms.SaveFileDialog
    Friend WithEvents ofdSkin As System.Windows.Forms.OpenFileDialog
    Friend WithEvents flpNewLoad As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents RecentItem1 As BrabeRel.SkinDesigner.ucButton
    Friend WithEvents RecentItem2 As BrabeRel.SkinDesigner.ucButton
    Friend WithEvents btnOpen As BrabeRel.SkinDesigner.ucButton
    Friend WithEvents btnNewTheme As BrabeRel.SkinDesigner.ucButton
    Friend WithEvents flpRecentItems As System.Windows.Forms.FlowLayoutPanel
End Class
