<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DateEditorForm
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
        Me.lblUser = New System.Windows.Forms.Label()
        Me.tbUser = New Janus.Windows.GridEX.EditControls.EditBox()
        Me.lblForward = New System.Windows.Forms.Label()
        Me.tbForward = New Janus.Windows.GridEX.EditControls.EditBox()
        Me.jcbOOF = New System.Windows.Forms.RadioButton()
        Me.jcbSched = New System.Windows.Forms.RadioButton()
        Me.lblFrom = New System.Windows.Forms.Label()
        Me.jsccStartDate = New Janus.Windows.CalendarCombo.CalendarCombo()
        Me.jsccStartTime = New Janus.Windows.CalendarCombo.CalendarCombo()
        Me.lblTo = New System.Windows.Forms.Label()
        Me.jsccEndDate = New Janus.Windows.CalendarCombo.CalendarCombo()
        Me.jsccEndTime = New Janus.Windows.CalendarCombo.CalendarCombo()
        Me.lblSwitch = New System.Windows.Forms.Label()
        Me.jsccSwitchDate = New Janus.Windows.CalendarCombo.CalendarCombo()
        Me.jsccSwitchTime = New Janus.Windows.CalendarCombo.CalendarCombo()
        Me.uiSwitchOnNow = New Janus.Windows.EditControls.UIButton()
        Me.bnUseFromTime = New Janus.Windows.EditControls.UIButton()
        Me.lblTimezone = New System.Windows.Forms.Label()
        Me.cboTimezone = New Janus.Windows.EditControls.UIComboBox()
        Me.lblNotes = New System.Windows.Forms.Label()
        Me.cboNotes = New Janus.Windows.EditControls.UIComboBox()
        Me.lblCategory = New System.Windows.Forms.Label()
        Me.cboCategory = New Janus.Windows.EditControls.UIComboBox()
        Me.lblTemplate = New System.Windows.Forms.Label()
        Me.cboTemplate = New Janus.Windows.EditControls.UIComboBox()
        Me.lblNotice = New System.Windows.Forms.Label()
        Me.tbnotesXtnd = New Janus.Windows.GridEX.EditControls.EditBox()
        Me.btRecurrence = New Janus.Windows.EditControls.UIButton()
        Me.gbOptions = New Janus.Windows.EditControls.UIGroupBox()
        Me.rbAppointmenttype0 = New System.Windows.Forms.RadioButton()
        Me.rbAppointmenttype1 = New System.Windows.Forms.RadioButton()
        Me.rbAppointmenttype2 = New System.Windows.Forms.RadioButton()
        Me.gbRecipient = New Janus.Windows.EditControls.UIGroupBox()
        Me.cbSendOutside = New Janus.Windows.EditControls.UICheckBox()
        Me.rbSendAll = New System.Windows.Forms.RadioButton()
        Me.rbSendJustKnown = New System.Windows.Forms.RadioButton()
        Me.uiGBPreview = New Janus.Windows.EditControls.UIGroupBox()
        Me.btPreview = New Janus.Windows.EditControls.UIButton()
        Me.cbUseSameMessage = New Janus.Windows.EditControls.UICheckBox()
        Me.lblMessage = New System.Windows.Forms.Label()
        Me.tbPreview = New System.Windows.Forms.TextBox()
        Me.lbMessageInternal = New System.Windows.Forms.Label()
        Me.tbPreviewInternal = New System.Windows.Forms.TextBox()
        Me.lblInputRequired = New System.Windows.Forms.Label()
        Me.btOk = New Janus.Windows.EditControls.UIButton()
        Me.btCancel = New Janus.Windows.EditControls.UIButton()
        CType(Me.gbOptions, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbOptions.SuspendLayout()
        CType(Me.gbRecipient, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbRecipient.SuspendLayout()
        CType(Me.uiGBPreview, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.uiGBPreview.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblUser
        '
        Me.lblUser.Location = New System.Drawing.Point(12, 16)
        Me.lblUser.Text = "User:"
        Me.lblUser.Name = "lblUser"
        Me.lblUser.AutoSize = True
        '
        'tbUser
        '
        Me.tbUser.Location = New System.Drawing.Point(110, 12)
        Me.tbUser.Size = New System.Drawing.Size(300, 22)
        Me.tbUser.BackColor = System.Drawing.Color.PaleGreen
        Me.tbUser.ButtonStyle = Janus.Windows.GridEX.EditControls.EditButtonStyle.Ellipsis
        Me.tbUser.Name = "tbUser"
        Me.tbUser.TabIndex = 0
        '
        'lblForward
        '
        Me.lblForward.Location = New System.Drawing.Point(12, 44)
        Me.lblForward.Text = "Deputy:"
        Me.lblForward.Name = "lblForward"
        Me.lblForward.AutoSize = True
        '
        'tbForward
        '
        Me.tbForward.Location = New System.Drawing.Point(110, 40)
        Me.tbForward.Size = New System.Drawing.Size(300, 22)
        Me.tbForward.ButtonStyle = Janus.Windows.GridEX.EditControls.EditButtonStyle.Ellipsis
        Me.tbForward.Name = "tbForward"
        Me.tbForward.TabIndex = 1
        '
        'jcbOOF
        '
        Me.jcbOOF.Location = New System.Drawing.Point(110, 70)
        Me.jcbOOF.Text = "All day - out Of office"
        Me.jcbOOF.Name = "jcbOOF"
        Me.jcbOOF.TabIndex = 2
        Me.jcbOOF.AutoSize = True
        '
        'jcbSched
        '
        Me.jcbSched.Location = New System.Drawing.Point(270, 70)
        Me.jcbSched.Text = "Scheduled out of office"
        Me.jcbSched.Name = "jcbSched"
        Me.jcbSched.TabIndex = 3
        Me.jcbSched.AutoSize = True
        '
        'lblFrom
        '
        Me.lblFrom.Location = New System.Drawing.Point(12, 102)
        Me.lblFrom.Text = "From:"
        Me.lblFrom.Name = "lblFrom"
        Me.lblFrom.AutoSize = True
        '
        'jsccStartDate
        '
        Me.jsccStartDate.Location = New System.Drawing.Point(110, 98)
        Me.jsccStartDate.Size = New System.Drawing.Size(110, 22)
        Me.jsccStartDate.Name = "jsccStartDate"
        Me.jsccStartDate.TabIndex = 4
        '
        'jsccStartTime
        '
        Me.jsccStartTime.CustomFormat = "HH:mm"
        Me.jsccStartTime.DateFormat = Janus.Windows.CalendarCombo.DateFormat.Time
        Me.jsccStartTime.MinuteIncrement = 30
        Me.jsccStartTime.ShowUpDown = True
        Me.jsccStartTime.Location = New System.Drawing.Point(226, 98)
        Me.jsccStartTime.Size = New System.Drawing.Size(64, 22)
        Me.jsccStartTime.Name = "jsccStartTime"
        Me.jsccStartTime.TabIndex = 5
        '
        'lblTo
        '
        Me.lblTo.Location = New System.Drawing.Point(12, 130)
        Me.lblTo.Text = "To:"
        Me.lblTo.Name = "lblTo"
        Me.lblTo.AutoSize = True
        '
        'jsccEndDate
        '
        Me.jsccEndDate.Location = New System.Drawing.Point(110, 126)
        Me.jsccEndDate.Size = New System.Drawing.Size(110, 22)
        Me.jsccEndDate.Name = "jsccEndDate"
        Me.jsccEndDate.TabIndex = 6
        '
        'jsccEndTime
        '
        Me.jsccEndTime.CustomFormat = "HH:mm"
        Me.jsccEndTime.DateFormat = Janus.Windows.CalendarCombo.DateFormat.Time
        Me.jsccEndTime.MinuteIncrement = 30
        Me.jsccEndTime.ShowUpDown = True
        Me.jsccEndTime.Location = New System.Drawing.Point(226, 126)
        Me.jsccEndTime.Size = New System.Drawing.Size(64, 22)
        Me.jsccEndTime.Name = "jsccEndTime"
        Me.jsccEndTime.TabIndex = 7
        '
        'lblSwitch
        '
        Me.lblSwitch.Location = New System.Drawing.Point(12, 158)
        Me.lblSwitch.Text = "Switch at:"
        Me.lblSwitch.Name = "lblSwitch"
        Me.lblSwitch.AutoSize = True
        '
        'jsccSwitchDate
        '
        Me.jsccSwitchDate.Location = New System.Drawing.Point(110, 154)
        Me.jsccSwitchDate.Size = New System.Drawing.Size(110, 22)
        Me.jsccSwitchDate.Name = "jsccSwitchDate"
        Me.jsccSwitchDate.TabIndex = 8
        '
        'jsccSwitchTime
        '
        Me.jsccSwitchTime.CustomFormat = "HH:mm"
        Me.jsccSwitchTime.DateFormat = Janus.Windows.CalendarCombo.DateFormat.Time
        Me.jsccSwitchTime.MinuteIncrement = 30
        Me.jsccSwitchTime.ShowUpDown = True
        Me.jsccSwitchTime.Location = New System.Drawing.Point(226, 154)
        Me.jsccSwitchTime.Size = New System.Drawing.Size(64, 22)
        Me.jsccSwitchTime.Name = "jsccSwitchTime"
        Me.jsccSwitchTime.TabIndex = 9
        '
        'uiSwitchOnNow
        '
        Me.uiSwitchOnNow.Location = New System.Drawing.Point(296, 154)
        Me.uiSwitchOnNow.Size = New System.Drawing.Size(50, 22)
        Me.uiSwitchOnNow.Text = "Now"
        Me.uiSwitchOnNow.Name = "uiSwitchOnNow"
        Me.uiSwitchOnNow.TabIndex = 10
        '
        'bnUseFromTime
        '
        Me.bnUseFromTime.Location = New System.Drawing.Point(350, 154)
        Me.bnUseFromTime.Size = New System.Drawing.Size(100, 22)
        Me.bnUseFromTime.Text = "use start time"
        Me.bnUseFromTime.Name = "bnUseFromTime"
        Me.bnUseFromTime.TabIndex = 11
        '
        'lblTimezone
        '
        Me.lblTimezone.Location = New System.Drawing.Point(12, 186)
        Me.lblTimezone.Text = "Timezone:"
        Me.lblTimezone.Name = "lblTimezone"
        Me.lblTimezone.AutoSize = True
        '
        'cboTimezone
        '
        Me.cboTimezone.Location = New System.Drawing.Point(110, 182)
        Me.cboTimezone.Size = New System.Drawing.Size(300, 22)
        Me.cboTimezone.Name = "cboTimezone"
        Me.cboTimezone.TabIndex = 12
        '
        'lblNotes
        '
        Me.lblNotes.Location = New System.Drawing.Point(12, 214)
        Me.lblNotes.Text = "*Subject:"
        Me.lblNotes.Name = "lblNotes"
        Me.lblNotes.AutoSize = True
        '
        'cboNotes
        '
        Me.cboNotes.Location = New System.Drawing.Point(110, 210)
        Me.cboNotes.Size = New System.Drawing.Size(300, 22)
        Me.cboNotes.BackColor = System.Drawing.Color.PaleGreen
        Me.cboNotes.Name = "cboNotes"
        Me.cboNotes.TabIndex = 13
        '
        'lblCategory
        '
        Me.lblCategory.Location = New System.Drawing.Point(12, 242)
        Me.lblCategory.Text = "Category:"
        Me.lblCategory.Name = "lblCategory"
        Me.lblCategory.AutoSize = True
        '
        'cboCategory
        '
        Me.cboCategory.Location = New System.Drawing.Point(110, 238)
        Me.cboCategory.Size = New System.Drawing.Size(300, 22)
        Me.cboCategory.Name = "cboCategory"
        Me.cboCategory.TabIndex = 14
        '
        'lblTemplate
        '
        Me.lblTemplate.Location = New System.Drawing.Point(12, 270)
        Me.lblTemplate.Text = "Template:"
        Me.lblTemplate.Name = "lblTemplate"
        Me.lblTemplate.AutoSize = True
        '
        'cboTemplate
        '
        Me.cboTemplate.Location = New System.Drawing.Point(110, 266)
        Me.cboTemplate.Size = New System.Drawing.Size(300, 22)
        Me.cboTemplate.Name = "cboTemplate"
        Me.cboTemplate.TabIndex = 15
        '
        'lblNotice
        '
        Me.lblNotice.Location = New System.Drawing.Point(12, 298)
        Me.lblNotice.Text = "Note:"
        Me.lblNotice.Name = "lblNotice"
        Me.lblNotice.AutoSize = True
        '
        'tbnotesXtnd
        '
        Me.tbnotesXtnd.Location = New System.Drawing.Point(110, 294)
        Me.tbnotesXtnd.Multiline = True
        Me.tbnotesXtnd.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.tbnotesXtnd.Size = New System.Drawing.Size(300, 56)
        Me.tbnotesXtnd.Name = "tbnotesXtnd"
        Me.tbnotesXtnd.TabIndex = 16
        '
        'btRecurrence
        '
        Me.btRecurrence.Location = New System.Drawing.Point(110, 358)
        Me.btRecurrence.Size = New System.Drawing.Size(150, 23)
        Me.btRecurrence.Text = "Recurrence..."
        Me.btRecurrence.Name = "btRecurrence"
        Me.btRecurrence.TabIndex = 17
        '
        'gbOptions
        '
        Me.gbOptions.Controls.Add(Me.rbAppointmenttype0)
        Me.gbOptions.Controls.Add(Me.rbAppointmenttype1)
        Me.gbOptions.Controls.Add(Me.rbAppointmenttype2)
        Me.gbOptions.Location = New System.Drawing.Point(430, 8)
        Me.gbOptions.Size = New System.Drawing.Size(318, 100)
        Me.gbOptions.Text = "Options"
        Me.gbOptions.Name = "gbOptions"
        Me.gbOptions.TabIndex = 18
        '
        'rbAppointmenttype0
        '
        Me.rbAppointmenttype0.Location = New System.Drawing.Point(12, 20)
        Me.rbAppointmenttype0.Text = "Default"
        Me.rbAppointmenttype0.Name = "rbAppointmenttype0"
        Me.rbAppointmenttype0.TabIndex = 0
        Me.rbAppointmenttype0.AutoSize = True
        '
        'rbAppointmenttype1
        '
        Me.rbAppointmenttype1.Location = New System.Drawing.Point(12, 44)
        Me.rbAppointmenttype1.Text = "Just a Calendar-Entry"
        Me.rbAppointmenttype1.Name = "rbAppointmenttype1"
        Me.rbAppointmenttype1.TabIndex = 1
        Me.rbAppointmenttype1.AutoSize = True
        '
        'rbAppointmenttype2
        '
        Me.rbAppointmenttype2.Location = New System.Drawing.Point(12, 68)
        Me.rbAppointmenttype2.Text = "No Calendar-Entry"
        Me.rbAppointmenttype2.Name = "rbAppointmenttype2"
        Me.rbAppointmenttype2.TabIndex = 2
        Me.rbAppointmenttype2.AutoSize = True
        '
        'gbRecipient
        '
        Me.gbRecipient.Controls.Add(Me.cbSendOutside)
        Me.gbRecipient.Controls.Add(Me.rbSendAll)
        Me.gbRecipient.Controls.Add(Me.rbSendJustKnown)
        Me.gbRecipient.Location = New System.Drawing.Point(430, 114)
        Me.gbRecipient.Size = New System.Drawing.Size(318, 104)
        Me.gbRecipient.Text = "Recipient"
        Me.gbRecipient.Name = "gbRecipient"
        Me.gbRecipient.TabIndex = 19
        '
        'cbSendOutside
        '
        Me.cbSendOutside.Location = New System.Drawing.Point(8, 16)
        Me.cbSendOutside.Size = New System.Drawing.Size(302, 34)
        Me.cbSendOutside.Text = "Send automatic Reply to recipient outside my Organisation"
        Me.cbSendOutside.Name = "cbSendOutside"
        Me.cbSendOutside.TabIndex = 0
        '
        'rbSendAll
        '
        Me.rbSendAll.Location = New System.Drawing.Point(24, 54)
        Me.rbSendAll.Text = "Send to all external recipients"
        Me.rbSendAll.Name = "rbSendAll"
        Me.rbSendAll.TabIndex = 1
        Me.rbSendAll.AutoSize = True
        '
        'rbSendJustKnown
        '
        Me.rbSendJustKnown.Location = New System.Drawing.Point(24, 76)
        Me.rbSendJustKnown.Text = "Send just to recipients inside of contact-list"
        Me.rbSendJustKnown.Name = "rbSendJustKnown"
        Me.rbSendJustKnown.TabIndex = 2
        Me.rbSendJustKnown.AutoSize = True
        '
        'uiGBPreview
        '
        Me.uiGBPreview.Controls.Add(Me.btPreview)
        Me.uiGBPreview.Controls.Add(Me.cbUseSameMessage)
        Me.uiGBPreview.Controls.Add(Me.lblMessage)
        Me.uiGBPreview.Controls.Add(Me.tbPreview)
        Me.uiGBPreview.Controls.Add(Me.lbMessageInternal)
        Me.uiGBPreview.Controls.Add(Me.tbPreviewInternal)
        Me.uiGBPreview.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.uiGBPreview.Location = New System.Drawing.Point(12, 390)
        Me.uiGBPreview.Size = New System.Drawing.Size(736, 200)
        Me.uiGBPreview.Text = "Preview (Changes are not saved)"
        Me.uiGBPreview.Name = "uiGBPreview"
        Me.uiGBPreview.TabIndex = 20
        '
        'btPreview
        '
        Me.btPreview.Location = New System.Drawing.Point(8, 18)
        Me.btPreview.Size = New System.Drawing.Size(150, 23)
        Me.btPreview.Text = "Refresh preview"
        Me.btPreview.Name = "btPreview"
        Me.btPreview.TabIndex = 0
        '
        'cbUseSameMessage
        '
        Me.cbUseSameMessage.Location = New System.Drawing.Point(170, 18)
        Me.cbUseSameMessage.Size = New System.Drawing.Size(400, 21)
        Me.cbUseSameMessage.Text = "Use same Message for external and internal"
        Me.cbUseSameMessage.Name = "cbUseSameMessage"
        Me.cbUseSameMessage.TabIndex = 1
        '
        'lblMessage
        '
        Me.lblMessage.Location = New System.Drawing.Point(8, 52)
        Me.lblMessage.Text = "Message:"
        Me.lblMessage.Name = "lblMessage"
        Me.lblMessage.AutoSize = True
        '
        'tbPreview
        '
        Me.tbPreview.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tbPreview.Location = New System.Drawing.Point(110, 48)
        Me.tbPreview.Multiline = True
        Me.tbPreview.ReadOnly = True
        Me.tbPreview.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.tbPreview.Size = New System.Drawing.Size(616, 68)
        Me.tbPreview.Name = "tbPreview"
        Me.tbPreview.TabIndex = 2
        '
        'lbMessageInternal
        '
        Me.lbMessageInternal.Location = New System.Drawing.Point(8, 126)
        Me.lbMessageInternal.Text = "Message internal:"
        Me.lbMessageInternal.Name = "lbMessageInternal"
        Me.lbMessageInternal.AutoSize = True
        '
        'tbPreviewInternal
        '
        Me.tbPreviewInternal.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tbPreviewInternal.Location = New System.Drawing.Point(110, 122)
        Me.tbPreviewInternal.Multiline = True
        Me.tbPreviewInternal.ReadOnly = True
        Me.tbPreviewInternal.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.tbPreviewInternal.Size = New System.Drawing.Size(616, 68)
        Me.tbPreviewInternal.Name = "tbPreviewInternal"
        Me.tbPreviewInternal.TabIndex = 3
        '
        'lblInputRequired
        '
        Me.lblInputRequired.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblInputRequired.BackColor = System.Drawing.Color.PaleGreen
        Me.lblInputRequired.Location = New System.Drawing.Point(12, 606)
        Me.lblInputRequired.Text = "* Input required"
        Me.lblInputRequired.Name = "lblInputRequired"
        Me.lblInputRequired.AutoSize = True
        '
        'btOk
        '
        Me.btOk.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btOk.Location = New System.Drawing.Point(576, 600)
        Me.btOk.Size = New System.Drawing.Size(84, 23)
        Me.btOk.Text = "Ok"
        Me.btOk.Name = "btOk"
        Me.btOk.TabIndex = 21
        '
        'btCancel
        '
        Me.btCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btCancel.Location = New System.Drawing.Point(664, 600)
        Me.btCancel.Size = New System.Drawing.Size(84, 23)
        Me.btCancel.Text = "Cancel"
        Me.btCancel.Name = "btCancel"
        Me.btCancel.TabIndex = 22
        '
        'DateEditorForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.ClientSize = New System.Drawing.Size(760, 634)
        Me.AcceptButton = Me.btOk
        Me.CancelButton = Me.btCancel
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Text = "New / Edit"
        Me.Controls.Add(Me.lblUser)
        Me.Controls.Add(Me.tbUser)
        Me.Controls.Add(Me.lblForward)
        Me.Controls.Add(Me.tbForward)
        Me.Controls.Add(Me.jcbOOF)
        Me.Controls.Add(Me.jcbSched)
        Me.Controls.Add(Me.lblFrom)
        Me.Controls.Add(Me.jsccStartDate)
        Me.Controls.Add(Me.jsccStartTime)
        Me.Controls.Add(Me.lblTo)
        Me.Controls.Add(Me.jsccEndDate)
        Me.Controls.Add(Me.jsccEndTime)
        Me.Controls.Add(Me.lblSwitch)
        Me.Controls.Add(Me.jsccSwitchDate)
        Me.Controls.Add(Me.jsccSwitchTime)
        Me.Controls.Add(Me.uiSwitchOnNow)
        Me.Controls.Add(Me.bnUseFromTime)
        Me.Controls.Add(Me.lblTimezone)
        Me.Controls.Add(Me.cboTimezone)
        Me.Controls.Add(Me.lblNotes)
        Me.Controls.Add(Me.cboNotes)
        Me.Controls.Add(Me.lblCategory)
        Me.Controls.Add(Me.cboCategory)
        Me.Controls.Add(Me.lblTemplate)
        Me.Controls.Add(Me.cboTemplate)
        Me.Controls.Add(Me.lblNotice)
        Me.Controls.Add(Me.tbnotesXtnd)
        Me.Controls.Add(Me.btRecurrence)
        Me.Controls.Add(Me.gbOptions)
        Me.Controls.Add(Me.gbRecipient)
        Me.Controls.Add(Me.uiGBPreview)
        Me.Controls.Add(Me.lblInputRequired)
        Me.Controls.Add(Me.btOk)
        Me.Controls.Add(Me.btCancel)
        Me.Name = "DateEditorForm"
        Me.uiGBPreview.ResumeLayout(False)
        CType(Me.uiGBPreview, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbRecipient.ResumeLayout(False)
        CType(Me.gbRecipient, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbOptions.ResumeLayout(False)
        CType(Me.gbOptions, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents lblUser As System.Windows.Forms.Label
    Friend WithEvents tbUser As Janus.Windows.GridEX.EditControls.EditBox
    Friend WithEvents lblForward As System.Windows.Forms.Label
    Friend WithEvents tbForward As Janus.Windows.GridEX.EditControls.EditBox
    Friend WithEvents jcbOOF As System.Windows.Forms.RadioButton
    Friend WithEvents jcbSched As System.Windows.Forms.RadioButton
    Friend WithEvents lblFrom As System.Windows.Forms.Label
    Friend WithEvents jsccStartDate As Janus.Windows.CalendarCombo.CalendarCombo
    Friend WithEvents jsccStartTime As Janus.Windows.CalendarCombo.CalendarCombo
    Friend WithEvents lblTo As System.Windows.Forms.Label
    Friend WithEvents jsccEndDate As Janus.Windows.CalendarCombo.CalendarCombo
    Friend WithEvents jsccEndTime As Janus.Windows.CalendarCombo.CalendarCombo
    Friend WithEvents lblSwitch As System.Windows.Forms.Label
    Friend WithEvents jsccSwitchDate As Janus.Windows.CalendarCombo.CalendarCombo
    Friend WithEvents jsccSwitchTime As Janus.Windows.CalendarCombo.CalendarCombo
    Friend WithEvents uiSwitchOnNow As Janus.Windows.EditControls.UIButton
    Friend WithEvents bnUseFromTime As Janus.Windows.EditControls.UIButton
    Friend WithEvents lblTimezone As System.Windows.Forms.Label
    Friend WithEvents cboTimezone As Janus.Windows.EditControls.UIComboBox
    Friend WithEvents lblNotes As System.Windows.Forms.Label
    Friend WithEvents cboNotes As Janus.Windows.EditControls.UIComboBox
    Friend WithEvents lblCategory As System.Windows.Forms.Label
    Friend WithEvents cboCategory As Janus.Windows.EditControls.UIComboBox
    Friend WithEvents lblTemplate As System.Windows.Forms.Label
    Friend WithEvents cboTemplate As Janus.Windows.EditControls.UIComboBox
    Friend WithEvents lblNotice As System.Windows.Forms.Label
    Friend WithEvents tbnotesXtnd As Janus.Windows.GridEX.EditControls.EditBox
    Friend WithEvents btRecurrence As Janus.Windows.EditControls.UIButton
    Friend WithEvents gbOptions As Janus.Windows.EditControls.UIGroupBox
    Friend WithEvents rbAppointmenttype0 As System.Windows.Forms.RadioButton
    Friend WithEvents rbAppointmenttype1 As System.Windows.Forms.RadioButton
    Friend WithEvents rbAppointmenttype2 As System.Windows.Forms.RadioButton
    Friend WithEvents gbRecipient As Janus.Windows.EditControls.UIGroupBox
    Friend WithEvents cbSendOutside As Janus.Windows.EditControls.UICheckBox
    Friend WithEvents rbSendAll As System.Windows.Forms.RadioButton
    Friend WithEvents rbSendJustKnown As System.Windows.Forms.RadioButton
    Friend WithEvents uiGBPreview As Janus.Windows.EditControls.UIGroupBox
    Friend WithEvents btPreview As Janus.Windows.EditControls.UIButton
    Friend WithEvents cbUseSameMessage As Janus.Windows.EditControls.UICheckBox
    Friend WithEvents lblMessage As System.Windows.Forms.Label
    Friend WithEvents tbPreview As System.Windows.Forms.TextBox
    Friend WithEvents lbMessageInternal As System.Windows.Forms.Label
    Friend WithEvents tbPreviewInternal As System.Windows.Forms.TextBox
    Friend WithEvents lblInputRequired As System.Windows.Forms.Label
    Friend WithEvents btOk As Janus.Windows.EditControls.UIButton
    Friend WithEvents btCancel As Janus.Windows.EditControls.UIButton
End Class
