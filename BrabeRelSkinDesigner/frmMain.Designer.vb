<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMain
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMain))
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.scbrowserSidePanel = New System.Windows.Forms.SplitContainer()
        Me.UcImages1 = New BrabeRel.SkinDesigner.ucImages()
        Me.ofdImage = New System.Windows.Forms.OpenFileDialog()
        Me.ilBorders = New System.Windows.Forms.ImageList(Me.components)
        Me.fbdExport = New System.Windows.Forms.FolderBrowserDialog()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        CType(Me.scbrowserSidePanel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.scbrowserSidePanel.Panel2.SuspendLayout()
        Me.scbrowserSidePanel.SuspendLayout()
        Me.SuspendLayout()
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer1.FixedPanel = System.Windows.Forms.FixedPanel.Panel1
        Me.SplitContainer1.IsSplitterFixed = True
        Me.SplitContainer1.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer1.Name = "SplitContainer1"
        Me.SplitContainer1.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.scbrowserSidePanel)
        Me.SplitContainer1.Size = New System.Drawing.Size(1205, 633)
        Me.SplitContainer1.SplitterDistance = 148
        Me.SplitContainer1.SplitterWidth = 1
        Me.SplitContainer1.TabIndex = 1
        '
        'scbrowserSidePanel
        '
        Me.scbrowserSidePanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.scbrowserSidePanel.Location = New System.Drawing.Point(0, 0)
        Me.scbrowserSidePanel.Name = "scbrowserSidePanel"
        '
        'scbrowserSidePanel.Panel2
        '
        Me.scbrowserSidePanel.Panel2.Controls.Add(Me.UcImages1)
        Me.scbrowserSidePanel.Size = New System.Drawing.Size(1205, 484)
        Me.scbrowserSidePanel.SplitterDistance = 1020
        Me.scbrowserSidePanel.TabIndex = 0
        '
        'UcImages1
        '
        Me.UcImages1.BackColor = System.Drawing.Color.White
        Me.UcImages1.BackgroundImage = CType(resources.GetObject("UcImages1.BackgroundImage"), System.Drawing.Image)
        Me.UcImages1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.UcImages1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.UcImages1.Location = New System.Drawing.Point(0, 0)
        Me.UcImages1.Name = "UcImages1"
        Me.UcImages1.Size = New System.Drawing.Size(181, 484)
        Me.UcImages1.TabIndex = 0
        '
        'ofdImage
        '
        Me.ofdImage.Filter = ".gif files|*.gif|.jpg-files|*.jpg|.jpeg-files|*.jpeg|.png-files|*.png"
        '
        'ilBorders
        '
        Me.ilBorders.ImageStream = CType(resources.GetObject("ilBorders.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ilBorders.TransparentColor = System.Drawing.Color.Transparent
        Me.ilBorders.Images.SetKeyName(0, "bordersolid.png")
        Me.ilBorders.Images.SetKeyName(1, "borderdotted.png")
        Me.ilBorders.Images.SetKeyName(2, "borderdashed.png")
        Me.ilBorders.Images.SetKeyName(3, "borderdouble.png")
        Me.ilBorders.Images.SetKeyName(4, "bordergroove.png")
        '
        'frmMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1205, 633)
        Me.Controls.Add(Me.SplitContainer1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.Name = "frmMain"
        Me.Text = "BrabeRel Skin Designer Toolkit"
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.ResumeLayout(False)
        Me.scbrowserSidePanel.Panel2.ResumeLayout(False)
        CType(Me.scbrowserSidePanel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.scbrowserSidePanel.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents ofdImage As System.Windows.Forms.OpenFileDialog
    Friend WithEvents scbrowserSidePanel As System.Windows.Forms.SplitContainer
    Friend WithEvents UcImages1 As ucImages
    Friend WithEvents ilBorders As System.Windows.Forms.ImageList
    Friend WithEvents fbdExport As System.Windows.Forms.FolderBrowserDialog
End Class
