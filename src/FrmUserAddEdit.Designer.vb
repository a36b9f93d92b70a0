<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmUserAddEdit
    Inherits System.Windows.Forms.Form

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim JanusColorScheme2 As Janus.Windows.Common.JanusColorScheme = New Janus.Windows.Common.JanusColorScheme()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmUserAddEdit))
        Me.VisualStyleManager1 = New Janus.Windows.Common.VisualStyleManager(Me.components)
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.cbLanguage = New Janus.Windows.EditControls.UIComboBox()
        Me.cmdCancel = New Janus.Windows.EditControls.UIButton()
        Me.cmdOK = New Janus.Windows.EditControls.UIButton()
        Me.lblUserID = New System.Windows.Forms.Label()
        Me.CheckBox1 = New Janus.Windows.EditControls.UICheckBox()
        Me.cbUserIsAdmin = New Janus.Windows.EditControls.UICheckBox()
        Me.CheckBox2 = New Janus.Windows.EditControls.UICheckBox()
        Me.txtGroups = New Janus.Windows.GridEX.EditControls.EditBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.OfficeFormAdorner1 = New Janus.Windows.Ribbon.OfficeFormAdorner(Me.components)
        Me.bnSelectUser = New Janus.Windows.EditControls.UIButton()
        Me.tbUser = New Janus.Windows.GridEX.EditControls.EditBox()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.imgBorder = New System.Windows.Forms.PictureBox()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.tbAlias = New Janus.Windows.GridEX.EditControls.EditBox()
        Me.Label3 = New System.Windows.Forms.Label()
        CType(Me.OfficeFormAdorner1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        CType(Me.imgBorder, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'VisualStyleManager1
        '
        JanusColorScheme2.HighlightTextColor = System.Drawing.SystemColors.HighlightText
        JanusColorScheme2.Name = "Scheme2k7"
        JanusColorScheme2.OfficeColorScheme = Janus.Windows.Common.OfficeColorScheme.Custom
        JanusColorScheme2.OfficeCustomColor = System.Drawing.Color.Empty
        JanusColorScheme2.VisualStyle = Janus.Windows.Common.VisualStyle.Office2007
        Me.VisualStyleManager1.ColorSchemes.Add(JanusColorScheme2)
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(168, 160)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(61, 13)
        Me.Label7.TabIndex = 15
        Me.Label7.Text = "Language:"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(168, 106)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(33, 13)
        Me.Label9.TabIndex = 12
        Me.Label9.Text = "User:"
        '
        'cbLanguage
        '
        Me.cbLanguage.ComboStyle = Janus.Windows.EditControls.ComboStyle.DropDownList
        Me.cbLanguage.Location = New System.Drawing.Point(252, 156)
        Me.cbLanguage.Name = "cbLanguage"
        Me.cbLanguage.OfficeColorScheme = Janus.Windows.UI.OfficeColorScheme.Custom
        Me.cbLanguage.Size = New System.Drawing.Size(123, 22)
        Me.cbLanguage.TabIndex = 19
        Me.cbLanguage.VisualStyleManager = Me.VisualStyleManager1
        '
        'cmdCancel
        '
        Me.cmdCancel.BackColor = System.Drawing.SystemColors.Control
        Me.cmdCancel.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.Font = New System.Drawing.Font("Arial", 8.0!)
        Me.cmdCancel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdCancel.Image = My.Resources.Resources.delete
        Me.cmdCancel.Location = New System.Drawing.Point(477, 380)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.OfficeColorScheme = Janus.Windows.UI.OfficeColorScheme.Custom
        Me.cmdCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdCancel.Size = New System.Drawing.Size(84, 23)
        Me.cmdCancel.TabIndex = 21
        Me.cmdCancel.Tag = "Cancel"
        Me.cmdCancel.Text = "Cancel"
        Me.cmdCancel.VisualStyleManager = Me.VisualStyleManager1
        '
        'cmdOK
        '
        Me.cmdOK.BackColor = System.Drawing.SystemColors.Control
        Me.cmdOK.Cursor = System.Windows.Forms.Cursors.Arrow
        Me.cmdOK.Font = New System.Drawing.Font("Arial", 8.0!)
        Me.cmdOK.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdOK.Image = My.Resources.Resources.check
        Me.cmdOK.Location = New System.Drawing.Point(387, 380)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.OfficeColorScheme = Janus.Windows.UI.OfficeColorScheme.Custom
        Me.cmdOK.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdOK.Size = New System.Drawing.Size(84, 23)
        Me.cmdOK.TabIndex = 20
        Me.cmdOK.Tag = "OK"
        Me.cmdOK.Text = "OK"
        Me.cmdOK.VisualStyleManager = Me.VisualStyleManager1
        '
        'lblUserID
        '
        Me.lblUserID.Location = New System.Drawing.Point(451, 236)
        Me.lblUserID.Name = "lblUserID"
        Me.lblUserID.Size = New System.Drawing.Size(80, 11)
        Me.lblUserID.TabIndex = 24
        Me.lblUserID.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'CheckBox1
        '
        Me.CheckBox1.AutoSize = True
        Me.CheckBox1.Location = New System.Drawing.Point(256, 184)
        Me.CheckBox1.Name = "CheckBox1"
        Me.CheckBox1.OfficeColorScheme = Janus.Windows.UI.OfficeColorScheme.Custom
        Me.CheckBox1.Size = New System.Drawing.Size(128, 19)
        Me.CheckBox1.TabIndex = 25
        Me.CheckBox1.Text = "Show Forward-Panel"
        Me.CheckBox1.VisualStyleManager = Me.VisualStyleManager1
        '
        'cbUserIsAdmin
        '
        Me.cbUserIsAdmin.AutoSize = True
        Me.cbUserIsAdmin.Location = New System.Drawing.Point(256, 232)
        Me.cbUserIsAdmin.Name = "cbUserIsAdmin"
        Me.cbUserIsAdmin.OfficeColorScheme = Janus.Windows.UI.OfficeColorScheme.Custom
        Me.cbUserIsAdmin.Size = New System.Drawing.Size(91, 19)
        Me.cbUserIsAdmin.TabIndex = 27
        Me.cbUserIsAdmin.Text = "User is Admin"
        Me.cbUserIsAdmin.VisualStyleManager = Me.VisualStyleManager1
        '
        'CheckBox2
        '
        Me.CheckBox2.AutoSize = True
        Me.CheckBox2.Location = New System.Drawing.Point(256, 208)
        Me.CheckBox2.Name = "CheckBox2"
        Me.CheckBox2.OfficeColorScheme = Janus.Windows.UI.OfficeColorScheme.Custom
        Me.CheckBox2.Size = New System.Drawing.Size(153, 19)
        Me.CheckBox2.TabIndex = 26
        Me.CheckBox2.Text = "Show Appointment-Panel"
        Me.CheckBox2.VisualStyleManager = Me.VisualStyleManager1
        '
        'txtGroups
        '
        Me.txtGroups.Location = New System.Drawing.Point(252, 280)
        Me.txtGroups.Multiline = True
        Me.txtGroups.Name = "txtGroups"
        Me.txtGroups.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.txtGroups.Size = New System.Drawing.Size(252, 71)
        Me.txtGroups.TabIndex = 29
        Me.txtGroups.VisualStyleManager = Me.VisualStyleManager1
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(253, 264)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(245, 13)
        Me.Label1.TabIndex = 28
        Me.Label1.Text = "Groups to show: (use semicolon for separator)"
        '
        'OfficeFormAdorner1
        '
        Me.OfficeFormAdorner1.Form = Me
        Me.OfficeFormAdorner1.OfficeColorScheme = Janus.Windows.Ribbon.OfficeColorScheme.Custom
        Me.OfficeFormAdorner1.VisualStyle = Janus.Windows.Ribbon.VisualStyle.Office2010
        '
        'bnSelectUser
        '
        Me.bnSelectUser.Icon = CType(resources.GetObject("bnSelectUser.Icon"), System.Drawing.Icon)
        Me.bnSelectUser.ImageSize = New System.Drawing.Size(32, 32)
        Me.bnSelectUser.Location = New System.Drawing.Point(510, 94)
        Me.bnSelectUser.Name = "bnSelectUser"
        Me.bnSelectUser.OfficeColorScheme = Janus.Windows.UI.OfficeColorScheme.Custom
        Me.bnSelectUser.Size = New System.Drawing.Size(48, 49)
        Me.bnSelectUser.TabIndex = 107
        Me.bnSelectUser.VisualStyleManager = Me.VisualStyleManager1
        '
        'tbUser
        '
        Me.tbUser.Enabled = False
        Me.tbUser.Location = New System.Drawing.Point(252, 102)
        Me.tbUser.Name = "tbUser"
        Me.tbUser.Size = New System.Drawing.Size(252, 22)
        Me.tbUser.TabIndex = 106
        Me.tbUser.VisualStyleManager = Me.VisualStyleManager1
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.White
        Me.Panel1.Controls.Add(Me.Label2)
        Me.Panel1.Controls.Add(Me.imgBorder)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(575, 65)
        Me.Panel1.TabIndex = 122
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.BackColor = System.Drawing.Color.White
        Me.Label2.Font = New System.Drawing.Font("Segoe UI", 12.0!)
        Me.Label2.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label2.Location = New System.Drawing.Point(74, 35)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(169, 21)
        Me.Label2.TabIndex = 125
        Me.Label2.Text = "Out-of-Office Manager"
        '
        'imgBorder
        '
        Me.imgBorder.BackColor = System.Drawing.Color.White
        Me.imgBorder.Cursor = System.Windows.Forms.Cursors.Default
        Me.imgBorder.Image = My.Resources.Resources.oofImage
        Me.imgBorder.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.imgBorder.Location = New System.Drawing.Point(12, 3)
        Me.imgBorder.Name = "imgBorder"
        Me.imgBorder.Size = New System.Drawing.Size(317, 59)
        Me.imgBorder.TabIndex = 124
        Me.imgBorder.TabStop = False
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = My.Resources.Resources.user_lock
        Me.PictureBox1.Location = New System.Drawing.Point(12, 75)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(128, 128)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBox1.TabIndex = 123
        Me.PictureBox1.TabStop = False
        '
        'tbAlias
        '
        Me.tbAlias.Location = New System.Drawing.Point(252, 128)
        Me.tbAlias.Name = "tbAlias"
        Me.tbAlias.Size = New System.Drawing.Size(252, 22)
        Me.tbAlias.TabIndex = 125
        Me.tbAlias.VisualStyleManager = Me.VisualStyleManager1
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(168, 132)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(34, 13)
        Me.Label3.TabIndex = 124
        Me.Label3.Text = "Alias:"
        '
        'frmUserAddEdit
        '
        Me.AcceptButton = Me.cmdOK
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 15)
        Me.CancelButton = Me.cmdCancel
        Me.ClientSize = New System.Drawing.Size(575, 423)
        Me.Controls.Add(Me.tbAlias)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.PictureBox1)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.bnSelectUser)
        Me.Controls.Add(Me.tbUser)
        Me.Controls.Add(Me.txtGroups)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.cbUserIsAdmin)
        Me.Controls.Add(Me.CheckBox2)
        Me.Controls.Add(Me.CheckBox1)
        Me.Controls.Add(Me.lblUserID)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.cbLanguage)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.Label9)
        Me.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(591, 461)
        Me.Name = "frmUserAddEdit"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "User"
        CType(Me.OfficeFormAdorner1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        CType(Me.imgBorder, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents Panel1 As Panel
    Friend WithEvents Label2 As Label
    Public WithEvents imgBorder As PictureBox
    Friend WithEvents tbAlias As Janus.Windows.GridEX.EditControls.EditBox
    Friend WithEvents Label3 As Label
    Friend WithEvents PictureBox1 As PictureBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Public WithEvents cmdCancel As Janus.Windows.EditControls.UIButton
    Public WithEvents cmdOK As Janus.Windows.EditControls.UIButton
    Friend WithEvents cbLanguage As Janus.Windows.EditControls.UIComboBox
    Friend WithEvents lblUserID As System.Windows.Forms.Label
    Friend WithEvents CheckBox1 As Janus.Windows.EditControls.UICheckBox
    Friend WithEvents cbUserIsAdmin As Janus.Windows.EditControls.UICheckBox
    Friend WithEvents txtGroups As Janus.Windows.GridEX.EditControls.EditBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents VisualStyleManager1 As Janus.Windows.Common.VisualStyleManager
    Friend WithEvents OfficeFormAdorner1 As Janus.Windows.Ribbon.OfficeFormAdorner
    Friend WithEvents bnSelectUser As Janus.Windows.EditControls.UIButton
    Friend WithEvents tbUser As Janus.Windows.GridEX.EditControls.EditBox
    Friend WithEvents CheckBox2 As Janus.Windows.EditControls.UICheckBox
End Class
