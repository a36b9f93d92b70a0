<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class WorkLifeBalance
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
        Dim JanusColorScheme1 As Janus.Windows.Common.JanusColorScheme = New Janus.Windows.Common.JanusColorScheme()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(WorkLifeBalance))
        Me.lblSD = New System.Windows.Forms.Label()
        Me.btOk = New Janus.Windows.EditControls.UIButton()
        Me.VisualStyleManager1 = New Janus.Windows.Common.VisualStyleManager(Me.components)
        Me.btCancel = New Janus.Windows.EditControls.UIButton()
        Me.OfficeFormAdorner1 = New Janus.Windows.Ribbon.OfficeFormAdorner(Me.components)
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.imgBorder = New System.Windows.Forms.PictureBox()
        Me.lblTop = New System.Windows.Forms.Label()
        Me.gbWLBAdmin = New System.Windows.Forms.GroupBox()
        Me.bnWLBDeleteFolder = New Janus.Windows.EditControls.UIButton()
        Me.bnWLBGetRule = New Janus.Windows.EditControls.UIButton()
        Me.bnWLBDeleteRule = New Janus.Windows.EditControls.UIButton()
        Me.bnWLBCreateRule = New Janus.Windows.EditControls.UIButton()
        Me.bnWLBMoveToWLB = New Janus.Windows.EditControls.UIButton()
        Me.lblWLBInfo = New System.Windows.Forms.Label()
        Me.bnWLBHideFolder = New Janus.Windows.EditControls.UIButton()
        Me.bnWLBShowFolder = New Janus.Windows.EditControls.UIButton()
        Me.bnWLBCreateFolder = New Janus.Windows.EditControls.UIButton()
        Me.bnWLBGetState = New Janus.Windows.EditControls.UIButton()
        Me.bnWLBMoveToInbox = New Janus.Windows.EditControls.UIButton()
        Me.jsccWLBEndTime = New Janus.Windows.CalendarCombo.CalendarCombo()
        Me.jsccWLBStartTime = New Janus.Windows.CalendarCombo.CalendarCombo()
        Me.lblTo = New System.Windows.Forms.Label()
        Me.jsccWLBStartDate = New Janus.Windows.CalendarCombo.CalendarCombo()
        Me.lblFrom = New System.Windows.Forms.Label()
        Me.jsccWLBEndDate = New Janus.Windows.CalendarCombo.CalendarCombo()
        Me.cbWLBRuleExist = New Janus.Windows.EditControls.UICheckBox()
        Me.lblItemsInFolder = New System.Windows.Forms.Label()
        Me.lblPriority = New System.Windows.Forms.Label()
        Me.bnAdmin = New Janus.Windows.EditControls.UIButton()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.gbDefine = New System.Windows.Forms.GroupBox()
        Me.cbJustWLB = New Janus.Windows.EditControls.UICheckBox()
        CType(Me.OfficeFormAdorner1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        CType(Me.imgBorder, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbWLBAdmin.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel2.SuspendLayout()
        Me.gbDefine.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblSD
        '
        Me.lblSD.AutoSize = True
        Me.lblSD.Location = New System.Drawing.Point(168, 111)
        Me.lblSD.Name = "lblSD"
        Me.lblSD.Size = New System.Drawing.Size(71, 13)
        Me.lblSD.TabIndex = 129
        Me.lblSD.Text = "Service-Desk"
        '
        'btOk
        '
        Me.btOk.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btOk.Image = Global.OOFManager.My.Resources.Resources.check
        Me.btOk.Location = New System.Drawing.Point(465, 14)
        Me.btOk.Name = "btOk"
        Me.btOk.OfficeColorScheme = Janus.Windows.UI.OfficeColorScheme.Custom
        Me.btOk.Size = New System.Drawing.Size(84, 23)
        Me.btOk.TabIndex = 126
        Me.btOk.Text = "Ok"
        Me.btOk.VisualStyleManager = Me.VisualStyleManager1
        '
        'VisualStyleManager1
        '
        JanusColorScheme1.HighlightTextColor = System.Drawing.SystemColors.HighlightText
        JanusColorScheme1.Name = "Scheme2k7"
        JanusColorScheme1.OfficeColorScheme = Janus.Windows.Common.OfficeColorScheme.Custom
        JanusColorScheme1.OfficeCustomColor = System.Drawing.Color.Empty
        JanusColorScheme1.VisualStyle = Janus.Windows.Common.VisualStyle.Office2010
        Me.VisualStyleManager1.ColorSchemes.Add(JanusColorScheme1)
        '
        'btCancel
        '
        Me.btCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btCancel.Image = Global.OOFManager.My.Resources.Resources.delete
        Me.btCancel.Location = New System.Drawing.Point(557, 14)
        Me.btCancel.Name = "btCancel"
        Me.btCancel.OfficeColorScheme = Janus.Windows.UI.OfficeColorScheme.Custom
        Me.btCancel.Size = New System.Drawing.Size(84, 23)
        Me.btCancel.TabIndex = 127
        Me.btCancel.Text = "Cancel"
        Me.btCancel.VisualStyleManager = Me.VisualStyleManager1
        '
        'OfficeFormAdorner1
        '
        Me.OfficeFormAdorner1.Form = Me
        Me.OfficeFormAdorner1.OfficeColorScheme = Janus.Windows.Ribbon.OfficeColorScheme.Custom
        Me.OfficeFormAdorner1.VisualStyle = Janus.Windows.Ribbon.VisualStyle.Office2010
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.White
        Me.Panel1.Controls.Add(Me.imgBorder)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(654, 65)
        Me.Panel1.TabIndex = 131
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
        'lblTop
        '
        Me.lblTop.AutoSize = True
        Me.lblTop.Font = New System.Drawing.Font("Segoe UI", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTop.Location = New System.Drawing.Point(166, 75)
        Me.lblTop.Name = "lblTop"
        Me.lblTop.Size = New System.Drawing.Size(375, 25)
        Me.lblTop.TabIndex = 132
        Me.lblTop.Text = "Define your Options for Work-Life-Balance."
        '
        'gbWLBAdmin
        '
        Me.gbWLBAdmin.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.gbWLBAdmin.Controls.Add(Me.bnWLBDeleteFolder)
        Me.gbWLBAdmin.Controls.Add(Me.bnWLBGetRule)
        Me.gbWLBAdmin.Controls.Add(Me.bnWLBDeleteRule)
        Me.gbWLBAdmin.Controls.Add(Me.bnWLBCreateRule)
        Me.gbWLBAdmin.Controls.Add(Me.bnWLBMoveToWLB)
        Me.gbWLBAdmin.Controls.Add(Me.lblWLBInfo)
        Me.gbWLBAdmin.Controls.Add(Me.bnWLBHideFolder)
        Me.gbWLBAdmin.Controls.Add(Me.bnWLBShowFolder)
        Me.gbWLBAdmin.Controls.Add(Me.bnWLBCreateFolder)
        Me.gbWLBAdmin.Location = New System.Drawing.Point(9, 315)
        Me.gbWLBAdmin.Name = "gbWLBAdmin"
        Me.gbWLBAdmin.Size = New System.Drawing.Size(633, 126)
        Me.gbWLBAdmin.TabIndex = 133
        Me.gbWLBAdmin.TabStop = False
        Me.gbWLBAdmin.Text = "Work-Life-Balance"
        Me.gbWLBAdmin.Visible = False
        '
        'bnWLBDeleteFolder
        '
        Me.bnWLBDeleteFolder.Image = Global.OOFManager.My.Resources.Resources.folder_delete
        Me.bnWLBDeleteFolder.Location = New System.Drawing.Point(6, 49)
        Me.bnWLBDeleteFolder.Name = "bnWLBDeleteFolder"
        Me.bnWLBDeleteFolder.OfficeColorScheme = Janus.Windows.UI.OfficeColorScheme.Custom
        Me.bnWLBDeleteFolder.Size = New System.Drawing.Size(166, 23)
        Me.bnWLBDeleteFolder.TabIndex = 25
        Me.bnWLBDeleteFolder.Text = "Delete Folder"
        Me.bnWLBDeleteFolder.VisualStyleManager = Me.VisualStyleManager1
        '
        'bnWLBGetRule
        '
        Me.bnWLBGetRule.Image = Global.OOFManager.My.Resources.Resources.gearwheel_unknown
        Me.bnWLBGetRule.Location = New System.Drawing.Point(350, 78)
        Me.bnWLBGetRule.Name = "bnWLBGetRule"
        Me.bnWLBGetRule.OfficeColorScheme = Janus.Windows.UI.OfficeColorScheme.Custom
        Me.bnWLBGetRule.Size = New System.Drawing.Size(166, 23)
        Me.bnWLBGetRule.TabIndex = 23
        Me.bnWLBGetRule.Text = "Get Rule"
        Me.bnWLBGetRule.VisualStyleManager = Me.VisualStyleManager1
        '
        'bnWLBDeleteRule
        '
        Me.bnWLBDeleteRule.Image = Global.OOFManager.My.Resources.Resources.gearwheel_delete
        Me.bnWLBDeleteRule.Location = New System.Drawing.Point(178, 78)
        Me.bnWLBDeleteRule.Name = "bnWLBDeleteRule"
        Me.bnWLBDeleteRule.OfficeColorScheme = Janus.Windows.UI.OfficeColorScheme.Custom
        Me.bnWLBDeleteRule.Size = New System.Drawing.Size(166, 23)
        Me.bnWLBDeleteRule.TabIndex = 22
        Me.bnWLBDeleteRule.Text = "Delete Rule"
        Me.bnWLBDeleteRule.VisualStyleManager = Me.VisualStyleManager1
        '
        'bnWLBCreateRule
        '
        Me.bnWLBCreateRule.Image = Global.OOFManager.My.Resources.Resources.gearwheel_new
        Me.bnWLBCreateRule.Location = New System.Drawing.Point(6, 78)
        Me.bnWLBCreateRule.Name = "bnWLBCreateRule"
        Me.bnWLBCreateRule.OfficeColorScheme = Janus.Windows.UI.OfficeColorScheme.Custom
        Me.bnWLBCreateRule.Size = New System.Drawing.Size(166, 23)
        Me.bnWLBCreateRule.TabIndex = 21
        Me.bnWLBCreateRule.Text = "Create Rule"
        Me.bnWLBCreateRule.VisualStyleManager = Me.VisualStyleManager1
        '
        'bnWLBMoveToWLB
        '
        Me.bnWLBMoveToWLB.Image = Global.OOFManager.My.Resources.Resources.folder_out
        Me.bnWLBMoveToWLB.Location = New System.Drawing.Point(178, 49)
        Me.bnWLBMoveToWLB.Name = "bnWLBMoveToWLB"
        Me.bnWLBMoveToWLB.OfficeColorScheme = Janus.Windows.UI.OfficeColorScheme.Custom
        Me.bnWLBMoveToWLB.Size = New System.Drawing.Size(338, 23)
        Me.bnWLBMoveToWLB.TabIndex = 19
        Me.bnWLBMoveToWLB.Text = "To WLB Folder"
        Me.bnWLBMoveToWLB.VisualStyleManager = Me.VisualStyleManager1
        '
        'lblWLBInfo
        '
        Me.lblWLBInfo.AutoSize = True
        Me.lblWLBInfo.Location = New System.Drawing.Point(6, 107)
        Me.lblWLBInfo.Name = "lblWLBInfo"
        Me.lblWLBInfo.Size = New System.Drawing.Size(16, 13)
        Me.lblWLBInfo.TabIndex = 18
        Me.lblWLBInfo.Text = "..."
        '
        'bnWLBHideFolder
        '
        Me.bnWLBHideFolder.Image = Global.OOFManager.My.Resources.Resources.folder_forbidden
        Me.bnWLBHideFolder.Location = New System.Drawing.Point(350, 19)
        Me.bnWLBHideFolder.Name = "bnWLBHideFolder"
        Me.bnWLBHideFolder.OfficeColorScheme = Janus.Windows.UI.OfficeColorScheme.Custom
        Me.bnWLBHideFolder.Size = New System.Drawing.Size(166, 23)
        Me.bnWLBHideFolder.TabIndex = 17
        Me.bnWLBHideFolder.Text = "Hide Folder"
        Me.bnWLBHideFolder.VisualStyleManager = Me.VisualStyleManager1
        '
        'bnWLBShowFolder
        '
        Me.bnWLBShowFolder.Image = Global.OOFManager.My.Resources.Resources.folder_view
        Me.bnWLBShowFolder.Location = New System.Drawing.Point(178, 19)
        Me.bnWLBShowFolder.Name = "bnWLBShowFolder"
        Me.bnWLBShowFolder.OfficeColorScheme = Janus.Windows.UI.OfficeColorScheme.Custom
        Me.bnWLBShowFolder.Size = New System.Drawing.Size(166, 23)
        Me.bnWLBShowFolder.TabIndex = 16
        Me.bnWLBShowFolder.Text = "Show Folder"
        Me.bnWLBShowFolder.VisualStyleManager = Me.VisualStyleManager1
        '
        'bnWLBCreateFolder
        '
        Me.bnWLBCreateFolder.Image = Global.OOFManager.My.Resources.Resources.folder_new
        Me.bnWLBCreateFolder.Location = New System.Drawing.Point(6, 19)
        Me.bnWLBCreateFolder.Name = "bnWLBCreateFolder"
        Me.bnWLBCreateFolder.OfficeColorScheme = Janus.Windows.UI.OfficeColorScheme.Custom
        Me.bnWLBCreateFolder.Size = New System.Drawing.Size(166, 23)
        Me.bnWLBCreateFolder.TabIndex = 15
        Me.bnWLBCreateFolder.Text = "Create Folder"
        Me.bnWLBCreateFolder.VisualStyleManager = Me.VisualStyleManager1
        '
        'bnWLBGetState
        '
        Me.bnWLBGetState.Image = Global.OOFManager.My.Resources.Resources.clipboard_checks
        Me.bnWLBGetState.Location = New System.Drawing.Point(171, 139)
        Me.bnWLBGetState.Name = "bnWLBGetState"
        Me.bnWLBGetState.OfficeColorScheme = Janus.Windows.UI.OfficeColorScheme.Custom
        Me.bnWLBGetState.Size = New System.Drawing.Size(231, 23)
        Me.bnWLBGetState.TabIndex = 24
        Me.bnWLBGetState.Text = "Get state"
        Me.bnWLBGetState.VisualStyleManager = Me.VisualStyleManager1
        '
        'bnWLBMoveToInbox
        '
        Me.bnWLBMoveToInbox.Image = Global.OOFManager.My.Resources.Resources.folder_into
        Me.bnWLBMoveToInbox.Location = New System.Drawing.Point(171, 168)
        Me.bnWLBMoveToInbox.Name = "bnWLBMoveToInbox"
        Me.bnWLBMoveToInbox.OfficeColorScheme = Janus.Windows.UI.OfficeColorScheme.Custom
        Me.bnWLBMoveToInbox.Size = New System.Drawing.Size(231, 23)
        Me.bnWLBMoveToInbox.TabIndex = 20
        Me.bnWLBMoveToInbox.Text = "To Inbox"
        Me.bnWLBMoveToInbox.VisualStyleManager = Me.VisualStyleManager1
        '
        'jsccWLBEndTime
        '
        Me.jsccWLBEndTime.CustomFormat = "HH:mm"
        Me.jsccWLBEndTime.DateFormat = Janus.Windows.CalendarCombo.DateFormat.Time
        Me.jsccWLBEndTime.DropDownCalendar.OfficeColorScheme = Janus.Windows.CalendarCombo.OfficeColorScheme.Custom
        Me.jsccWLBEndTime.DropDownCalendar.VisualStyle = Janus.Windows.CalendarCombo.VisualStyle.Office2010
        Me.jsccWLBEndTime.Location = New System.Drawing.Point(220, 48)
        Me.jsccWLBEndTime.MinuteIncrement = 30
        Me.jsccWLBEndTime.Name = "jsccWLBEndTime"
        Me.jsccWLBEndTime.OfficeColorScheme = Janus.Windows.CalendarCombo.OfficeColorScheme.Custom
        Me.jsccWLBEndTime.ShowDropDown = False
        Me.jsccWLBEndTime.ShowUpDown = True
        Me.jsccWLBEndTime.Size = New System.Drawing.Size(95, 20)
        Me.jsccWLBEndTime.TabIndex = 145
        Me.jsccWLBEndTime.Value = New Date(2004, 1, 2, 0, 0, 0, 0)
        Me.jsccWLBEndTime.VisualStyle = Janus.Windows.CalendarCombo.VisualStyle.Office2010
        Me.jsccWLBEndTime.VisualStyleManager = Me.VisualStyleManager1
        '
        'jsccWLBStartTime
        '
        Me.jsccWLBStartTime.CustomFormat = "HH:mm"
        Me.jsccWLBStartTime.DateFormat = Janus.Windows.CalendarCombo.DateFormat.Time
        Me.jsccWLBStartTime.DropDownCalendar.OfficeColorScheme = Janus.Windows.CalendarCombo.OfficeColorScheme.Custom
        Me.jsccWLBStartTime.DropDownCalendar.VisualStyle = Janus.Windows.CalendarCombo.VisualStyle.Office2010
        Me.jsccWLBStartTime.DropDownRows = 10
        Me.jsccWLBStartTime.Location = New System.Drawing.Point(220, 22)
        Me.jsccWLBStartTime.MinuteIncrement = 30
        Me.jsccWLBStartTime.Name = "jsccWLBStartTime"
        Me.jsccWLBStartTime.OfficeColorScheme = Janus.Windows.CalendarCombo.OfficeColorScheme.Custom
        Me.jsccWLBStartTime.ShowDropDown = False
        Me.jsccWLBStartTime.ShowUpDown = True
        Me.jsccWLBStartTime.Size = New System.Drawing.Size(95, 20)
        Me.jsccWLBStartTime.TabIndex = 142
        Me.jsccWLBStartTime.Value = New Date(2004, 1, 2, 0, 0, 0, 0)
        Me.jsccWLBStartTime.VisualStyle = Janus.Windows.CalendarCombo.VisualStyle.Office2010
        Me.jsccWLBStartTime.VisualStyleManager = Me.VisualStyleManager1
        '
        'lblTo
        '
        Me.lblTo.AutoSize = True
        Me.lblTo.BackColor = System.Drawing.Color.Transparent
        Me.lblTo.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblTo.Location = New System.Drawing.Point(8, 53)
        Me.lblTo.Name = "lblTo"
        Me.lblTo.Size = New System.Drawing.Size(23, 13)
        Me.lblTo.TabIndex = 143
        Me.lblTo.Text = "To:"
        '
        'jsccWLBStartDate
        '
        Me.jsccWLBStartDate.DropDownCalendar.OfficeColorScheme = Janus.Windows.CalendarCombo.OfficeColorScheme.Custom
        Me.jsccWLBStartDate.DropDownCalendar.VisualStyle = Janus.Windows.CalendarCombo.VisualStyle.Office2010
        Me.jsccWLBStartDate.Location = New System.Drawing.Point(84, 22)
        Me.jsccWLBStartDate.Name = "jsccWLBStartDate"
        Me.jsccWLBStartDate.OfficeColorScheme = Janus.Windows.CalendarCombo.OfficeColorScheme.Custom
        Me.jsccWLBStartDate.Size = New System.Drawing.Size(130, 20)
        Me.jsccWLBStartDate.TabIndex = 141
        Me.jsccWLBStartDate.VisualStyle = Janus.Windows.CalendarCombo.VisualStyle.Office2010
        Me.jsccWLBStartDate.VisualStyleManager = Me.VisualStyleManager1
        '
        'lblFrom
        '
        Me.lblFrom.AutoSize = True
        Me.lblFrom.BackColor = System.Drawing.Color.Transparent
        Me.lblFrom.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblFrom.Location = New System.Drawing.Point(8, 27)
        Me.lblFrom.Name = "lblFrom"
        Me.lblFrom.Size = New System.Drawing.Size(33, 13)
        Me.lblFrom.TabIndex = 140
        Me.lblFrom.Text = "From:"
        '
        'jsccWLBEndDate
        '
        Me.jsccWLBEndDate.DropDownCalendar.OfficeColorScheme = Janus.Windows.CalendarCombo.OfficeColorScheme.Custom
        Me.jsccWLBEndDate.DropDownCalendar.VisualStyle = Janus.Windows.CalendarCombo.VisualStyle.Office2010
        Me.jsccWLBEndDate.Location = New System.Drawing.Point(84, 48)
        Me.jsccWLBEndDate.Name = "jsccWLBEndDate"
        Me.jsccWLBEndDate.OfficeColorScheme = Janus.Windows.CalendarCombo.OfficeColorScheme.Custom
        Me.jsccWLBEndDate.Size = New System.Drawing.Size(130, 20)
        Me.jsccWLBEndDate.TabIndex = 144
        Me.jsccWLBEndDate.VisualStyle = Janus.Windows.CalendarCombo.VisualStyle.Office2010
        Me.jsccWLBEndDate.VisualStyleManager = Me.VisualStyleManager1
        '
        'cbWLBRuleExist
        '
        Me.cbWLBRuleExist.AutoSize = True
        Me.cbWLBRuleExist.Enabled = False
        Me.cbWLBRuleExist.Location = New System.Drawing.Point(421, 139)
        Me.cbWLBRuleExist.Name = "cbWLBRuleExist"
        Me.cbWLBRuleExist.OfficeColorScheme = Janus.Windows.UI.OfficeColorScheme.Custom
        Me.cbWLBRuleExist.Size = New System.Drawing.Size(94, 17)
        Me.cbWLBRuleExist.TabIndex = 146
        Me.cbWLBRuleExist.Text = "WLB-Rule exist"
        Me.cbWLBRuleExist.VisualStyleManager = Me.VisualStyleManager1
        '
        'lblItemsInFolder
        '
        Me.lblItemsInFolder.AutoSize = True
        Me.lblItemsInFolder.Location = New System.Drawing.Point(418, 173)
        Me.lblItemsInFolder.Name = "lblItemsInFolder"
        Me.lblItemsInFolder.Size = New System.Drawing.Size(87, 13)
        Me.lblItemsInFolder.TabIndex = 147
        Me.lblItemsInFolder.Text = "Items in Folder: 0"
        '
        'lblPriority
        '
        Me.lblPriority.AutoSize = True
        Me.lblPriority.Location = New System.Drawing.Point(15, 215)
        Me.lblPriority.Name = "lblPriority"
        Me.lblPriority.Size = New System.Drawing.Size(50, 13)
        Me.lblPriority.TabIndex = 148
        Me.lblPriority.Text = "Priority: 0"
        '
        'bnAdmin
        '
        Me.bnAdmin.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.bnAdmin.Image = Global.OOFManager.My.Resources.Resources.gearwheel
        Me.bnAdmin.Location = New System.Drawing.Point(12, 289)
        Me.bnAdmin.Name = "bnAdmin"
        Me.bnAdmin.OfficeColorScheme = Janus.Windows.UI.OfficeColorScheme.Custom
        Me.bnAdmin.Size = New System.Drawing.Size(166, 23)
        Me.bnAdmin.TabIndex = 149
        Me.bnAdmin.VisualStyleManager = Me.VisualStyleManager1
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = Global.OOFManager.My.Resources.Resources.scales
        Me.PictureBox1.Location = New System.Drawing.Point(12, 75)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(128, 128)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBox1.TabIndex = 130
        Me.PictureBox1.TabStop = False
        '
        'Panel2
        '
        Me.Panel2.BackColor = System.Drawing.Color.White
        Me.Panel2.Controls.Add(Me.btOk)
        Me.Panel2.Controls.Add(Me.btCancel)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel2.Location = New System.Drawing.Point(0, 448)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(654, 51)
        Me.Panel2.TabIndex = 150
        '
        'gbDefine
        '
        Me.gbDefine.Controls.Add(Me.jsccWLBEndTime)
        Me.gbDefine.Controls.Add(Me.jsccWLBStartTime)
        Me.gbDefine.Controls.Add(Me.lblTo)
        Me.gbDefine.Controls.Add(Me.jsccWLBStartDate)
        Me.gbDefine.Controls.Add(Me.lblFrom)
        Me.gbDefine.Controls.Add(Me.jsccWLBEndDate)
        Me.gbDefine.Location = New System.Drawing.Point(166, 203)
        Me.gbDefine.Name = "gbDefine"
        Me.gbDefine.Size = New System.Drawing.Size(343, 78)
        Me.gbDefine.TabIndex = 151
        Me.gbDefine.TabStop = False
        Me.gbDefine.Text = "Define Date and Time"
        '
        'cbJustWLB
        '
        Me.cbJustWLB.AutoSize = True
        Me.cbJustWLB.Location = New System.Drawing.Point(200, 291)
        Me.cbJustWLB.Name = "cbJustWLB"
        Me.cbJustWLB.OfficeColorScheme = Janus.Windows.UI.OfficeColorScheme.Custom
        Me.cbJustWLB.Size = New System.Drawing.Size(241, 17)
        Me.cbJustWLB.TabIndex = 152
        Me.cbJustWLB.Text = "Just WLB-Entry - Do not send Automatic Reply"
        Me.cbJustWLB.Visible = False
        Me.cbJustWLB.VisualStyleManager = Me.VisualStyleManager1
        '
        'WorkLifeBalance
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(654, 499)
        Me.Controls.Add(Me.cbJustWLB)
        Me.Controls.Add(Me.gbDefine)
        Me.Controls.Add(Me.bnWLBGetState)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.bnAdmin)
        Me.Controls.Add(Me.lblPriority)
        Me.Controls.Add(Me.lblItemsInFolder)
        Me.Controls.Add(Me.cbWLBRuleExist)
        Me.Controls.Add(Me.bnWLBMoveToInbox)
        Me.Controls.Add(Me.gbWLBAdmin)
        Me.Controls.Add(Me.lblTop)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.PictureBox1)
        Me.Controls.Add(Me.lblSD)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MinimumSize = New System.Drawing.Size(591, 463)
        Me.Name = "WorkLifeBalance"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "WorkLifeBalance"
        CType(Me.OfficeFormAdorner1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        CType(Me.imgBorder, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbWLBAdmin.ResumeLayout(False)
        Me.gbWLBAdmin.PerformLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel2.ResumeLayout(False)
        Me.gbDefine.ResumeLayout(False)
        Me.gbDefine.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblSD As System.Windows.Forms.Label
    Friend WithEvents btOk As Janus.Windows.EditControls.UIButton
    Friend WithEvents VisualStyleManager1 As Janus.Windows.Common.VisualStyleManager
    Friend WithEvents btCancel As Janus.Windows.EditControls.UIButton
    Friend WithEvents OfficeFormAdorner1 As Janus.Windows.Ribbon.OfficeFormAdorner
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Public WithEvents imgBorder As System.Windows.Forms.PictureBox
    Friend WithEvents lblTop As System.Windows.Forms.Label
    Friend WithEvents gbWLBAdmin As System.Windows.Forms.GroupBox
    Friend WithEvents bnWLBDeleteRule As Janus.Windows.EditControls.UIButton
    Friend WithEvents bnWLBCreateRule As Janus.Windows.EditControls.UIButton
    Friend WithEvents bnWLBMoveToInbox As Janus.Windows.EditControls.UIButton
    Friend WithEvents bnWLBMoveToWLB As Janus.Windows.EditControls.UIButton
    Friend WithEvents lblWLBInfo As System.Windows.Forms.Label
    Friend WithEvents bnWLBHideFolder As Janus.Windows.EditControls.UIButton
    Friend WithEvents bnWLBShowFolder As Janus.Windows.EditControls.UIButton
    Friend WithEvents bnWLBCreateFolder As Janus.Windows.EditControls.UIButton
    Private WithEvents jsccWLBEndTime As Janus.Windows.CalendarCombo.CalendarCombo
    Private WithEvents jsccWLBStartTime As Janus.Windows.CalendarCombo.CalendarCombo
    Friend WithEvents lblTo As System.Windows.Forms.Label
    Friend WithEvents jsccWLBStartDate As Janus.Windows.CalendarCombo.CalendarCombo
    Friend WithEvents lblFrom As System.Windows.Forms.Label
    Friend WithEvents jsccWLBEndDate As Janus.Windows.CalendarCombo.CalendarCombo
    Friend WithEvents cbWLBRuleExist As Janus.Windows.EditControls.UICheckBox
    Friend WithEvents bnWLBGetRule As Janus.Windows.EditControls.UIButton
    Friend WithEvents bnWLBGetState As Janus.Windows.EditControls.UIButton
    Friend WithEvents lblItemsInFolder As System.Windows.Forms.Label
    Friend WithEvents lblPriority As System.Windows.Forms.Label
    Friend WithEvents bnWLBDeleteFolder As Janus.Windows.EditControls.UIButton
    Friend WithEvents bnAdmin As Janus.Windows.EditControls.UIButton
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents gbDefine As System.Windows.Forms.GroupBox
    Friend WithEvents cbJustWLB As Janus.Windows.EditControls.UICheckBox
End Class
