<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmAuthenticate4Options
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

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim JanusColorScheme1 As Janus.Windows.Common.JanusColorScheme = New Janus.Windows.Common.JanusColorScheme()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmAuthenticate4Options))
        Me.VisualStyleManager1 = New Janus.Windows.Common.VisualStyleManager(Me.components)
        Me.OfficeFormAdorner1 = New Janus.Windows.Ribbon.OfficeFormAdorner(Me.components)
        Me.lblInputRequired = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.tbDomain = New Janus.Windows.GridEX.EditControls.EditBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.tbUser = New Janus.Windows.GridEX.EditControls.EditBox()
        Me.tbPassword = New Janus.Windows.GridEX.EditControls.EditBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.tbMail = New Janus.Windows.GridEX.EditControls.EditBox()
        Me.btOk = New Janus.Windows.EditControls.UIButton()
        Me.btCancel = New Janus.Windows.EditControls.UIButton()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.lblSD = New System.Windows.Forms.Label()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.imgBorder = New System.Windows.Forms.PictureBox()
        Me.pbEnglish = New System.Windows.Forms.PictureBox()
        Me.pbGerman = New System.Windows.Forms.PictureBox()
        Me.PictureBox2 = New System.Windows.Forms.PictureBox()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        CType(Me.OfficeFormAdorner1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        CType(Me.imgBorder, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pbEnglish, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pbGerman, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'JanusColorScheme1
        '
        JanusColorScheme1.HighlightTextColor = System.Drawing.SystemColors.HighlightText
        JanusColorScheme1.Name = "Scheme2k7"
        JanusColorScheme1.OfficeColorScheme = Janus.Windows.Common.OfficeColorScheme.Custom
        JanusColorScheme1.OfficeCustomColor = System.Drawing.Color.Empty
        JanusColorScheme1.VisualStyle = Janus.Windows.Common.VisualStyle.Office2010
        Me.VisualStyleManager1.ColorSchemes.Add(JanusColorScheme1)
        '
        'OfficeFormAdorner1
        '
        Me.OfficeFormAdorner1.Form = Me
        Me.OfficeFormAdorner1.OfficeColorScheme = Janus.Windows.Ribbon.OfficeColorScheme.Custom
        Me.OfficeFormAdorner1.VisualStyle = Janus.Windows.Ribbon.VisualStyle.Office2010
        '
        'lblInputRequired
        '
        Me.lblInputRequired.AutoSize = True
        Me.lblInputRequired.BackColor = System.Drawing.Color.PaleGreen
        Me.lblInputRequired.Location = New System.Drawing.Point(12, 386)
        Me.lblInputRequired.Name = "lblInputRequired"
        Me.lblInputRequired.Size = New System.Drawing.Size(82, 13)
        Me.lblInputRequired.TabIndex = 111
        Me.lblInputRequired.Text = "input required"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.BackColor = System.Drawing.Color.Transparent
        Me.Label6.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label6.Location = New System.Drawing.Point(168, 238)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(59, 13)
        Me.Label6.TabIndex = 109
        Me.Label6.Text = "Password:"
        '
        'tbDomain
        '
        Me.tbDomain.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.tbDomain.Location = New System.Drawing.Point(260, 258)
        Me.tbDomain.Name = "tbDomain"
        Me.tbDomain.Size = New System.Drawing.Size(252, 22)
        Me.tbDomain.TabIndex = 3
        Me.tbDomain.VisualStyleManager = Me.VisualStyleManager1
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.BackColor = System.Drawing.Color.Transparent
        Me.Label7.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label7.Location = New System.Drawing.Point(168, 214)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(33, 13)
        Me.Label7.TabIndex = 108
        Me.Label7.Text = "User:"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.BackColor = System.Drawing.Color.Transparent
        Me.Label5.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label5.Location = New System.Drawing.Point(168, 262)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(50, 13)
        Me.Label5.TabIndex = 110
        Me.Label5.Text = "Domain:"
        '
        'tbUser
        '
        Me.tbUser.BackColor = System.Drawing.Color.PaleGreen
        Me.tbUser.Location = New System.Drawing.Point(260, 210)
        Me.tbUser.Name = "tbUser"
        Me.tbUser.Size = New System.Drawing.Size(252, 22)
        Me.tbUser.TabIndex = 1
        Me.tbUser.VisualStyleManager = Me.VisualStyleManager1
        '
        'tbPassword
        '
        Me.tbPassword.BackColor = System.Drawing.Color.PaleGreen
        Me.tbPassword.Location = New System.Drawing.Point(260, 234)
        Me.tbPassword.Name = "tbPassword"
        Me.tbPassword.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.tbPassword.Size = New System.Drawing.Size(252, 22)
        Me.tbPassword.TabIndex = 2
        Me.tbPassword.VisualStyleManager = Me.VisualStyleManager1
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label1.Location = New System.Drawing.Point(168, 175)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(42, 13)
        Me.Label1.TabIndex = 113
        Me.Label1.Text = "E-Mail:"
        '
        'tbMail
        '
        Me.tbMail.BackColor = System.Drawing.Color.PaleGreen
        Me.tbMail.Location = New System.Drawing.Point(260, 171)
        Me.tbMail.Name = "tbMail"
        Me.tbMail.Size = New System.Drawing.Size(252, 22)
        Me.tbMail.TabIndex = 0
        Me.tbMail.VisualStyleManager = Me.VisualStyleManager1
        '
        'btOk
        '
        Me.btOk.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btOk.Location = New System.Drawing.Point(387, 380)
        Me.btOk.Name = "btOk"
        Me.btOk.OfficeColorScheme = Janus.Windows.UI.OfficeColorScheme.Custom
        Me.btOk.Size = New System.Drawing.Size(84, 23)
        Me.btOk.TabIndex = 7
        Me.btOk.Text = "Ok"
        Me.btOk.VisualStyleManager = Me.VisualStyleManager1
        '
        'btCancel
        '
        Me.btCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btCancel.Location = New System.Drawing.Point(479, 380)
        Me.btCancel.Name = "btCancel"
        Me.btCancel.OfficeColorScheme = Janus.Windows.UI.OfficeColorScheme.Custom
        Me.btCancel.Size = New System.Drawing.Size(84, 23)
        Me.btCancel.TabIndex = 8
        Me.btCancel.Text = "Cancel"
        Me.btCancel.VisualStyleManager = Me.VisualStyleManager1
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Segoe UI", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(166, 105)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(244, 30)
        Me.Label3.TabIndex = 118
        Me.Label3.Text = "Login at service-mailbox!"
        '
        'lblSD
        '
        Me.lblSD.AutoSize = True
        Me.lblSD.Location = New System.Drawing.Point(168, 146)
        Me.lblSD.Name = "lblSD"
        Me.lblSD.Size = New System.Drawing.Size(71, 13)
        Me.lblSD.TabIndex = 119
        Me.lblSD.Text = "Service-Desk"
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.White
        Me.Panel1.Controls.Add(Me.Label9)
        Me.Panel1.Controls.Add(Me.imgBorder)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(575, 65)
        Me.Panel1.TabIndex = 120
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.BackColor = System.Drawing.Color.White
        Me.Label9.Font = New System.Drawing.Font("Segoe UI", 12.0!)
        Me.Label9.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label9.Location = New System.Drawing.Point(74, 35)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(169, 21)
        Me.Label9.TabIndex = 125
        Me.Label9.Text = "Out-of-Office Manager"
        '
        'imgBorder
        '
        Me.imgBorder.BackColor = System.Drawing.Color.White
        Me.imgBorder.Cursor = System.Windows.Forms.Cursors.Default
        Me.imgBorder.Image = Global.OOFManager.My.Resources.Resources.oofImage
        Me.imgBorder.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.imgBorder.Location = New System.Drawing.Point(12, 3)
        Me.imgBorder.Name = "imgBorder"
        Me.imgBorder.Size = New System.Drawing.Size(317, 59)
        Me.imgBorder.TabIndex = 124
        Me.imgBorder.TabStop = False
        '
        'pbEnglish
        '
        Me.pbEnglish.Image = Global.OOFManager.My.Resources.Resources.flag_usa
        Me.pbEnglish.Location = New System.Drawing.Point(53, 219)
        Me.pbEnglish.Name = "pbEnglish"
        Me.pbEnglish.Size = New System.Drawing.Size(32, 32)
        Me.pbEnglish.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.pbEnglish.TabIndex = 129
        Me.pbEnglish.TabStop = False
        '
        'pbGerman
        '
        Me.pbGerman.Image = Global.OOFManager.My.Resources.Resources.flag_germany
        Me.pbGerman.Location = New System.Drawing.Point(15, 219)
        Me.pbGerman.Name = "pbGerman"
        Me.pbGerman.Size = New System.Drawing.Size(32, 32)
        Me.pbGerman.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.pbGerman.TabIndex = 128
        Me.pbGerman.TabStop = False
        '
        'PictureBox2
        '
        Me.PictureBox2.Image = Global.OOFManager.My.Resources.Resources.arrow_down_left
        Me.PictureBox2.Location = New System.Drawing.Point(521, 202)
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.Size = New System.Drawing.Size(16, 16)
        Me.PictureBox2.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBox2.TabIndex = 125
        Me.PictureBox2.TabStop = False
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = Global.OOFManager.My.Resources.Resources.certificate_broken1
        Me.PictureBox1.Location = New System.Drawing.Point(12, 75)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(128, 128)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBox1.TabIndex = 117
        Me.PictureBox1.TabStop = False
        '
        'frmAuthenticate4Options
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(575, 422)
        Me.Controls.Add(Me.pbEnglish)
        Me.Controls.Add(Me.pbGerman)
        Me.Controls.Add(Me.PictureBox2)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.lblSD)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.PictureBox1)
        Me.Controls.Add(Me.btOk)
        Me.Controls.Add(Me.btCancel)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.tbMail)
        Me.Controls.Add(Me.lblInputRequired)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.tbDomain)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.tbUser)
        Me.Controls.Add(Me.tbPassword)
        Me.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmAuthenticate4Options"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Admin-authentication for service-mailbox"
        CType(Me.OfficeFormAdorner1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        CType(Me.imgBorder, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pbEnglish, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pbGerman, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents VisualStyleManager1 As Janus.Windows.Common.VisualStyleManager
    Friend WithEvents OfficeFormAdorner1 As Janus.Windows.Ribbon.OfficeFormAdorner
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents tbMail As Janus.Windows.GridEX.EditControls.EditBox
    Friend WithEvents lblInputRequired As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents tbDomain As Janus.Windows.GridEX.EditControls.EditBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents tbUser As Janus.Windows.GridEX.EditControls.EditBox
    Friend WithEvents tbPassword As Janus.Windows.GridEX.EditControls.EditBox
    Friend WithEvents btOk As Janus.Windows.EditControls.UIButton
    Friend WithEvents btCancel As Janus.Windows.EditControls.UIButton
    Friend WithEvents PictureBox1 As PictureBox
    Friend WithEvents Label3 As Label
    Friend WithEvents lblSD As Label
    Friend WithEvents Panel1 As Panel
    Friend WithEvents Label9 As Label
    Public WithEvents imgBorder As PictureBox
    Friend WithEvents PictureBox2 As PictureBox
    Friend WithEvents pbGerman As PictureBox
    Friend WithEvents pbEnglish As PictureBox
End Class
