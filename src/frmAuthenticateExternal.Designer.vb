<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmAuthenticateExternal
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
        Me.Label3 = New System.Windows.Forms.Label()
        Me.lblSD = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.tbMail = New Janus.Windows.GridEX.EditControls.EditBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.tbUser = New Janus.Windows.GridEX.EditControls.EditBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.tbPassword = New Janus.Windows.GridEX.EditControls.EditBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.tbDomain = New Janus.Windows.GridEX.EditControls.EditBox()
        Me.lblInputRequired = New System.Windows.Forms.Label()
        Me.btOk = New Janus.Windows.EditControls.UIButton()
        Me.btCancel = New Janus.Windows.EditControls.UIButton()
        Me.SuspendLayout()
        '
        'Label3
        '
        Me.Label3.Font = New System.Drawing.Font("Segoe UI", 15.75!)
        Me.Label3.Location = New System.Drawing.Point(12, 12)
        Me.Label3.Text = "Login at your mailbox!"
        Me.Label3.Name = "Label3"
        Me.Label3.AutoSize = True
        '
        'lblSD
        '
        Me.lblSD.Location = New System.Drawing.Point(14, 52)
        Me.lblSD.Text = "Please contact your responsible IT Service Desk."
        Me.lblSD.Name = "lblSD"
        Me.lblSD.AutoSize = True
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(14, 86)
        Me.Label1.Text = "E-Mail:"
        Me.Label1.Name = "Label1"
        Me.Label1.AutoSize = True
        '
        'tbMail
        '
        Me.tbMail.Location = New System.Drawing.Point(120, 82)
        Me.tbMail.Size = New System.Drawing.Size(252, 22)
        Me.tbMail.Name = "tbMail"
        Me.tbMail.TabIndex = 0
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(14, 114)
        Me.Label7.Text = "User:"
        Me.Label7.Name = "Label7"
        Me.Label7.AutoSize = True
        '
        'tbUser
        '
        Me.tbUser.Location = New System.Drawing.Point(120, 110)
        Me.tbUser.Size = New System.Drawing.Size(252, 22)
        Me.tbUser.Name = "tbUser"
        Me.tbUser.TabIndex = 1
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(14, 142)
        Me.Label6.Text = "Password:"
        Me.Label6.Name = "Label6"
        Me.Label6.AutoSize = True
        '
        'tbPassword
        '
        Me.tbPassword.Location = New System.Drawing.Point(120, 138)
        Me.tbPassword.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.tbPassword.Size = New System.Drawing.Size(252, 22)
        Me.tbPassword.Name = "tbPassword"
        Me.tbPassword.TabIndex = 2
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(14, 170)
        Me.Label5.Text = "Domain:"
        Me.Label5.Name = "Label5"
        Me.Label5.AutoSize = True
        '
        'tbDomain
        '
        Me.tbDomain.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.tbDomain.Location = New System.Drawing.Point(120, 166)
        Me.tbDomain.Size = New System.Drawing.Size(252, 22)
        Me.tbDomain.Name = "tbDomain"
        Me.tbDomain.TabIndex = 3
        '
        'lblInputRequired
        '
        Me.lblInputRequired.Location = New System.Drawing.Point(14, 210)
        Me.lblInputRequired.Text = "input required"
        Me.lblInputRequired.Name = "lblInputRequired"
        Me.lblInputRequired.AutoSize = True
        '
        'btOk
        '
        Me.btOk.Location = New System.Drawing.Point(200, 204)
        Me.btOk.Size = New System.Drawing.Size(84, 23)
        Me.btOk.Text = "Ok"
        Me.btOk.Name = "btOk"
        Me.btOk.TabIndex = 4
        '
        'btCancel
        '
        Me.btCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btCancel.Location = New System.Drawing.Point(288, 204)
        Me.btCancel.Size = New System.Drawing.Size(84, 23)
        Me.btCancel.Text = "Cancel"
        Me.btCancel.Name = "btCancel"
        Me.btCancel.TabIndex = 5
        '
        'frmAuthenticateExternal
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.ClientSize = New System.Drawing.Size(386, 240)
        Me.AcceptButton = Me.btOk
        Me.CancelButton = Me.btCancel
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Text = "Authentication for your mailbox"
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.lblSD)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.tbMail)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.tbUser)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.tbPassword)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.tbDomain)
        Me.Controls.Add(Me.lblInputRequired)
        Me.Controls.Add(Me.btOk)
        Me.Controls.Add(Me.btCancel)
        Me.Name = "frmAuthenticateExternal"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents lblSD As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents tbMail As Janus.Windows.GridEX.EditControls.EditBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents tbUser As Janus.Windows.GridEX.EditControls.EditBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents tbPassword As Janus.Windows.GridEX.EditControls.EditBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents tbDomain As Janus.Windows.GridEX.EditControls.EditBox
    Friend WithEvents lblInputRequired As System.Windows.Forms.Label
    Friend WithEvents btOk As Janus.Windows.EditControls.UIButton
    Friend WithEvents btCancel As Janus.Windows.EditControls.UIButton
End Class
