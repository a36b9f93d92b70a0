<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class UserPreView
    Inherits ItemView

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

    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim gxDates_DesignTimeLayout As Janus.Windows.GridEX.GridEXLayout = New Janus.Windows.GridEX.GridEXLayout()
        Me.Ribbon1 = New Janus.Windows.Ribbon.Ribbon()
        Me.RibbonTab1 = New Janus.Windows.Ribbon.RibbonTab()
        Me.RibbonGroup2 = New Janus.Windows.Ribbon.RibbonGroup()
        Me.rgAccess = New Janus.Windows.Ribbon.RibbonGroup()
        Me.rgADRigths = New Janus.Windows.Ribbon.RibbonGroup()
        Me.bcAppointment = New Janus.Windows.Ribbon.ButtonCommand()
        Me.bceMail = New Janus.Windows.Ribbon.ButtonCommand()
        Me.bcTask = New Janus.Windows.Ribbon.ButtonCommand()
        Me.bcDelegates = New Janus.Windows.Ribbon.ButtonCommand()
        Me.lblUser = New System.Windows.Forms.Label()
        Me.llDetails = New System.Windows.Forms.LinkLabel()
        Me.uiPanel1 = New Janus.Windows.EditControls.UIGroupBox()
        Me.rbOofDisabled = New System.Windows.Forms.RadioButton()
        Me.rbOofEnabled = New System.Windows.Forms.RadioButton()
        Me.cbOofSchedule = New Janus.Windows.EditControls.UICheckBox()
        Me.lblFrom = New System.Windows.Forms.Label()
        Me.dtFrom = New Janus.Windows.CalendarCombo.CalendarCombo()
        Me.dtFromTime = New Janus.Windows.CalendarCombo.CalendarCombo()
        Me.lblTo = New System.Windows.Forms.Label()
        Me.dtTo = New Janus.Windows.CalendarCombo.CalendarCombo()
        Me.dtToTime = New Janus.Windows.CalendarCombo.CalendarCombo()
        Me.gbRecipient = New Janus.Windows.EditControls.UIGroupBox()
        Me.cbSendOutside = New Janus.Windows.EditControls.UICheckBox()
        Me.rbSendAll = New System.Windows.Forms.RadioButton()
        Me.rbSendJustKnown = New System.Windows.Forms.RadioButton()
        Me.lbMessage = New System.Windows.Forms.Label()
        Me.tbMessage = New Janus.Windows.GridEX.EditControls.EditBox()
        Me.lbMessageInternal = New System.Windows.Forms.Label()
        Me.tbMessageInternal = New Janus.Windows.GridEX.EditControls.EditBox()
        Me.cbUseSameMessage = New Janus.Windows.EditControls.UICheckBox()
        Me.lblMessageInfo = New System.Windows.Forms.Label()
        Me.btLoadTemplate = New Janus.Windows.EditControls.UIButton()
        Me.btReplaceVar = New Janus.Windows.EditControls.UIButton()
        Me.btSave = New Janus.Windows.EditControls.UIButton()
        Me.ForwardUserControl1 = New OOFManager.ForwardUserControl()
        Me.uiPanel2 = New Janus.Windows.EditControls.UIGroupBox()
        Me.gxDates = New Janus.Windows.GridEX.GridEX()
        Me.btDateNew = New Janus.Windows.EditControls.UIButton()
        Me.btDateEdit = New Janus.Windows.EditControls.UIButton()
        Me.btDateDelete = New Janus.Windows.EditControls.UIButton()
        CType(Me.Ribbon1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.uiPanel1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.uiPanel1.SuspendLayout()
        CType(Me.gbRecipient, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbRecipient.SuspendLayout()
        CType(Me.uiPanel2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.uiPanel2.SuspendLayout()
        CType(Me.gxDates, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Ribbon1 (not shown here: MainForm merges its groups into its own Start tab)
        '
        Me.Ribbon1.Name = "Ribbon1"
        Me.Ribbon1.Tabs.AddRange(New Janus.Windows.Ribbon.RibbonTab() {Me.RibbonTab1})
        '
        'RibbonTab1
        '
        Me.RibbonTab1.Groups.AddRange(New Janus.Windows.Ribbon.RibbonGroup() {Me.RibbonGroup2, Me.rgAccess, Me.rgADRigths})
        Me.RibbonTab1.Key = "rtView"
        Me.RibbonTab1.Name = "RibbonTab1"
        Me.RibbonTab1.Text = "Start"
        '
        'RibbonGroup2
        '
        Me.RibbonGroup2.Commands.AddRange(New Janus.Windows.Ribbon.CommandBase() {Me.bcAppointment})
        Me.RibbonGroup2.Key = "RibbonGroup2"
        Me.RibbonGroup2.Name = "RibbonGroup2"
        Me.RibbonGroup2.Text = "Schedule"
        '
        'rgAccess
        '
        Me.rgAccess.Commands.AddRange(New Janus.Windows.Ribbon.CommandBase() {Me.bceMail, Me.bcTask})
        Me.rgAccess.Key = "rgAccess"
        Me.rgAccess.Name = "rgAccess"
        Me.rgAccess.Text = "Access"
        '
        'rgADRigths
        '
        Me.rgADRigths.Commands.AddRange(New Janus.Windows.Ribbon.CommandBase() {Me.bcDelegates})
        Me.rgADRigths.Key = "rgADRigths"
        Me.rgADRigths.Name = "rgADRigths"
        Me.rgADRigths.Text = "Rights"
        '
        'bcAppointment
        '
        Me.bcAppointment.Key = "bcAppointment"
        Me.bcAppointment.Name = "bcAppointment"
        Me.bcAppointment.Text = "Appointments"
        '
        'bceMail
        '
        Me.bceMail.Key = "bceMail"
        Me.bceMail.Name = "bceMail"
        Me.bceMail.Text = "E-Mail"
        '
        'bcTask
        '
        Me.bcTask.Key = "bcTask"
        Me.bcTask.Name = "bcTask"
        Me.bcTask.Text = "Tasks"
        '
        'bcDelegates
        '
        Me.bcDelegates.Key = "bcDelegates"
        Me.bcDelegates.Name = "bcDelegates"
        Me.bcDelegates.Text = "Delegates..."
        '
        'lblUser
        '
        Me.lblUser.AutoSize = True
        Me.lblUser.Font = New System.Drawing.Font("Segoe UI", 12.0!)
        Me.lblUser.Location = New System.Drawing.Point(8, 6)
        Me.lblUser.Name = "lblUser"
        Me.lblUser.Text = "User"
        '
        'llDetails
        '
        Me.llDetails.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.llDetails.AutoSize = True
        Me.llDetails.Location = New System.Drawing.Point(620, 10)
        Me.llDetails.Name = "llDetails"
        Me.llDetails.Text = "Change absence state / Show more details"
        '
        'uiPanel1
        '
        Me.uiPanel1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.uiPanel1.Controls.Add(Me.rbOofDisabled)
        Me.uiPanel1.Controls.Add(Me.rbOofEnabled)
        Me.uiPanel1.Controls.Add(Me.cbOofSchedule)
        Me.uiPanel1.Controls.Add(Me.lblFrom)
        Me.uiPanel1.Controls.Add(Me.dtFrom)
        Me.uiPanel1.Controls.Add(Me.dtFromTime)
        Me.uiPanel1.Controls.Add(Me.lblTo)
        Me.uiPanel1.Controls.Add(Me.dtTo)
        Me.uiPanel1.Controls.Add(Me.dtToTime)
        Me.uiPanel1.Controls.Add(Me.gbRecipient)
        Me.uiPanel1.Controls.Add(Me.lbMessage)
        Me.uiPanel1.Controls.Add(Me.tbMessage)
        Me.uiPanel1.Controls.Add(Me.lbMessageInternal)
        Me.uiPanel1.Controls.Add(Me.tbMessageInternal)
        Me.uiPanel1.Controls.Add(Me.cbUseSameMessage)
        Me.uiPanel1.Controls.Add(Me.lblMessageInfo)
        Me.uiPanel1.Controls.Add(Me.btLoadTemplate)
        Me.uiPanel1.Controls.Add(Me.btReplaceVar)
        Me.uiPanel1.Controls.Add(Me.btSave)
        Me.uiPanel1.Location = New System.Drawing.Point(8, 34)
        Me.uiPanel1.Name = "uiPanel1"
        Me.uiPanel1.Size = New System.Drawing.Size(884, 376)
        Me.uiPanel1.TabIndex = 0
        Me.uiPanel1.Text = "Current Out of Office-State"
        '
        'rbOofDisabled
        '
        Me.rbOofDisabled.AutoSize = True
        Me.rbOofDisabled.Location = New System.Drawing.Point(12, 22)
        Me.rbOofDisabled.Name = "rbOofDisabled"
        Me.rbOofDisabled.TabIndex = 0
        Me.rbOofDisabled.Text = "In Office"
        '
        'rbOofEnabled
        '
        Me.rbOofEnabled.AutoSize = True
        Me.rbOofEnabled.Location = New System.Drawing.Point(12, 46)
        Me.rbOofEnabled.Name = "rbOofEnabled"
        Me.rbOofEnabled.TabIndex = 1
        Me.rbOofEnabled.Text = "Out of Office"
        '
        'cbOofSchedule
        '
        Me.cbOofSchedule.Location = New System.Drawing.Point(140, 44)
        Me.cbOofSchedule.Name = "cbOofSchedule"
        Me.cbOofSchedule.Size = New System.Drawing.Size(250, 21)
        Me.cbOofSchedule.TabIndex = 2
        Me.cbOofSchedule.Text = "Scheduled Out of Office"
        '
        'lblFrom
        '
        Me.lblFrom.AutoSize = True
        Me.lblFrom.Location = New System.Drawing.Point(158, 74)
        Me.lblFrom.Name = "lblFrom"
        Me.lblFrom.Text = "from:"
        '
        'dtFrom
        '
        Me.dtFrom.Location = New System.Drawing.Point(196, 70)
        Me.dtFrom.Name = "dtFrom"
        Me.dtFrom.Size = New System.Drawing.Size(110, 22)
        Me.dtFrom.TabIndex = 3
        '
        'dtFromTime
        '
        Me.dtFromTime.CustomFormat = "HH:mm"
        Me.dtFromTime.DateFormat = Janus.Windows.CalendarCombo.DateFormat.Time
        Me.dtFromTime.Location = New System.Drawing.Point(310, 70)
        Me.dtFromTime.MinuteIncrement = 30
        Me.dtFromTime.Name = "dtFromTime"
        Me.dtFromTime.ShowUpDown = True
        Me.dtFromTime.Size = New System.Drawing.Size(64, 22)
        Me.dtFromTime.TabIndex = 4
        '
        'lblTo
        '
        Me.lblTo.AutoSize = True
        Me.lblTo.Location = New System.Drawing.Point(384, 74)
        Me.lblTo.Name = "lblTo"
        Me.lblTo.Text = "to:"
        '
        'dtTo
        '
        Me.dtTo.Location = New System.Drawing.Point(410, 70)
        Me.dtTo.Name = "dtTo"
        Me.dtTo.Size = New System.Drawing.Size(110, 22)
        Me.dtTo.TabIndex = 5
        '
        'dtToTime
        '
        Me.dtToTime.CustomFormat = "HH:mm"
        Me.dtToTime.DateFormat = Janus.Windows.CalendarCombo.DateFormat.Time
        Me.dtToTime.Location = New System.Drawing.Point(524, 70)
        Me.dtToTime.MinuteIncrement = 30
        Me.dtToTime.Name = "dtToTime"
        Me.dtToTime.ShowUpDown = True
        Me.dtToTime.Size = New System.Drawing.Size(64, 22)
        Me.dtToTime.TabIndex = 6
        '
        'gbRecipient
        '
        Me.gbRecipient.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.gbRecipient.Controls.Add(Me.cbSendOutside)
        Me.gbRecipient.Controls.Add(Me.rbSendAll)
        Me.gbRecipient.Controls.Add(Me.rbSendJustKnown)
        Me.gbRecipient.Location = New System.Drawing.Point(616, 14)
        Me.gbRecipient.Name = "gbRecipient"
        Me.gbRecipient.Size = New System.Drawing.Size(260, 100)
        Me.gbRecipient.TabIndex = 7
        Me.gbRecipient.Text = "Recipient"
        '
        'cbSendOutside
        '
        Me.cbSendOutside.Location = New System.Drawing.Point(8, 16)
        Me.cbSendOutside.Name = "cbSendOutside"
        Me.cbSendOutside.Size = New System.Drawing.Size(246, 34)
        Me.cbSendOutside.TabIndex = 0
        Me.cbSendOutside.Text = "Send automatic Reply to recipient outside my Organisation"
        '
        'rbSendAll
        '
        Me.rbSendAll.AutoSize = True
        Me.rbSendAll.Location = New System.Drawing.Point(24, 52)
        Me.rbSendAll.Name = "rbSendAll"
        Me.rbSendAll.TabIndex = 1
        Me.rbSendAll.Text = "Send to all external recipients"
        '
        'rbSendJustKnown
        '
        Me.rbSendJustKnown.AutoSize = True
        Me.rbSendJustKnown.Location = New System.Drawing.Point(24, 74)
        Me.rbSendJustKnown.Name = "rbSendJustKnown"
        Me.rbSendJustKnown.TabIndex = 2
        Me.rbSendJustKnown.Text = "Send just to recipients inside of contact-list"
        '
        'lbMessage
        '
        Me.lbMessage.AutoSize = True
        Me.lbMessage.Location = New System.Drawing.Point(12, 102)
        Me.lbMessage.Name = "lbMessage"
        Me.lbMessage.Text = "Message:"
        '
        'tbMessage
        '
        Me.tbMessage.Location = New System.Drawing.Point(12, 118)
        Me.tbMessage.Multiline = True
        Me.tbMessage.Name = "tbMessage"
        Me.tbMessage.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.tbMessage.Size = New System.Drawing.Size(590, 90)
        Me.tbMessage.TabIndex = 8
        '
        'lbMessageInternal
        '
        Me.lbMessageInternal.AutoSize = True
        Me.lbMessageInternal.Location = New System.Drawing.Point(12, 212)
        Me.lbMessageInternal.Name = "lbMessageInternal"
        Me.lbMessageInternal.Text = "Message internal:"
        '
        'tbMessageInternal
        '
        Me.tbMessageInternal.Location = New System.Drawing.Point(12, 228)
        Me.tbMessageInternal.Multiline = True
        Me.tbMessageInternal.Name = "tbMessageInternal"
        Me.tbMessageInternal.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.tbMessageInternal.Size = New System.Drawing.Size(590, 90)
        Me.tbMessageInternal.TabIndex = 9
        '
        'cbUseSameMessage
        '
        Me.cbUseSameMessage.Location = New System.Drawing.Point(12, 324)
        Me.cbUseSameMessage.Name = "cbUseSameMessage"
        Me.cbUseSameMessage.Size = New System.Drawing.Size(400, 21)
        Me.cbUseSameMessage.TabIndex = 10
        Me.cbUseSameMessage.Text = "Use same Message for external and internal"
        '
        'lblMessageInfo
        '
        Me.lblMessageInfo.AutoSize = True
        Me.lblMessageInfo.Location = New System.Drawing.Point(12, 350)
        Me.lblMessageInfo.Name = "lblMessageInfo"
        Me.lblMessageInfo.Text = "The displayed message is updated automatically."
        '
        'btLoadTemplate
        '
        Me.btLoadTemplate.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btLoadTemplate.Location = New System.Drawing.Point(616, 118)
        Me.btLoadTemplate.Name = "btLoadTemplate"
        Me.btLoadTemplate.Size = New System.Drawing.Size(150, 23)
        Me.btLoadTemplate.TabIndex = 11
        Me.btLoadTemplate.Text = "Load Template..."
        '
        'btReplaceVar
        '
        Me.btReplaceVar.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btReplaceVar.Location = New System.Drawing.Point(616, 146)
        Me.btReplaceVar.Name = "btReplaceVar"
        Me.btReplaceVar.Size = New System.Drawing.Size(150, 23)
        Me.btReplaceVar.TabIndex = 12
        Me.btReplaceVar.Text = "Replace Variables"
        '
        'btSave
        '
        Me.btSave.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btSave.Location = New System.Drawing.Point(616, 342)
        Me.btSave.Name = "btSave"
        Me.btSave.Size = New System.Drawing.Size(150, 23)
        Me.btSave.TabIndex = 13
        Me.btSave.Text = "Save"
        '
        'ForwardUserControl1
        '
        Me.ForwardUserControl1.Location = New System.Drawing.Point(8, 414)
        Me.ForwardUserControl1.Name = "ForwardUserControl1"
        Me.ForwardUserControl1.Size = New System.Drawing.Size(666, 93)
        Me.ForwardUserControl1.TabIndex = 1
        '
        'uiPanel2
        '
        Me.uiPanel2.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.uiPanel2.Controls.Add(Me.gxDates)
        Me.uiPanel2.Controls.Add(Me.btDateNew)
        Me.uiPanel2.Controls.Add(Me.btDateEdit)
        Me.uiPanel2.Controls.Add(Me.btDateDelete)
        Me.uiPanel2.Location = New System.Drawing.Point(8, 512)
        Me.uiPanel2.Name = "uiPanel2"
        Me.uiPanel2.Size = New System.Drawing.Size(884, 200)
        Me.uiPanel2.TabIndex = 2
        Me.uiPanel2.Text = "Out of Office-Scheduler"
        '
        'gxDates
        '
        Me.gxDates.AllowEdit = Janus.Windows.GridEX.InheritableBoolean.[False]
        Me.gxDates.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        gxDates_DesignTimeLayout.LayoutString = "From=From;To=To;Subject=Subject"
        Me.gxDates.DesignTimeLayout = gxDates_DesignTimeLayout
        Me.gxDates.GroupByBoxVisible = False
        Me.gxDates.Location = New System.Drawing.Point(8, 18)
        Me.gxDates.Name = "gxDates"
        Me.gxDates.Size = New System.Drawing.Size(712, 174)
        Me.gxDates.TabIndex = 0
        '
        'btDateNew
        '
        Me.btDateNew.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btDateNew.Location = New System.Drawing.Point(728, 18)
        Me.btDateNew.Name = "btDateNew"
        Me.btDateNew.Size = New System.Drawing.Size(148, 23)
        Me.btDateNew.TabIndex = 1
        Me.btDateNew.Text = "New..."
        '
        'btDateEdit
        '
        Me.btDateEdit.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btDateEdit.Location = New System.Drawing.Point(728, 46)
        Me.btDateEdit.Name = "btDateEdit"
        Me.btDateEdit.Size = New System.Drawing.Size(148, 23)
        Me.btDateEdit.TabIndex = 2
        Me.btDateEdit.Text = "Edit..."
        '
        'btDateDelete
        '
        Me.btDateDelete.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btDateDelete.Location = New System.Drawing.Point(728, 74)
        Me.btDateDelete.Name = "btDateDelete"
        Me.btDateDelete.Size = New System.Drawing.Size(148, 23)
        Me.btDateDelete.TabIndex = 3
        Me.btDateDelete.Text = "Delete"
        '
        'UserPreView
        '
        Me.AutoScroll = True
        Me.Controls.Add(Me.lblUser)
        Me.Controls.Add(Me.llDetails)
        Me.Controls.Add(Me.uiPanel1)
        Me.Controls.Add(Me.ForwardUserControl1)
        Me.Controls.Add(Me.uiPanel2)
        Me.Name = "UserPreView"
        Me.Size = New System.Drawing.Size(900, 720)
        CType(Me.Ribbon1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.uiPanel1.ResumeLayout(False)
        Me.uiPanel1.PerformLayout()
        CType(Me.uiPanel1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbRecipient.ResumeLayout(False)
        Me.gbRecipient.PerformLayout()
        CType(Me.gbRecipient, System.ComponentModel.ISupportInitialize).EndInit()
        Me.uiPanel2.ResumeLayout(False)
        CType(Me.uiPanel2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gxDates, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents Ribbon1 As Janus.Windows.Ribbon.Ribbon
    Friend WithEvents RibbonTab1 As Janus.Windows.Ribbon.RibbonTab
    Friend WithEvents RibbonGroup2 As Janus.Windows.Ribbon.RibbonGroup
    Friend WithEvents rgAccess As Janus.Windows.Ribbon.RibbonGroup
    Friend WithEvents rgADRigths As Janus.Windows.Ribbon.RibbonGroup
    Friend WithEvents bcAppointment As Janus.Windows.Ribbon.ButtonCommand
    Friend WithEvents bceMail As Janus.Windows.Ribbon.ButtonCommand
    Friend WithEvents bcTask As Janus.Windows.Ribbon.ButtonCommand
    Friend WithEvents bcDelegates As Janus.Windows.Ribbon.ButtonCommand
    Friend WithEvents lblUser As System.Windows.Forms.Label
    Friend WithEvents llDetails As System.Windows.Forms.LinkLabel
    Friend WithEvents uiPanel1 As Janus.Windows.EditControls.UIGroupBox
    Friend WithEvents rbOofDisabled As System.Windows.Forms.RadioButton
    Friend WithEvents rbOofEnabled As System.Windows.Forms.RadioButton
    Friend WithEvents cbOofSchedule As Janus.Windows.EditControls.UICheckBox
    Friend WithEvents lblFrom As System.Windows.Forms.Label
    Friend WithEvents dtFrom As Janus.Windows.CalendarCombo.CalendarCombo
    Friend WithEvents dtFromTime As Janus.Windows.CalendarCombo.CalendarCombo
    Friend WithEvents lblTo As System.Windows.Forms.Label
    Friend WithEvents dtTo As Janus.Windows.CalendarCombo.CalendarCombo
    Friend WithEvents dtToTime As Janus.Windows.CalendarCombo.CalendarCombo
    Friend WithEvents gbRecipient As Janus.Windows.EditControls.UIGroupBox
    Friend WithEvents cbSendOutside As Janus.Windows.EditControls.UICheckBox
    Friend WithEvents rbSendAll As System.Windows.Forms.RadioButton
    Friend WithEvents rbSendJustKnown As System.Windows.Forms.RadioButton
    Friend WithEvents lbMessage As System.Windows.Forms.Label
    Friend WithEvents tbMessage As Janus.Windows.GridEX.EditControls.EditBox
    Friend WithEvents lbMessageInternal As System.Windows.Forms.Label
    Friend WithEvents tbMessageInternal As Janus.Windows.GridEX.EditControls.EditBox
    Friend WithEvents cbUseSameMessage As Janus.Windows.EditControls.UICheckBox
    Friend WithEvents lblMessageInfo As System.Windows.Forms.Label
    Friend WithEvents btLoadTemplate As Janus.Windows.EditControls.UIButton
    Friend WithEvents btReplaceVar As Janus.Windows.EditControls.UIButton
    Friend WithEvents btSave As Janus.Windows.EditControls.UIButton
    Friend WithEvents ForwardUserControl1 As OOFManager.ForwardUserControl
    Friend WithEvents uiPanel2 As Janus.Windows.EditControls.UIGroupBox
    Friend WithEvents gxDates As Janus.Windows.GridEX.GridEX
    Friend WithEvents btDateNew As Janus.Windows.EditControls.UIButton
    Friend WithEvents btDateEdit As Janus.Windows.EditControls.UIButton
    Friend WithEvents btDateDelete As Janus.Windows.EditControls.UIButton
End Class
