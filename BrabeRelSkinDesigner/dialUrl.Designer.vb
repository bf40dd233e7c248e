<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class dialUrl
    Inherits System.Windows.Forms.Form

    'Form reemplaza a Dispose para limpiar la lista de componentes.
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

    'Requerido por el Diseñador de Windows Forms
    Private components As System.ComponentModel.IContainer

    'NOTA: el Diseñador de Windows Forms necesita el siguiente procedimiento
    'Se puede modificar usando el Diseñador de Windows Forms.  
    'No lo modifique con el editor de código.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.btnOk = New System.Windows.Forms.Button()
        Me.cbUrls = New System.Windows.Forms.ComboBox()
        Me.chkDefault = New System.Windows.Forms.CheckBox()
        Me.SuspendLayout()
        '
        'btnOk
        '
        Me.btnOk.Location = New System.Drawing.Point(395, 10)
        Me.btnOk.Name = "btnOk"
        Me.btnOk.Size = New System.Drawing.Size(60, 20)
        Me.btnOk.TabIndex = 1
        Me.btnOk.Text = "OK"
        Me.btnOk.UseVisualStyleBackColor = True
        '
        'cbUrls
        '
        Me.cbUrls.FormattingEnabled = True
        Me.cbUrls.Location = New System.Drawing.Point(12, 11)
        Me.cbUrls.Name = "cbUrls"
        Me.cbUrls.Size = New System.Drawing.Size(304, 21)
        Me.cbUrls.TabIndex = 2
        '
        'chkDefault
        '
        Me.chkDefault.AutoSize = True
        Me.chkDefault.BackColor = System.Drawing.Color.Transparent
        Me.chkDefault.Location = New System.Drawing.Point(322, 13)
        Me.chkDefault.Name = "chkDefault"
        Me.chkDefault.Size = New System.Drawing.Size(67, 17)
        Me.chkDefault.TabIndex = 4
        Me.chkDefault.Text = "Save Url"
        Me.chkDefault.UseVisualStyleBackColor = False
        '
        'dialUrl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackgroundImage = My.Resources.Resources.wspBack
        Me.ClientSize = New System.Drawing.Size(465, 49)
        Me.ControlBox = False
        Me.Controls.Add(Me.chkDefault)
        Me.Controls.Add(Me.cbUrls)
        Me.Controls.Add(Me.btnOk)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Name = "dialUrl"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Please enter a URL to a BrabeRel Portal"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btnOk As System.Windows.Forms.Button
    Friend WithEvents cbUrls As System.Windows.Forms.ComboBox
    Friend WithEvents chkDefault As System.Windows.Forms.CheckBox

End Class
