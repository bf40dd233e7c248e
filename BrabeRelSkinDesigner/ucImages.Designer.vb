<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ucImages
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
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
        Me.scTop = New System.Windows.Forms.SplitContainer()
        Me.btnDefault = New System.Windows.Forms.Button()
        Me.btnReplace = New System.Windows.Forms.Button()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.tlpPreview = New System.Windows.Forms.TableLayoutPanel()
        Me.pbFilePreview = New System.Windows.Forms.PictureBox()
        Me.lblFileName = New System.Windows.Forms.Label()
        Me.lblFileType = New System.Windows.Forms.Label()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.lblDimensionsValue = New System.Windows.Forms.Label()
        Me.lblDimensions = New System.Windows.Forms.Label()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.lblFileSizeValue = New System.Windows.Forms.Label()
        Me.lblFileSize = New System.Windows.Forms.Label()
        Me.flpImages = New System.Windows.Forms.FlowLayoutPanel()
        Me.ofdIcon = New System.Windows.Forms.OpenFileDialog()
        CType(Me.scTop, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.scTop.Panel1.SuspendLayout()
        Me.scTop.Panel2.SuspendLayout()
        Me.scTop.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.tlpPreview.SuspendLayout()
        CType(Me.pbFilePreview, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel2.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.SuspendLayout()
        '
        'scTop
        '
        Me.scTop.Dock = System.Windows.Forms.DockStyle.Fill
        Me.scTop.FixedPanel = System.Windows.Forms.FixedPanel.Panel1
        Me.scTop.IsSplitterFixed = True
        Me.scTop.Location = New System.Drawing.Point(0, 0)
        Me.scTop.Name = "scTop"
        Me.scTop.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'scTop.Panel1
        '
        Me.scTop.Panel1.BackColor = System.Drawing.Color.Transparent
        Me.scTop.Panel1.Controls.Add(Me.btnDefault)
        Me.scTop.Panel1.Controls.Add(Me.btnReplace)
        Me.scTop.Panel1.ForeColor = System.Drawing.SystemColors.ControlDarkDark
        '
        'scTop.Panel2
        '
        Me.scTop.Panel2.BackColor = System.Drawing.Color.Transparent
        Me.scTop.Panel2.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.scTop.Panel2.Controls.Add(Me.Panel1)
        Me.scTop.Panel2.Controls.Add(Me.flpImages)
        Me.scTop.Size = New System.Drawing.Size(299, 772)
        Me.scTop.SplitterDistance = 60
        Me.scTop.TabIndex = 1
        '
        'btnDefault
        '
        Me.btnDefault.BackgroundImage = Global.BrabeRel.SkinDesigner.My.Resources.Resources.defaultimg
        Me.btnDefault.FlatAppearance.BorderSize = 0
        Me.btnDefault.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnDefault.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnDefault.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.btnDefault.Location = New System.Drawing.Point(54, 3)
        Me.btnDefault.Margin = New System.Windows.Forms.Padding(0)
        Me.btnDefault.Name = "btnDefault"
        Me.btnDefault.Size = New System.Drawing.Size(48, 48)
        Me.btnDefault.TabIndex = 6
        Me.btnDefault.Text = "Default"
        Me.btnDefault.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnDefault.UseVisualStyleBackColor = True
        '
        'btnReplace
        '
        Me.btnReplace.BackgroundImage = Global.BrabeRel.SkinDesigner.My.Resources.Resources.replace
        Me.btnReplace.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.btnReplace.FlatAppearance.BorderSize = 0
        Me.btnReplace.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnReplace.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnReplace.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnReplace.Location = New System.Drawing.Point(3, 3)
        Me.btnReplace.Name = "btnReplace"
        Me.btnReplace.Size = New System.Drawing.Size(48, 48)
        Me.btnReplace.TabIndex = 5
        Me.btnReplace.Text = "Replace"
        Me.btnReplace.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnReplace.UseVisualStyleBackColor = True
        '
        'Panel1
        '
        Me.Panel1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel1.BackColor = System.Drawing.Color.Transparent
        Me.Panel1.Controls.Add(Me.tlpPreview)
        Me.Panel1.ForeColor = System.Drawing.SystemColors.AppWorkspace
        Me.Panel1.Location = New System.Drawing.Point(3, 634)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(293, 71)
        Me.Panel1.TabIndex = 0
        '
        'tlpPreview
        '
        Me.tlpPreview.BackColor = System.Drawing.Color.Transparent
        Me.tlpPreview.ColumnCount = 3
        Me.tlpPreview.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 64.0!))
        Me.tlpPreview.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 100.0!))
        Me.tlpPreview.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.tlpPreview.Controls.Add(Me.pbFilePreview, 0, 0)
        Me.tlpPreview.Controls.Add(Me.lblFileName, 1, 0)
        Me.tlpPreview.Controls.Add(Me.lblFileType, 1, 1)
        Me.tlpPreview.Controls.Add(Me.Panel2, 2, 0)
        Me.tlpPreview.Controls.Add(Me.Panel3, 2, 1)
        Me.tlpPreview.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tlpPreview.Location = New System.Drawing.Point(0, 0)
        Me.tlpPreview.Margin = New System.Windows.Forms.Padding(0)
        Me.tlpPreview.Name = "tlpPreview"
        Me.tlpPreview.RowCount = 2
        Me.tlpPreview.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
        Me.tlpPreview.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
        Me.tlpPreview.Size = New System.Drawing.Size(293, 71)
        Me.tlpPreview.TabIndex = 0
        Me.tlpPreview.Visible = False
        '
        'pbFilePreview
        '
        Me.pbFilePreview.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pbFilePreview.Location = New System.Drawing.Point(0, 0)
        Me.pbFilePreview.Margin = New System.Windows.Forms.Padding(0)
        Me.pbFilePreview.Name = "pbFilePreview"
        Me.tlpPreview.SetRowSpan(Me.pbFilePreview, 2)
        Me.pbFilePreview.Size = New System.Drawing.Size(64, 71)
        Me.pbFilePreview.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.pbFilePreview.TabIndex = 0
        Me.pbFilePreview.TabStop = False
        '
        'lblFileName
        '
        Me.lblFileName.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblFileName.AutoSize = True
        Me.lblFileName.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFileName.ForeColor = System.Drawing.Color.FromArgb(CType(CType(90, Byte), Integer), CType(CType(103, Byte), Integer), CType(CType(121, Byte), Integer))
        Me.lblFileName.Location = New System.Drawing.Point(67, 0)
        Me.lblFileName.Name = "lblFileName"
        Me.lblFileName.Size = New System.Drawing.Size(45, 30)
        Me.lblFileName.TabIndex = 1
        Me.lblFileName.Text = "Label2"
        Me.lblFileName.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblFileType
        '
        Me.lblFileType.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblFileType.AutoSize = True
        Me.lblFileType.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFileType.ForeColor = System.Drawing.Color.FromArgb(CType(CType(30, Byte), Integer), CType(CType(57, Byte), Integer), CType(CType(91, Byte), Integer))
        Me.lblFileType.Location = New System.Drawing.Point(67, 30)
        Me.lblFileType.Name = "lblFileType"
        Me.lblFileType.Size = New System.Drawing.Size(45, 41)
        Me.lblFileType.TabIndex = 2
        Me.lblFileType.Text = "Label3"
        Me.lblFileType.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.lblDimensionsValue)
        Me.Panel2.Controls.Add(Me.lblDimensions)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel2.Location = New System.Drawing.Point(167, 3)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(200, 24)
        Me.Panel2.TabIndex = 3
        '
        'lblDimensionsValue
        '
        Me.lblDimensionsValue.AutoSize = True
        Me.lblDimensionsValue.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDimensionsValue.ForeColor = System.Drawing.Color.FromArgb(CType(CType(30, Byte), Integer), CType(CType(57, Byte), Integer), CType(CType(91, Byte), Integer))
        Me.lblDimensionsValue.Location = New System.Drawing.Point(72, 8)
        Me.lblDimensionsValue.Name = "lblDimensionsValue"
        Me.lblDimensionsValue.Size = New System.Drawing.Size(49, 16)
        Me.lblDimensionsValue.TabIndex = 1
        Me.lblDimensionsValue.Text = "Label1"
        '
        'lblDimensions
        '
        Me.lblDimensions.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblDimensions.AutoSize = True
        Me.lblDimensions.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDimensions.ForeColor = System.Drawing.Color.FromArgb(CType(CType(90, Byte), Integer), CType(CType(103, Byte), Integer), CType(CType(121, Byte), Integer))
        Me.lblDimensions.Location = New System.Drawing.Point(-3, 8)
        Me.lblDimensions.Name = "lblDimensions"
        Me.lblDimensions.Size = New System.Drawing.Size(76, 15)
        Me.lblDimensions.TabIndex = 0
        Me.lblDimensions.Text = "Dimensions:"
        Me.lblDimensions.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Panel3
        '
        Me.Panel3.Controls.Add(Me.lblFileSizeValue)
        Me.Panel3.Controls.Add(Me.lblFileSize)
        Me.Panel3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel3.Location = New System.Drawing.Point(167, 33)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(200, 35)
        Me.Panel3.TabIndex = 4
        '
        'lblFileSizeValue
        '
        Me.lblFileSizeValue.AutoSize = True
        Me.lblFileSizeValue.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFileSizeValue.ForeColor = System.Drawing.Color.FromArgb(CType(CType(30, Byte), Integer), CType(CType(57, Byte), Integer), CType(CType(91, Byte), Integer))
        Me.lblFileSizeValue.Location = New System.Drawing.Point(30, 9)
        Me.lblFileSizeValue.Name = "lblFileSizeValue"
        Me.lblFileSizeValue.Size = New System.Drawing.Size(49, 16)
        Me.lblFileSizeValue.TabIndex = 1
        Me.lblFileSizeValue.Text = "Label2"
        '
        'lblFileSize
        '
        Me.lblFileSize.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblFileSize.AutoSize = True
        Me.lblFileSize.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFileSize.ForeColor = System.Drawing.Color.FromArgb(CType(CType(90, Byte), Integer), CType(CType(103, Byte), Integer), CType(CType(121, Byte), Integer))
        Me.lblFileSize.Location = New System.Drawing.Point(0, 9)
        Me.lblFileSize.Name = "lblFileSize"
        Me.lblFileSize.Size = New System.Drawing.Size(34, 15)
        Me.lblFileSize.TabIndex = 0
        Me.lblFileSize.Text = "Size:"
        Me.lblFileSize.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'flpImages
        '
        Me.flpImages.BackColor = System.Drawing.Color.Transparent
        Me.flpImages.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.flpImages.Dock = System.Windows.Forms.DockStyle.Top
        Me.flpImages.Location = New System.Drawing.Point(0, 0)
        Me.flpImages.Name = "flpImages"
        Me.flpImages.Size = New System.Drawing.Size(299, 628)
        Me.flpImages.TabIndex = 0
        '
        'ofdIcon
        '
        Me.ofdIcon.Filter = ".PNG Files|*.png"
        '
        'ucImages
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.BackgroundImage = Global.BrabeRel.SkinDesigner.My.Resources.Resources.imagemanagerback
        Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Controls.Add(Me.scTop)
        Me.Name = "ucImages"
        Me.Size = New System.Drawing.Size(299, 772)
        Me.scTop.Panel1.ResumeLayout(False)
        Me.scTop.Panel2.ResumeLayout(False)
        CType(Me.scTop, System.ComponentModel.ISupportInitialize).EndInit()
        Me.scTop.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.tlpPreview.ResumeLayout(False)
        Me.tlpPreview.PerformLayout()
        CType(Me.pbFilePreview, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        Me.Panel3.ResumeLayout(False)
        Me.Panel3.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents flpImages As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents scTop As System.Windows.Forms.SplitContainer
    Friend WithEvents btnDefault As System.Windows.Forms.Button
    Friend WithEvents btnReplace As System.Windows.Forms.Button
    Friend WithEvents ofdIcon As System.Windows.Forms.OpenFileDialog
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents tlpPreview As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents pbFilePreview As System.Windows.Forms.PictureBox
    Friend WithEvents lblFileName As System.Windows.Forms.Label
    Friend WithEvents lblFileType As System.Windows.Forms.Label
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents lblDimensionsValue As System.Windows.Forms.Label
    Friend WithEvents lblDimensions As System.Windows.Forms.Label
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents lblFileSizeValue As System.Windows.Forms.Label
    Friend WithEvents lblFileSize As System.Windows.Forms.Label

End Class
