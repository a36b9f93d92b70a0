<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmLogin
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Public WithEvents cmdCancel As Janus.Windows.EditControls.UIButton
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmLogin))
        Dim JanusColorScheme1 As Janus.Windows.Common.JanusColorScheme = New Janus.Windows.Common.JanusColorScheme
        Me.cmdCancel = New Janus.Windows.EditControls.UIButton
        Me.VisualStyleManager1 = New Janus.Windows.Common.VisualStyleManager(Me.components)
        Me.cmdOK = New Janus.Windows.EditControls.UIButton
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.lblAuthenticated = New System.Windows.Forms.Label
        Me.txtUserName = New Janus.Windows.GridEX.EditControls.EditBox
        Me.txtPassword = New Janus.Windows.GridEX.EditControls.EditBox
        Me.OfficeFormAdorner1 = New Janus.Windows.Ribbon.OfficeFormAdorner(Me.components)
        Me.lbVersion = New System.Windows.Forms.Label
        Me.bnUserdialogOnly = New Janus.Windows.EditControls.UIButton
        Me.cbEverInUserdialog = New Janus.Windows.EditControls.UICheckBox
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.imgBorder = New System.Windows.Forms.PictureBox
        CType(Me.OfficeFormAdorner1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        CType(Me.imgBorder, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'cmdCancel
        '
        Me.cmdCancel.BackColor = System.Drawing.SystemColors.Control
        Me.cmdCancel.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        resources.ApplyResources(Me.cmdCancel, "cmdCancel")
        Me.cmdCancel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdCancel.Image = My.Resources.Resources.delete
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.OfficeColorScheme = Janus.Windows.UI.OfficeColorScheme.Custom
        Me.cmdCancel.Tag = "Cancel"
        Me.cmdCancel.VisualStyleManager = Me.VisualStyleManager1
        '
        'VisualStyleManager1
        '
        JanusColorScheme1.HighlightTextColor = System.Drawing.SystemColors.HighlightText
        JanusColorScheme1.Name = "Scheme2k7"
        JanusColorScheme1.OfficeColorScheme = Janus.Windows.Common.OfficeColorScheme.Custom
        JanusColorScheme1.OfficeCustomColor = System.Drawing.Color.White
        JanusColorScheme1.VisualStyle = Janus.Windows.Common.VisualStyle.Office2007
        Me.VisualStyleManager1.ColorSchemes.Add(JanusColorScheme1)
        '
        'cmdOK
        '
        Me.cmdOK.BackColor = System.Drawing.SystemColors.Control
        Me.cmdOK.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdOK.DialogResult = System.Windows.Forms.DialogResult.OK
        resources.ApplyResources(Me.cmdOK, "cmdOK")
        Me.cmdOK.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdOK.Image = My.Resources.Resources.check
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.OfficeColorScheme = Janus.Windows.UI.OfficeColorScheme.Custom
        Me.cmdOK.Tag = "OK"
        Me.cmdOK.VisualStyleManager = Me.VisualStyleManager1
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.SystemColors.Control
        Me.Label2.Cursor = System.Windows.Forms.Cursors.Default
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label2.Name = "Label2"
        Me.Label2.Tag = ""
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.SystemColors.Control
        Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Name = "Label1"
        Me.Label1.Tag = ""
        '
        'lblAuthenticated
        '
        resources.ApplyResources(Me.lblAuthenticated, "lblAuthenticated")
        Me.lblAuthenticated.Name = "lblAuthenticated"
        '
        'txtUserName
        '
        resources.ApplyResources(Me.txtUserName, "txtUserName")
        Me.txtUserName.Name = "txtUserName"
        Me.txtUserName.VisualStyleManager = Me.VisualStyleManager1
        '
        'txtPassword
        '
        resources.ApplyResources(Me.txtPassword, "txtPassword")
        Me.txtPassword.Name = "txtPassword"
        Me.txtPassword.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtPassword.VisualStyleManager = Me.VisualStyleManager1
        '
        'OfficeFormAdorner1
        '
        Me.OfficeFormAdorner1.Form = Me
        Me.OfficeFormAdorner1.OfficeColorScheme = Janus.Windows.Ribbon.OfficeColorScheme.Custom
        Me.OfficeFormAdorner1.OfficeCustomColor = System.Drawing.Color.White
        Me.OfficeFormAdorner1.VisualStyle = Janus.Windows.Ribbon.VisualStyle.Office2007
        '
        'lbVersion
        '
        resources.ApplyResources(Me.lbVersion, "lbVersion")
        Me.lbVersion.BackColor = System.Drawing.Color.Transparent
        Me.lbVersion.Name = "lbVersion"
        '
        'bnUserdialogOnly
        '
        Me.bnUserdialogOnly.BackColor = System.Drawing.SystemColors.Control
        Me.bnUserdialogOnly.Cursor = System.Windows.Forms.Cursors.Default
        Me.bnUserdialogOnly.DialogResult = System.Windows.Forms.DialogResult.OK
        resources.ApplyResources(Me.bnUserdialogOnly, "bnUserdialogOnly")
        Me.bnUserdialogOnly.ForeColor = System.Drawing.SystemColors.ControlText
        Me.bnUserdialogOnly.Icon = CType(resources.GetObject("bnUserdialogOnly.Icon"), System.Drawing.Icon)
        Me.bnUserdialogOnly.Name = "bnUserdialogOnly"
        Me.bnUserdialogOnly.OfficeColorScheme = Janus.Windows.UI.OfficeColorScheme.Custom
        Me.bnUserdialogOnly.Tag = "OK"
        Me.bnUserdialogOnly.VisualStyleManager = Me.VisualStyleManager1
        '
        'cbEverInUserdialog
        '
        resources.ApplyResources(Me.cbEverInUserdialog, "cbEverInUserdialog")
        Me.cbEverInUserdialog.Name = "cbEverInUserdialog"
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.bnUserdialogOnly)
        Me.Panel1.Controls.Add(Me.cbEverInUserdialog)
        resources.ApplyResources(Me.Panel1, "Panel1")
        Me.Panel1.Name = "Panel1"
        '
        'imgBorder
        '
        Me.imgBorder.BackColor = System.Drawing.Color.White
        Me.imgBorder.Cursor = System.Windows.Forms.Cursors.Default
        Me.imgBorder.Image = My.Resources.Resources.oofImage
        resources.ApplyResources(Me.imgBorder, "imgBorder")
        Me.imgBorder.Name = "imgBorder"
        Me.imgBorder.TabStop = False
        '
        'frmLogin
        '
        Me.AcceptButton = Me.cmdOK
        resources.ApplyResources(Me, "$this")
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.CancelButton = Me.cmdCancel
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.lbVersion)
        Me.Controls.Add(Me.txtPassword)
        Me.Controls.Add(Me.txtUserName)
        Me.Controls.Add(Me.imgBorder)
        Me.Controls.Add(Me.lblAuthenticated)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cmdOK)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmLogin"
        Me.TopMost = True
        CType(Me.OfficeFormAdorner1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        CType(Me.imgBorder, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Public WithEvents cmdOK As Janus.Windows.EditControls.UIButton
    Public WithEvents Label2 As System.Windows.Forms.Label
    Public WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents lblAuthenticated As System.Windows.Forms.Label
    Public WithEvents imgBorder As System.Windows.Forms.PictureBox
    Friend WithEvents txtUserName As Janus.Windows.GridEX.EditControls.EditBox
    Friend WithEvents VisualStyleManager1 As Janus.Windows.Common.VisualStyleManager
    Friend WithEvents OfficeFormAdorner1 As Janus.Windows.Ribbon.OfficeFormAdorner
    Friend WithEvents lbVersion As System.Windows.Forms.Label
    Public WithEvents bnUserdialogOnly As Janus.Windows.EditControls.UIButton
    Friend WithEvents cbEverInUserdialog As Janus.Windows.EditControls.UICheckBox
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents txtPassword As Janus.Windows.GridEX.EditControls.EditBox
End Class
