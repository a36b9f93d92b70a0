<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ForwardUserControl
    Inherits System.Windows.Forms.UserControl

    'UserControl überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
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
        Dim Scheme2k5 As Janus.Windows.Common.JanusColorScheme = New Janus.Windows.Common.JanusColorScheme()
        Me.cbForward = New Janus.Windows.EditControls.UICheckBox()
        Me.VisualStyleManager1 = New Janus.Windows.Common.VisualStyleManager(Me.components)
        Me.cbDeliverAndRedirect = New Janus.Windows.EditControls.UICheckBox()
        Me.cbfwdInfoOnly = New Janus.Windows.EditControls.UICheckBox()
        Me.lblfwdrequired = New System.Windows.Forms.Label()
        Me.RadioButton3 = New System.Windows.Forms.RadioButton()
        Me.RadioButton2 = New System.Windows.Forms.RadioButton()
        Me.RadioButton1 = New System.Windows.Forms.RadioButton()
        Me.pnlView1 = New System.Windows.Forms.Panel()
        Me.tbUser = New Janus.Windows.GridEX.EditControls.EditBox()
        Me.llLast = New System.Windows.Forms.LinkLabel()
        Me.lblDeleteInfo = New System.Windows.Forms.Label()
        Me.bnSelectUser = New Janus.Windows.EditControls.UIButton()
        Me.pnlView1.SuspendLayout()
        Me.SuspendLayout()
        '
        'cbForward
        '
        Me.cbForward.Location = New System.Drawing.Point(20, 2)
        Me.cbForward.Margin = New System.Windows.Forms.Padding(4)
        Me.cbForward.Name = "cbForward"
        Me.cbForward.OfficeColorScheme = Janus.Windows.UI.OfficeColorScheme.Managed
        Me.cbForward.Size = New System.Drawing.Size(139, 21)
        Me.cbForward.TabIndex = 18
        Me.cbForward.Text = "Forward to:"
        Me.cbForward.VisualStyle = Janus.Windows.UI.VisualStyle.Office2007
        Me.cbForward.VisualStyleManager = Me.VisualStyleManager1
        '
        'VisualStyleManager1
        '
        Scheme2k5.HighlightTextColor = System.Drawing.SystemColors.HighlightText
        Scheme2k5.Name = "Scheme2k7"
        Scheme2k5.OfficeColorScheme = Janus.Windows.Common.OfficeColorScheme.Managed
        Scheme2k5.OfficeCustomColor = System.Drawing.Color.Empty
        Scheme2k5.VisualStyle = Janus.Windows.Common.VisualStyle.Office2010
        Me.VisualStyleManager1.ColorSchemes.Add(Scheme2k5)
        '
        'cbDeliverAndRedirect
        '
        Me.cbDeliverAndRedirect.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cbDeliverAndRedirect.Location = New System.Drawing.Point(49, 22)
        Me.cbDeliverAndRedirect.Margin = New System.Windows.Forms.Padding(4)
        Me.cbDeliverAndRedirect.Name = "cbDeliverAndRedirect"
        Me.cbDeliverAndRedirect.OfficeColorScheme = Janus.Windows.UI.OfficeColorScheme.Managed
        Me.cbDeliverAndRedirect.Size = New System.Drawing.Size(535, 32)
        Me.cbDeliverAndRedirect.TabIndex = 19
        Me.cbDeliverAndRedirect.Text = "Send Message to recipient and alternate recipient"
        Me.cbDeliverAndRedirect.VisualStyle = Janus.Windows.UI.VisualStyle.Office2007
        Me.cbDeliverAndRedirect.VisualStyleManager = Me.VisualStyleManager1
        '
        'cbfwdInfoOnly
        '
        Me.cbfwdInfoOnly.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cbfwdInfoOnly.Location = New System.Drawing.Point(49, 54)
        Me.cbfwdInfoOnly.Margin = New System.Windows.Forms.Padding(4)
        Me.cbfwdInfoOnly.Name = "cbfwdInfoOnly"
        Me.cbfwdInfoOnly.OfficeColorScheme = Janus.Windows.UI.OfficeColorScheme.Managed
        Me.cbfwdInfoOnly.Size = New System.Drawing.Size(535, 32)
        Me.cbfwdInfoOnly.TabIndex = 20
        Me.cbfwdInfoOnly.Text = "Forward only as Information, no setting in AD"
        Me.cbfwdInfoOnly.VisualStyle = Janus.Windows.UI.VisualStyle.Office2007
        Me.cbfwdInfoOnly.VisualStyleManager = Me.VisualStyleManager1
        '
        'lblfwdrequired
        '
        Me.lblfwdrequired.AutoSize = True
        Me.lblfwdrequired.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.lblfwdrequired.Location = New System.Drawing.Point(0, 5)
        Me.lblfwdrequired.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblfwdrequired.Name = "lblfwdrequired"
        Me.lblfwdrequired.Size = New System.Drawing.Size(12, 13)
        Me.lblfwdrequired.TabIndex = 23
        Me.lblfwdrequired.Text = "*"
        Me.lblfwdrequired.Visible = False
        '
        'RadioButton3
        '
        Me.RadioButton3.AutoSize = True
        Me.RadioButton3.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.RadioButton3.Location = New System.Drawing.Point(4, 44)
        Me.RadioButton3.Margin = New System.Windows.Forms.Padding(4)
        Me.RadioButton3.Name = "RadioButton3"
        Me.RadioButton3.Size = New System.Drawing.Size(186, 17)
        Me.RadioButton3.TabIndex = 27
        Me.RadioButton3.Text = "Send Message to recipient only"
        Me.RadioButton3.UseVisualStyleBackColor = True
        '
        'RadioButton2
        '
        Me.RadioButton2.AutoSize = True
        Me.RadioButton2.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.RadioButton2.Location = New System.Drawing.Point(4, 23)
        Me.RadioButton2.Margin = New System.Windows.Forms.Padding(4)
        Me.RadioButton2.Name = "RadioButton2"
        Me.RadioButton2.Size = New System.Drawing.Size(281, 17)
        Me.RadioButton2.TabIndex = 26
        Me.RadioButton2.Text = "Send Message to recipient and alternate recipient"
        Me.RadioButton2.UseVisualStyleBackColor = True
        '
        'RadioButton1
        '
        Me.RadioButton1.AutoSize = True
        Me.RadioButton1.Checked = True
        Me.RadioButton1.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.RadioButton1.Location = New System.Drawing.Point(4, 2)
        Me.RadioButton1.Margin = New System.Windows.Forms.Padding(4)
        Me.RadioButton1.Name = "RadioButton1"
        Me.RadioButton1.Size = New System.Drawing.Size(261, 17)
        Me.RadioButton1.TabIndex = 25
        Me.RadioButton1.TabStop = True
        Me.RadioButton1.Text = "Forward only as Information, no setting in AD"
        Me.RadioButton1.UseVisualStyleBackColor = True
        '
        'pnlView1
        '
        Me.pnlView1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlView1.Controls.Add(Me.RadioButton1)
        Me.pnlView1.Controls.Add(Me.RadioButton3)
        Me.pnlView1.Controls.Add(Me.RadioButton2)
        Me.pnlView1.Location = New System.Drawing.Point(533, 22)
        Me.pnlView1.Margin = New System.Windows.Forms.Padding(4)
        Me.pnlView1.Name = "pnlView1"
        Me.pnlView1.Size = New System.Drawing.Size(541, 140)
        Me.pnlView1.TabIndex = 28
        '
        'tbUser
        '
        Me.tbUser.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tbUser.Enabled = False
        Me.tbUser.Location = New System.Drawing.Point(164, 0)
        Me.tbUser.Name = "tbUser"
        Me.tbUser.Size = New System.Drawing.Size(379, 22)
        Me.tbUser.TabIndex = 104
        Me.tbUser.VisualStyleManager = Me.VisualStyleManager1
        '
        'llLast
        '
        Me.llLast.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.llLast.AutoSize = True
        Me.llLast.Location = New System.Drawing.Point(549, 4)
        Me.llLast.Name = "llLast"
        Me.llLast.Size = New System.Drawing.Size(39, 13)
        Me.llLast.TabIndex = 106
        Me.llLast.TabStop = True
        Me.llLast.Text = "letzter"
        '
        'lblDeleteInfo
        '
        Me.lblDeleteInfo.AutoSize = True
        Me.lblDeleteInfo.Location = New System.Drawing.Point(66, 31)
        Me.lblDeleteInfo.Name = "lblDeleteInfo"
        Me.lblDeleteInfo.Size = New System.Drawing.Size(16, 13)
        Me.lblDeleteInfo.TabIndex = 107
        Me.lblDeleteInfo.Text = "..."
        '
        'bnSelectUser
        '
        Me.bnSelectUser.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.bnSelectUser.Image = My.Resources.Resources.user_view
        Me.bnSelectUser.Location = New System.Drawing.Point(595, 0)
        Me.bnSelectUser.Name = "bnSelectUser"
        Me.bnSelectUser.OfficeColorScheme = Janus.Windows.UI.OfficeColorScheme.Managed
        Me.bnSelectUser.Size = New System.Drawing.Size(30, 30)
        Me.bnSelectUser.TabIndex = 105
        Me.bnSelectUser.VisualStyleManager = Me.VisualStyleManager1
        '
        'ForwardUserControl
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.AutoScroll = True
        Me.Controls.Add(Me.lblDeleteInfo)
        Me.Controls.Add(Me.llLast)
        Me.Controls.Add(Me.bnSelectUser)
        Me.Controls.Add(Me.tbUser)
        Me.Controls.Add(Me.pnlView1)
        Me.Controls.Add(Me.lblfwdrequired)
        Me.Controls.Add(Me.cbfwdInfoOnly)
        Me.Controls.Add(Me.cbDeliverAndRedirect)
        Me.Controls.Add(Me.cbForward)
        Me.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.Name = "ForwardUserControl"
        Me.Size = New System.Drawing.Size(666, 93)
        Me.pnlView1.ResumeLayout(False)
        Me.pnlView1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents cbForward As Janus.Windows.EditControls.UICheckBox
    Friend WithEvents cbDeliverAndRedirect As Janus.Windows.EditControls.UICheckBox
    Friend WithEvents cbfwdInfoOnly As Janus.Windows.EditControls.UICheckBox
    Friend WithEvents lblfwdrequired As System.Windows.Forms.Label
    Friend WithEvents VisualStyleManager1 As Janus.Windows.Common.VisualStyleManager
    Friend WithEvents RadioButton3 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton2 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton1 As System.Windows.Forms.RadioButton
    Friend WithEvents pnlView1 As System.Windows.Forms.Panel
    Friend WithEvents tbUser As Janus.Windows.GridEX.EditControls.EditBox
    Friend WithEvents bnSelectUser As Janus.Windows.EditControls.UIButton
    Friend WithEvents llLast As System.Windows.Forms.LinkLabel
    Friend WithEvents lblDeleteInfo As System.Windows.Forms.Label

End Class
