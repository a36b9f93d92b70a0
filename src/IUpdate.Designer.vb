<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class IUpdate
    Inherits System.Windows.Forms.Form

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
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

    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.lblVersion = New System.Windows.Forms.Label()
        Me.lblVersionValue = New System.Windows.Forms.Label()
        Me.lblServerVersion = New System.Windows.Forms.Label()
        Me.lblServerVersionValue = New System.Windows.Forms.Label()
        Me.lblPath = New System.Windows.Forms.Label()
        Me.btUpdate = New Janus.Windows.EditControls.UIButton()
        Me.btCancel = New Janus.Windows.EditControls.UIButton()
        Me.SuspendLayout()
        '
        'lblVersion
        '
        Me.lblVersion.Location = New System.Drawing.Point(12, 16)
        Me.lblVersion.Text = "Installed version:"
        Me.lblVersion.Name = "lblVersion"
        Me.lblVersion.AutoSize = True
        '
        'lblVersionValue
        '
        Me.lblVersionValue.Location = New System.Drawing.Point(150, 16)
        Me.lblVersionValue.Text = "-"
        Me.lblVersionValue.Name = "lblVersionValue"
        Me.lblVersionValue.AutoSize = True
        '
        'lblServerVersion
        '
        Me.lblServerVersion.Location = New System.Drawing.Point(12, 40)
        Me.lblServerVersion.Text = "Version on server:"
        Me.lblServerVersion.Name = "lblServerVersion"
        Me.lblServerVersion.AutoSize = True
        '
        'lblServerVersionValue
        '
        Me.lblServerVersionValue.Location = New System.Drawing.Point(150, 40)
        Me.lblServerVersionValue.Text = "-"
        Me.lblServerVersionValue.Name = "lblServerVersionValue"
        Me.lblServerVersionValue.AutoSize = True
        '
        'lblPath
        '
        Me.lblPath.Location = New System.Drawing.Point(12, 64)
        Me.lblPath.MaximumSize = New System.Drawing.Size(440, 0)
        Me.lblPath.Text = "-"
        Me.lblPath.Name = "lblPath"
        Me.lblPath.AutoSize = True
        '
        'btUpdate
        '
        Me.btUpdate.Location = New System.Drawing.Point(272, 100)
        Me.btUpdate.Size = New System.Drawing.Size(84, 23)
        Me.btUpdate.Text = "Update"
        Me.btUpdate.Name = "btUpdate"
        Me.btUpdate.TabIndex = 0
        '
        'btCancel
        '
        Me.btCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btCancel.Location = New System.Drawing.Point(360, 100)
        Me.btCancel.Size = New System.Drawing.Size(84, 23)
        Me.btCancel.Text = "Cancel"
        Me.btCancel.Name = "btCancel"
        Me.btCancel.TabIndex = 1
        '
        'IUpdate
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.ClientSize = New System.Drawing.Size(456, 134)
        Me.CancelButton = Me.btCancel
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Text = "Update"
        Me.Controls.Add(Me.lblVersion)
        Me.Controls.Add(Me.lblVersionValue)
        Me.Controls.Add(Me.lblServerVersion)
        Me.Controls.Add(Me.lblServerVersionValue)
        Me.Controls.Add(Me.lblPath)
        Me.Controls.Add(Me.btUpdate)
        Me.Controls.Add(Me.btCancel)
        Me.Name = "IUpdate"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents lblVersion As System.Windows.Forms.Label
    Friend WithEvents lblVersionValue As System.Windows.Forms.Label
    Friend WithEvents lblServerVersion As System.Windows.Forms.Label
    Friend WithEvents lblServerVersionValue As System.Windows.Forms.Label
    Friend WithEvents lblPath As System.Windows.Forms.Label
    Friend WithEvents btUpdate As Janus.Windows.EditControls.UIButton
    Friend WithEvents btCancel As Janus.Windows.EditControls.UIButton
End Class
