Partial Class frmOptions
    Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponentPart3()
        Me.cbNoOwnAD.Name = "cbNoOwnAD"
        Me.cbNoOwnAD.OfficeColorScheme = Janus.Windows.UI.OfficeColorScheme.Silver
        Me.cbNoOwnAD.Size = New System.Drawing.Size(144, 19)
        Me.cbNoOwnAD.TabIndex = 145
        Me.cbNoOwnAD.Text = "No own Active Directory"
        Me.cbNoOwnAD.VisualStyleManager = Me.VisualStyleManager1
        '
        'lblhlptbEWSSettingsUrl
        '
        Me.lblhlptbEWSSettingsUrl.AutoSize = True
        Me.lblhlptbEWSSettingsUrl.Location = New System.Drawing.Point(116, 96)
        Me.lblhlptbEWSSettingsUrl.Name = "lblhlptbEWSSettingsUrl"
        Me.lblhlptbEWSSettingsUrl.Size = New System.Drawing.Size(209, 13)
        Me.lblhlptbEWSSettingsUrl.TabIndex = 8
        Me.lblhlptbEWSSettingsUrl.Text = "https://mail.yourdomain.com/galveno-oof.xml"
        '
        'tbEWSSettingsUrl
        '
        Me.tbEWSSettingsUrl.Location = New System.Drawing.Point(124, 73)
        Me.tbEWSSettingsUrl.Name = "tbEWSSettingsUrl"
        Me.tbEWSSettingsUrl.Size = New System.Drawing.Size(380, 22)
        Me.tbEWSSettingsUrl.TabIndex = 2
        Me.tbEWSSettingsUrl.VisualStyleManager = Me.VisualStyleManager1
        '
        'cbNoOwnExchange
        '
        Me.cbNoOwnExchange.AutoSize = True
        Me.cbNoOwnExchange.BackColor = System.Drawing.Color.Transparent
        Me.cbNoOwnExchange.Location = New System.Drawing.Point(592, 21)
        Me.cbNoOwnExchange.Name = "cbNoOwnExchange"
        Me.cbNoOwnExchange.OfficeColorScheme = Janus.Windows.UI.OfficeColorScheme.Silver
        Me.cbNoOwnExchange.Size = New System.Drawing.Size(148, 19)
        Me.cbNoOwnExchange.TabIndex = 144
        Me.cbNoOwnExchange.Text = "No own Exchange Server"
        Me.cbNoOwnExchange.VisualStyleManager = Me.VisualStyleManager1
        '
        'lbltbEWSSettingsUrl
        '
        Me.lbltbEWSSettingsUrl.AutoSize = True
        Me.lbltbEWSSettingsUrl.BackColor = System.Drawing.Color.Transparent
        Me.lbltbEWSSettingsUrl.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lbltbEWSSettingsUrl.Location = New System.Drawing.Point(27, 77)
        Me.lbltbEWSSettingsUrl.Name = "lbltbEWSSettingsUrl"
        Me.lbltbEWSSettingsUrl.Size = New System.Drawing.Size(76, 13)
        Me.lbltbEWSSettingsUrl.TabIndex = 6
        Me.lbltbEWSSettingsUrl.Text = "Settings-URL:"
        '
        'lblhlptbEWSServerUrl
        '
        Me.lblhlptbEWSServerUrl.AutoSize = True
        Me.lblhlptbEWSServerUrl.Location = New System.Drawing.Point(408, 53)
        Me.lblhlptbEWSServerUrl.Name = "lblhlptbEWSServerUrl"
        Me.lblhlptbEWSServerUrl.Size = New System.Drawing.Size(117, 13)
        Me.lblhlptbEWSServerUrl.TabIndex = 5
        Me.lblhlptbEWSServerUrl.Text = "mail.yourdomain.com"
        '
        'cbMultiServer
        '
        Me.cbMultiServer.AutoSize = True
        Me.cbMultiServer.BackColor = System.Drawing.Color.Transparent
        Me.cbMultiServer.Location = New System.Drawing.Point(592, 71)
        Me.cbMultiServer.Name = "cbMultiServer"
        Me.cbMultiServer.OfficeColorScheme = Janus.Windows.UI.OfficeColorScheme.Silver
        Me.cbMultiServer.Size = New System.Drawing.Size(110, 19)
        Me.cbMultiServer.TabIndex = 2
        Me.cbMultiServer.Text = "Use Autodiscover"
        Me.cbMultiServer.VisualStyleManager = Me.VisualStyleManager1
        '
        'lblhlptbEWSMail
        '
        Me.lblhlptbEWSMail.AutoSize = True
        Me.lblhlptbEWSMail.Location = New System.Drawing.Point(408, 29)
        Me.lblhlptbEWSMail.Name = "lblhlptbEWSMail"
        Me.lblhlptbEWSMail.Size = New System.Drawing.Size(156, 13)
        Me.lblhlptbEWSMail.TabIndex = 2
        Me.lblhlptbEWSMail.Text = "oofservice@yourdomain.com"
        '
        'tbEWSServerUrl
        '
        Me.tbEWSServerUrl.BackColor = System.Drawing.Color.PaleGreen
        Me.tbEWSServerUrl.Location = New System.Drawing.Point(124, 49)
        Me.tbEWSServerUrl.Name = "tbEWSServerUrl"
        Me.tbEWSServerUrl.Size = New System.Drawing.Size(252, 22)
        Me.tbEWSServerUrl.TabIndex = 1
        Me.tbEWSServerUrl.VisualStyleManager = Me.VisualStyleManager1
        '
        'lbltbEWSServerUrl
        '
        Me.lbltbEWSServerUrl.AutoSize = True
        Me.lbltbEWSServerUrl.BackColor = System.Drawing.Color.Transparent
        Me.lbltbEWSServerUrl.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lbltbEWSServerUrl.Location = New System.Drawing.Point(27, 53)
        Me.lbltbEWSServerUrl.Name = "lbltbEWSServerUrl"
        Me.lbltbEWSServerUrl.Size = New System.Drawing.Size(65, 13)
        Me.lbltbEWSServerUrl.TabIndex = 3
        Me.lbltbEWSServerUrl.Text = "Server-URL:"
        '
        'tbEWSMail
        '
        Me.tbEWSMail.BackColor = System.Drawing.Color.PaleGreen
        Me.tbEWSMail.Location = New System.Drawing.Point(124, 25)
        Me.tbEWSMail.Name = "tbEWSMail"
        Me.tbEWSMail.Size = New System.Drawing.Size(252, 22)
        Me.tbEWSMail.TabIndex = 0
        Me.tbEWSMail.VisualStyleManager = Me.VisualStyleManager1
        '
        'lbltbEWSMail
        '
        Me.lbltbEWSMail.AutoSize = True
        Me.lbltbEWSMail.BackColor = System.Drawing.Color.Transparent
        Me.lbltbEWSMail.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lbltbEWSMail.Location = New System.Drawing.Point(27, 29)
        Me.lbltbEWSMail.Name = "lbltbEWSMail"
        Me.lbltbEWSMail.Size = New System.Drawing.Size(32, 13)
        Me.lbltbEWSMail.TabIndex = 0
        Me.lbltbEWSMail.Text = "Mail:"
        '
        'UiTabPage2
        '
        Me.UiTabPage2.Controls.Add(Me.chkJustSwitchFullDay)
        Me.UiTabPage2.Controls.Add(Me.lblhlptxtGroupTemplates)
        Me.UiTabPage2.Controls.Add(Me.txtGroupTemplates)
        Me.UiTabPage2.Controls.Add(Me.lbltxtGroupTemplates)
        Me.UiTabPage2.Controls.Add(Me.chkAllowRecurrenceApps)
        Me.UiTabPage2.Controls.Add(Me.lblReCreate)
        Me.UiTabPage2.Controls.Add(Me.bnStartRecreate)
        Me.UiTabPage2.Controls.Add(Me.iudLoadBevoreItems)
        Me.UiTabPage2.Controls.Add(Me.iudLoadAfterMonth)
        Me.UiTabPage2.Controls.Add(Me.iudLoadBevoreMonth)
        Me.UiTabPage2.Controls.Add(Me.lbl1LoadBevoreItems)
        Me.UiTabPage2.Controls.Add(Me.lbl1LoadAfterMonth)
        Me.UiTabPage2.Controls.Add(Me.lblLoadBevoreItems)
        Me.UiTabPage2.Controls.Add(Me.lblLoadAfterMonth)
        Me.UiTabPage2.Controls.Add(Me.lblLoadBevoreMonth)
        Me.UiTabPage2.Controls.Add(Me.lblMonth)
        Me.UiTabPage2.Controls.Add(Me.iudDuration)
        Me.UiTabPage2.Controls.Add(Me.lblMaxAppLength)
        Me.UiTabPage2.Controls.Add(Me.chkPublicFolderIsRessource)
        Me.UiTabPage2.Controls.Add(Me.chkShowCalendarOptions)
        Me.UiTabPage2.Controls.Add(Me.chkAllowTemplateInDate)
        Me.UiTabPage2.Controls.Add(Me.chkAllowScheduledDate)
        Me.UiTabPage2.Controls.Add(Me.lblhlptxtDFStr)
        Me.UiTabPage2.Controls.Add(Me.lbltxtDFStr)
        Me.UiTabPage2.Controls.Add(Me.txtDFStr)
        Me.UiTabPage2.Controls.Add(Me.chkSetLocal)
        Me.UiTabPage2.Controls.Add(Me.cboWeekstart)
        Me.UiTabPage2.Controls.Add(Me.chkSetPublic)
        Me.UiTabPage2.Controls.Add(Me.lbltxtPublicArt)
        Me.UiTabPage2.Controls.Add(Me.tbDaydifference)
        Me.UiTabPage2.Controls.Add(Me.txtPublicArt)
        Me.UiTabPage2.Controls.Add(Me.lblDaydifference)
        Me.UiTabPage2.Controls.Add(Me.lbltxtPublic)
        Me.UiTabPage2.Controls.Add(Me.tbWorkingdays)
        Me.UiTabPage2.Controls.Add(Me.txtPublic)
        Me.UiTabPage2.Controls.Add(Me.lblWorkingday)
        Me.UiTabPage2.Controls.Add(Me.chkSetOnly)
        Me.UiTabPage2.Controls.Add(Me.lblWeekstart)
        Me.UiTabPage2.Location = New System.Drawing.Point(1, 21)
        Me.UiTabPage2.Name = "UiTabPage2"
        Me.UiTabPage2.Size = New System.Drawing.Size(976, 532)
        Me.UiTabPage2.TabStop = True
        Me.UiTabPage2.Text = "Calendar"
        '
        'chkJustSwitchFullDay
        '
        Me.chkJustSwitchFullDay.AutoSize = True
        Me.chkJustSwitchFullDay.BackColor = System.Drawing.Color.Transparent
        Me.chkJustSwitchFullDay.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkJustSwitchFullDay.Location = New System.Drawing.Point(445, 142)
        Me.chkJustSwitchFullDay.Name = "chkJustSwitchFullDay"
        Me.chkJustSwitchFullDay.OfficeColorScheme = Janus.Windows.UI.OfficeColorScheme.Silver
        Me.chkJustSwitchFullDay.Size = New System.Drawing.Size(203, 19)
        Me.chkJustSwitchFullDay.TabIndex = 104
        Me.chkJustSwitchFullDay.Text = "Just switch FULL-DAY Appointments"
        Me.chkJustSwitchFullDay.VisualStyleManager = Me.VisualStyleManager1
        '
        'lblhlptxtGroupTemplates
        '
        Me.lblhlptxtGroupTemplates.AutoSize = True
        Me.lblhlptxtGroupTemplates.BackColor = System.Drawing.Color.Transparent
        Me.lblhlptxtGroupTemplates.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblhlptxtGroupTemplates.Location = New System.Drawing.Point(148, 190)
        Me.lblhlptxtGroupTemplates.Name = "lblhlptxtGroupTemplates"
        Me.lblhlptxtGroupTemplates.Size = New System.Drawing.Size(203, 13)
        Me.lblhlptxtGroupTemplates.TabIndex = 103
        Me.lblhlptxtGroupTemplates.Text = "On empty Group all users have access!"
        '
        'txtGroupTemplates
        '
        Me.txtGroupTemplates.Location = New System.Drawing.Point(151, 167)
        Me.txtGroupTemplates.Name = "txtGroupTemplates"
        Me.txtGroupTemplates.Size = New System.Drawing.Size(252, 22)
        Me.txtGroupTemplates.TabIndex = 102
        Me.txtGroupTemplates.VisualStyleManager = Me.VisualStyleManager1
        '
        'lbltxtGroupTemplates
        '
        Me.lbltxtGroupTemplates.AutoSize = True
        Me.lbltxtGroupTemplates.BackColor = System.Drawing.Color.Transparent
        Me.lbltxtGroupTemplates.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lbltxtGroupTemplates.Location = New System.Drawing.Point(59, 171)
        Me.lbltxtGroupTemplates.Name = "lbltxtGroupTemplates"
        Me.lbltxtGroupTemplates.Size = New System.Drawing.Size(88, 13)
        Me.lbltxtGroupTemplates.TabIndex = 101
        Me.lbltxtGroupTemplates.Text = "Only AD Group:"
        Me.lbltxtGroupTemplates.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'chkAllowRecurrenceApps
        '
        Me.chkAllowRecurrenceApps.AutoSize = True
        Me.chkAllowRecurrenceApps.BackColor = System.Drawing.Color.Transparent
        Me.chkAllowRecurrenceApps.Location = New System.Drawing.Point(151, 117)
        Me.chkAllowRecurrenceApps.Name = "chkAllowRecurrenceApps"
        Me.chkAllowRecurrenceApps.OfficeColorScheme = Janus.Windows.UI.OfficeColorScheme.Silver
        Me.chkAllowRecurrenceApps.Size = New System.Drawing.Size(187, 19)
        Me.chkAllowRecurrenceApps.TabIndex = 99
        Me.chkAllowRecurrenceApps.Text = "Allow Recurrence-Appointments"
        Me.chkAllowRecurrenceApps.VisualStyleManager = Me.VisualStyleManager1
        '
        'lblReCreate
        '
        Me.lblReCreate.BackColor = System.Drawing.Color.Transparent
        Me.lblReCreate.Location = New System.Drawing.Point(148, 396)
        Me.lblReCreate.Name = "lblReCreate"
        Me.lblReCreate.Size = New System.Drawing.Size(632, 33)
        Me.lblReCreate.TabIndex = 98
        Me.lblReCreate.Text = "Re-Create Appointments in Public-Folder (Delete Appointments in that Folder befor" &
    "e!)"
        '
        'bnStartRecreate
        '
        Me.bnStartRecreate.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.bnStartRecreate.Image = My.Resources.Resources.gearwheels
        Me.bnStartRecreate.Location = New System.Drawing.Point(151, 438)
        Me.bnStartRecreate.Name = "bnStartRecreate"
        Me.bnStartRecreate.OfficeColorScheme = Janus.Windows.UI.OfficeColorScheme.Silver
        Me.bnStartRecreate.Size = New System.Drawing.Size(107, 27)
        Me.bnStartRecreate.TabIndex = 97
        Me.bnStartRecreate.Text = "Start"
        Me.bnStartRecreate.VisualStyleManager = Me.VisualStyleManager1
        '
        'iudLoadBevoreItems
        '
        Me.iudLoadBevoreItems.Location = New System.Drawing.Point(604, 98)
        Me.iudLoadBevoreItems.Name = "iudLoadBevoreItems"
        Me.iudLoadBevoreItems.Size = New System.Drawing.Size(53, 22)
        Me.iudLoadBevoreItems.TabIndex = 95
        Me.iudLoadBevoreItems.Value = 1
        Me.iudLoadBevoreItems.VisualStyleManager = Me.VisualStyleManager1
        '
        'iudLoadAfterMonth
        '
        Me.iudLoadAfterMonth.Location = New System.Drawing.Point(604, 70)
        Me.iudLoadAfterMonth.Maximum = 21
        Me.iudLoadAfterMonth.Minimum = 1
        Me.iudLoadAfterMonth.Name = "iudLoadAfterMonth"
        Me.iudLoadAfterMonth.Size = New System.Drawing.Size(53, 22)
        Me.iudLoadAfterMonth.TabIndex = 94
        Me.iudLoadAfterMonth.Value = 1
        Me.iudLoadAfterMonth.VisualStyleManager = Me.VisualStyleManager1
        '
        'iudLoadBevoreMonth
        '
        Me.iudLoadBevoreMonth.Location = New System.Drawing.Point(604, 42)
        Me.iudLoadBevoreMonth.Maximum = 21
        Me.iudLoadBevoreMonth.Minimum = 1
        Me.iudLoadBevoreMonth.Name = "iudLoadBevoreMonth"
        Me.iudLoadBevoreMonth.Size = New System.Drawing.Size(53, 22)
        Me.iudLoadBevoreMonth.TabIndex = 93
        Me.iudLoadBevoreMonth.Value = 1
        Me.iudLoadBevoreMonth.VisualStyleManager = Me.VisualStyleManager1
        '
        'lbl1LoadBevoreItems
        '
        Me.lbl1LoadBevoreItems.AutoSize = True
        Me.lbl1LoadBevoreItems.BackColor = System.Drawing.Color.Transparent
        Me.lbl1LoadBevoreItems.Cursor = System.Windows.Forms.Cursors.Default
        Me.lbl1LoadBevoreItems.Font = New System.Drawing.Font("Segoe UI", 8.25!)
        Me.lbl1LoadBevoreItems.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbl1LoadBevoreItems.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lbl1LoadBevoreItems.Location = New System.Drawing.Point(664, 103)
        Me.lbl1LoadBevoreItems.Name = "lbl1LoadBevoreItems"
        Me.lbl1LoadBevoreItems.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lbl1LoadBevoreItems.Size = New System.Drawing.Size(90, 13)
        Me.lbl1LoadBevoreItems.TabIndex = 92
        Me.lbl1LoadBevoreItems.Tag = ""
        Me.lbl1LoadBevoreItems.Text = "(Items, max. 100)"
        Me.lbl1LoadBevoreItems.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lbl1LoadAfterMonth
        '
        Me.lbl1LoadAfterMonth.BackColor = System.Drawing.Color.Transparent
        Me.lbl1LoadAfterMonth.Cursor = System.Windows.Forms.Cursors.Default
        Me.lbl1LoadAfterMonth.Font = New System.Drawing.Font("Segoe UI", 8.25!)
        Me.lbl1LoadAfterMonth.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbl1LoadAfterMonth.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lbl1LoadAfterMonth.Location = New System.Drawing.Point(664, 53)
        Me.lbl1LoadAfterMonth.Name = "lbl1LoadAfterMonth"
        Me.lbl1LoadAfterMonth.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lbl1LoadAfterMonth.Size = New System.Drawing.Size(87, 32)
        Me.lbl1LoadAfterMonth.TabIndex = 91
        Me.lbl1LoadAfterMonth.Tag = ""
        Me.lbl1LoadAfterMonth.Text = "(month, max. 22 in sum)"
        Me.lbl1LoadAfterMonth.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblLoadBevoreItems
        '
        Me.lblLoadBevoreItems.AutoSize = True
        Me.lblLoadBevoreItems.BackColor = System.Drawing.Color.Transparent
        Me.lblLoadBevoreItems.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblLoadBevoreItems.Font = New System.Drawing.Font("Segoe UI", 8.25!)
        Me.lblLoadBevoreItems.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblLoadBevoreItems.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblLoadBevoreItems.Location = New System.Drawing.Point(442, 103)
        Me.lblLoadBevoreItems.Name = "lblLoadBevoreItems"
        Me.lblLoadBevoreItems.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblLoadBevoreItems.Size = New System.Drawing.Size(143, 13)
        Me.lblLoadBevoreItems.TabIndex = 88
        Me.lblLoadBevoreItems.Tag = ""
        Me.lblLoadBevoreItems.Text = "Show before today (0=all):"
        Me.lblLoadBevoreItems.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblLoadAfterMonth
        '
        Me.lblLoadAfterMonth.AutoSize = True
        Me.lblLoadAfterMonth.BackColor = System.Drawing.Color.Transparent
        Me.lblLoadAfterMonth.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblLoadAfterMonth.Font = New System.Drawing.Font("Segoe UI", 8.25!)
        Me.lblLoadAfterMonth.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblLoadAfterMonth.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblLoadAfterMonth.Location = New System.Drawing.Point(442, 75)
        Me.lblLoadAfterMonth.Name = "lblLoadAfterMonth"
        Me.lblLoadAfterMonth.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblLoadAfterMonth.Size = New System.Drawing.Size(98, 13)
        Me.lblLoadAfterMonth.TabIndex = 86
        Me.lblLoadAfterMonth.Tag = ""
        Me.lblLoadAfterMonth.Text = "Show after today:"
        Me.lblLoadAfterMonth.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblLoadBevoreMonth
        '
        Me.lblLoadBevoreMonth.AutoSize = True
        Me.lblLoadBevoreMonth.BackColor = System.Drawing.Color.Transparent
        Me.lblLoadBevoreMonth.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblLoadBevoreMonth.Font = New System.Drawing.Font("Segoe UI", 8.25!)
        Me.lblLoadBevoreMonth.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblLoadBevoreMonth.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblLoadBevoreMonth.Location = New System.Drawing.Point(442, 47)
        Me.lblLoadBevoreMonth.Name = "lblLoadBevoreMonth"
        Me.lblLoadBevoreMonth.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblLoadBevoreMonth.Size = New System.Drawing.Size(108, 13)
        Me.lblLoadBevoreMonth.TabIndex = 84
        Me.lblLoadBevoreMonth.Tag = ""
        Me.lblLoadBevoreMonth.Text = "Show before today:"
        Me.lblLoadBevoreMonth.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblMonth
        '
        Me.lblMonth.AutoSize = True
        Me.lblMonth.BackColor = System.Drawing.Color.Transparent
        Me.lblMonth.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblMonth.Location = New System.Drawing.Point(663, 19)
        Me.lblMonth.Name = "lblMonth"
        Me.lblMonth.Size = New System.Drawing.Size(117, 13)
        Me.lblMonth.TabIndex = 83
        Me.lblMonth.Text = "month (max. 6, def. 6)"
        '
        'iudDuration
        '
        Me.iudDuration.Location = New System.Drawing.Point(604, 14)
        Me.iudDuration.Maximum = 6
        Me.iudDuration.Minimum = 1
        Me.iudDuration.Name = "iudDuration"
        Me.iudDuration.Size = New System.Drawing.Size(53, 22)
        Me.iudDuration.TabIndex = 82
        Me.iudDuration.Value = 1
        Me.iudDuration.VisualStyleManager = Me.VisualStyleManager1
        '
        'lblMaxAppLength
        '
        Me.lblMaxAppLength.AutoSize = True
        Me.lblMaxAppLength.BackColor = System.Drawing.Color.Transparent
        Me.lblMaxAppLength.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblMaxAppLength.Location = New System.Drawing.Point(442, 19)
        Me.lblMaxAppLength.Name = "lblMaxAppLength"
        Me.lblMaxAppLength.Size = New System.Drawing.Size(154, 13)
        Me.lblMaxAppLength.TabIndex = 80
        Me.lblMaxAppLength.Text = "Max. Appointment Duration:"
        Me.lblMaxAppLength.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'UiTabPage6
        '
        Me.UiTabPage6.Controls.Add(Me.gbWorkLifeBalance)
        Me.UiTabPage6.Controls.Add(Me.chkSendDelegateReport)
        Me.UiTabPage6.Controls.Add(Me.chkAllowCalendar)
        Me.UiTabPage6.Controls.Add(Me.chkAllowTask)
        Me.UiTabPage6.Controls.Add(Me.txtDelegateConfig)
        Me.UiTabPage6.Controls.Add(Me.lbltxtDelegateConfig)
        Me.UiTabPage6.Controls.Add(Me.lblhlptxtGroupDelegate)
        Me.UiTabPage6.Controls.Add(Me.chkAllowDelegate)
        Me.UiTabPage6.Controls.Add(Me.txtGroupDelegate)
        Me.UiTabPage6.Controls.Add(Me.lbltxtGroupDelegate)
        Me.UiTabPage6.Controls.Add(Me.lblhlptxtHideCategoryMail)
        Me.UiTabPage6.Controls.Add(Me.txtHideCategoryMail)
        Me.UiTabPage6.Controls.Add(Me.lbltxtHideCategoryMail)
        Me.UiTabPage6.Controls.Add(Me.lblhlptxtGroup)
        Me.UiTabPage6.Controls.Add(Me.chkAllowEMail)
        Me.UiTabPage6.Controls.Add(Me.txtGroup)
        Me.UiTabPage6.Controls.Add(Me.lbltxtGroup)
        Me.UiTabPage6.Location = New System.Drawing.Point(1, 21)
        Me.UiTabPage6.Name = "UiTabPage6"
        Me.UiTabPage6.Size = New System.Drawing.Size(976, 532)
        Me.UiTabPage6.TabStop = True
        Me.UiTabPage6.Text = "Access"
        '
        'gbWorkLifeBalance
        '
        Me.gbWorkLifeBalance.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.gbWorkLifeBalance.BackColor = System.Drawing.Color.Transparent
        Me.gbWorkLifeBalance.Controls.Add(Me.lblhlptbWLBGroup)
        Me.gbWorkLifeBalance.Controls.Add(Me.tbWLBGroup)
        Me.gbWorkLifeBalance.Controls.Add(Me.lblWLBGroup)
        Me.gbWorkLifeBalance.Controls.Add(Me.cbWLBAllowPrivate)
        Me.gbWorkLifeBalance.Controls.Add(Me.cbWLBActive)
        Me.gbWorkLifeBalance.FrameStyle = Janus.Windows.EditControls.FrameStyle.Group
        Me.gbWorkLifeBalance.Location = New System.Drawing.Point(36, 377)
        Me.gbWorkLifeBalance.Name = "gbWorkLifeBalance"
        Me.gbWorkLifeBalance.OfficeColorScheme = Janus.Windows.UI.OfficeColorScheme.Silver
        Me.gbWorkLifeBalance.Size = New System.Drawing.Size(895, 150)
        Me.gbWorkLifeBalance.TabIndex = 4
        Me.gbWorkLifeBalance.Text = "Work-Life-Balance (WLB)"
        Me.gbWorkLifeBalance.VisualStyleManager = Me.VisualStyleManager1
        '
        'lblhlptbWLBGroup
        '
        Me.lblhlptbWLBGroup.AutoSize = True
        Me.lblhlptbWLBGroup.BackColor = System.Drawing.Color.Transparent
        Me.lblhlptbWLBGroup.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblhlptbWLBGroup.Location = New System.Drawing.Point(112, 109)
        Me.lblhlptbWLBGroup.Name = "lblhlptbWLBGroup"
        Me.lblhlptbWLBGroup.Size = New System.Drawing.Size(203, 13)
        Me.lblhlptbWLBGroup.TabIndex = 14
        Me.lblhlptbWLBGroup.Text = "On empty Group all users have access!"
        '
        'tbWLBGroup
        '
        Me.tbWLBGroup.Location = New System.Drawing.Point(115, 84)
        Me.tbWLBGroup.Name = "tbWLBGroup"
        Me.tbWLBGroup.Size = New System.Drawing.Size(252, 22)
        Me.tbWLBGroup.TabIndex = 13
        Me.tbWLBGroup.VisualStyleManager = Me.VisualStyleManager1
        '
        'lblWLBGroup
        '
        Me.lblWLBGroup.AutoSize = True
        Me.lblWLBGroup.BackColor = System.Drawing.Color.Transparent
        Me.lblWLBGroup.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblWLBGroup.Location = New System.Drawing.Point(23, 88)
        Me.lblWLBGroup.Name = "lblWLBGroup"
        Me.lblWLBGroup.Size = New System.Drawing.Size(88, 13)
        Me.lblWLBGroup.TabIndex = 12
        Me.lblWLBGroup.Text = "Only AD Group:"
        Me.lblWLBGroup.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'cbWLBAllowPrivate
        '
        Me.cbWLBAllowPrivate.AutoSize = True
        Me.cbWLBAllowPrivate.BackColor = System.Drawing.Color.Transparent
        Me.cbWLBAllowPrivate.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cbWLBAllowPrivate.Location = New System.Drawing.Point(115, 55)
        Me.cbWLBAllowPrivate.Name = "cbWLBAllowPrivate"
        Me.cbWLBAllowPrivate.OfficeColorScheme = Janus.Windows.UI.OfficeColorScheme.Silver
        Me.cbWLBAllowPrivate.Size = New System.Drawing.Size(87, 19)
        Me.cbWLBAllowPrivate.TabIndex = 2
        Me.cbWLBAllowPrivate.Text = "Allow Private"
        Me.cbWLBAllowPrivate.VisualStyleManager = Me.VisualStyleManager1
        '
        'cbWLBActive
        '
        Me.cbWLBActive.AutoSize = True
        Me.cbWLBActive.BackColor = System.Drawing.Color.Transparent
        Me.cbWLBActive.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cbWLBActive.Location = New System.Drawing.Point(115, 30)
        Me.cbWLBActive.Name = "cbWLBActive"
        Me.cbWLBActive.OfficeColorScheme = Janus.Windows.UI.OfficeColorScheme.Silver
        Me.cbWLBActive.Size = New System.Drawing.Size(86, 19)
        Me.cbWLBActive.TabIndex = 0
        Me.cbWLBActive.Text = "Activate WLB"
        Me.cbWLBActive.VisualStyleManager = Me.VisualStyleManager1
        '
        'UiTabPage3
        '
        Me.UiTabPage3.Controls.Add(Me.txtShutdown)
        Me.UiTabPage3.Controls.Add(Me.lbltxtShutdown)
        Me.UiTabPage3.Controls.Add(Me.lblLogLevel)
        Me.UiTabPage3.Controls.Add(Me.cboLoglevel)
        Me.UiTabPage3.Controls.Add(Me.cbUpdateCheckAuto)
        Me.UiTabPage3.Controls.Add(Me.lblMoreDomains)
        Me.UiTabPage3.Controls.Add(Me.tbMoreDomains)
        Me.UiTabPage3.Controls.Add(Me.cbHideUserPreview)
        Me.UiTabPage3.Controls.Add(Me.cbLng)
        Me.UiTabPage3.Controls.Add(Me.chkSaveOOFState)
        Me.UiTabPage3.Controls.Add(Me.txtTemplateDir)
        Me.UiTabPage3.Controls.Add(Me.lbltxtTemplateDir)
        Me.UiTabPage3.Controls.Add(Me.bnSubjectList)
        Me.UiTabPage3.Controls.Add(Me.chkSubjectFromList)
        Me.UiTabPage3.Controls.Add(Me.chkAllowTimelineforEveryone)
        Me.UiTabPage3.Controls.Add(Me.txtAdminpass)
        Me.UiTabPage3.Controls.Add(Me.txtName)
        Me.UiTabPage3.Controls.Add(Me.txtEMail)
        Me.UiTabPage3.Controls.Add(Me.lblName)
        Me.UiTabPage3.Controls.Add(Me.lblEMail)
        Me.UiTabPage3.Controls.Add(Me.lblAdminpass)
        Me.UiTabPage3.Location = New System.Drawing.Point(1, 21)
        Me.UiTabPage3.Name = "UiTabPage3"
        Me.UiTabPage3.Size = New System.Drawing.Size(976, 532)
        Me.UiTabPage3.TabStop = True
        Me.UiTabPage3.Text = "Administrator"
        '
        'txtShutdown
        '
        Me.txtShutdown.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtShutdown.Location = New System.Drawing.Point(151, 286)
        Me.txtShutdown.Name = "txtShutdown"
        Me.txtShutdown.Size = New System.Drawing.Size(576, 22)
        Me.txtShutdown.TabIndex = 46
        Me.txtShutdown.VisualStyleManager = Me.VisualStyleManager1
        '
        'lbltxtShutdown
        '
        Me.lbltxtShutdown.AutoSize = True
        Me.lbltxtShutdown.BackColor = System.Drawing.Color.Transparent
        Me.lbltxtShutdown.Cursor = System.Windows.Forms.Cursors.Default
        Me.lbltxtShutdown.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbltxtShutdown.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbltxtShutdown.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lbltxtShutdown.Location = New System.Drawing.Point(26, 291)
        Me.lbltxtShutdown.Name = "lbltxtShutdown"
        Me.lbltxtShutdown.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lbltxtShutdown.Size = New System.Drawing.Size(86, 13)
        Me.lbltxtShutdown.TabIndex = 45
        Me.lbltxtShutdown.Tag = ""
        Me.lbltxtShutdown.Text = "Groupvacation:"
        Me.lbltxtShutdown.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblLogLevel
        '
        Me.lblLogLevel.AutoSize = True
        Me.lblLogLevel.BackColor = System.Drawing.Color.Transparent
        Me.lblLogLevel.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblLogLevel.Font = New System.Drawing.Font("Segoe UI", 8.25!)
        Me.lblLogLevel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblLogLevel.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblLogLevel.Location = New System.Drawing.Point(26, 319)
        Me.lblLogLevel.Name = "lblLogLevel"
        Me.lblLogLevel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblLogLevel.Size = New System.Drawing.Size(54, 13)
        Me.lblLogLevel.TabIndex = 44
        Me.lblLogLevel.Tag = ""
        Me.lblLogLevel.Text = "LogLevel:"
        Me.lblLogLevel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cboLoglevel
        '
        Me.cboLoglevel.Location = New System.Drawing.Point(151, 314)
        Me.cboLoglevel.Name = "cboLoglevel"
        Me.cboLoglevel.OfficeColorScheme = Janus.Windows.UI.OfficeColorScheme.Silver
        Me.cboLoglevel.Size = New System.Drawing.Size(252, 22)
        Me.cboLoglevel.TabIndex = 43
        Me.cboLoglevel.VisualStyleManager = Me.VisualStyleManager1
        '
        'cbUpdateCheckAuto
        '
        Me.cbUpdateCheckAuto.AutoSize = True
        Me.cbUpdateCheckAuto.BackColor = System.Drawing.Color.Transparent
        Me.cbUpdateCheckAuto.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cbUpdateCheckAuto.Location = New System.Drawing.Point(151, 191)
        Me.cbUpdateCheckAuto.Name = "cbUpdateCheckAuto"
        Me.cbUpdateCheckAuto.OfficeColorScheme = Janus.Windows.UI.OfficeColorScheme.Silver
        Me.cbUpdateCheckAuto.Size = New System.Drawing.Size(276, 19)
        Me.cbUpdateCheckAuto.TabIndex = 42
        Me.cbUpdateCheckAuto.Text = "Check for new Updates at startup (recommended)"
        Me.cbUpdateCheckAuto.VisualStyleManager = Me.VisualStyleManager1
        '
        'lblMoreDomains
        '
        Me.lblMoreDomains.AutoSize = True
        Me.lblMoreDomains.BackColor = System.Drawing.Color.Transparent
        Me.lblMoreDomains.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblMoreDomains.Location = New System.Drawing.Point(26, 235)
        Me.lblMoreDomains.Name = "lblMoreDomains"
        Me.lblMoreDomains.Size = New System.Drawing.Size(91, 13)
        Me.lblMoreDomains.TabIndex = 40
        Me.lblMoreDomains.Text = "Other Domains: "
        '
        'tbMoreDomains
        '
        Me.tbMoreDomains.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tbMoreDomains.Location = New System.Drawing.Point(151, 230)
        Me.tbMoreDomains.Name = "tbMoreDomains"
        Me.tbMoreDomains.Size = New System.Drawing.Size(576, 22)
        Me.tbMoreDomains.TabIndex = 41
        Me.tbMoreDomains.VisualStyleManager = Me.VisualStyleManager1
        '
        'UiTabPage7
        '
        Me.UiTabPage7.AutoScroll = True
        Me.UiTabPage7.Controls.Add(Me.gbGlobalSettings)
        Me.UiTabPage7.Controls.Add(Me.gbMore)
        Me.UiTabPage7.Controls.Add(Me.gbButtons)
        Me.UiTabPage7.Location = New System.Drawing.Point(1, 21)
        Me.UiTabPage7.Name = "UiTabPage7"
        Me.UiTabPage7.Size = New System.Drawing.Size(976, 532)
        Me.UiTabPage7.TabStop = True
        Me.UiTabPage7.Text = "Extended"
        '
        'gbGlobalSettings
        '
        Me.gbGlobalSettings.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.gbGlobalSettings.BackColor = System.Drawing.Color.Transparent
        Me.gbGlobalSettings.Controls.Add(Me.cbAllowAdminViewinDialog)
        Me.gbGlobalSettings.Controls.Add(Me.lblBwgInfo)
        Me.gbGlobalSettings.Controls.Add(Me.bgwUpDown)
        Me.gbGlobalSettings.Controls.Add(Me.lblbgwUpDown)
        Me.gbGlobalSettings.Controls.Add(Me.cbShowStateinGroup)
        Me.gbGlobalSettings.Controls.Add(Me.cbShowOOFUsersInTree)
        Me.gbGlobalSettings.Controls.Add(Me.cbAllowUserDelegate)
        Me.gbGlobalSettings.Controls.Add(Me.lblhlpGroup)
        Me.gbGlobalSettings.Controls.Add(Me.lblGroup3)
        Me.gbGlobalSettings.Controls.Add(Me.tbGroupADFilter3)
        Me.gbGlobalSettings.Controls.Add(Me.lblGroup2)
        Me.gbGlobalSettings.Controls.Add(Me.tbGroupADFilter2)
        Me.gbGlobalSettings.Controls.Add(Me.lblGroup1)
        Me.gbGlobalSettings.Controls.Add(Me.tbGroupADFilter1)
        Me.gbGlobalSettings.Controls.Add(Me.cbShowMeButton)
        Me.gbGlobalSettings.Controls.Add(Me.bnDefaultColor)
        Me.gbGlobalSettings.Controls.Add(Me.chkNoControlPanel)
        Me.gbGlobalSettings.Controls.Add(Me.lblColorRequired)
        Me.gbGlobalSettings.Controls.Add(Me.ColorBnRequired)
        Me.gbGlobalSettings.Controls.Add(Me.cbAllowUserFa)
        Me.gbGlobalSettings.Controls.Add(Me.chkForwardRuleAsAttachment)
        Me.gbGlobalSettings.Controls.Add(Me.chkForwardADOnly)
        Me.gbGlobalSettings.Controls.Add(Me.lblLastSync)
        Me.gbGlobalSettings.Controls.Add(Me.lblGalDisplay)
        Me.gbGlobalSettings.Controls.Add(Me.ccAutosyncUserNewer)
        Me.gbGlobalSettings.Controls.Add(Me.chkAutoSyncAd2Contact)
        Me.gbGlobalSettings.Controls.Add(Me.txtGALDisplay)
        Me.gbGlobalSettings.Controls.Add(Me.chkNRoS)
        Me.gbGlobalSettings.Controls.Add(Me.chkDeleteADForwardingToo)
        Me.gbGlobalSettings.FrameStyle = Janus.Windows.EditControls.FrameStyle.Group
        Me.gbGlobalSettings.Location = New System.Drawing.Point(271, 17)
        Me.gbGlobalSettings.Name = "gbGlobalSettings"
        Me.gbGlobalSettings.OfficeColorScheme = Janus.Windows.UI.OfficeColorScheme.Silver
        Me.gbGlobalSettings.Size = New System.Drawing.Size(687, 507)
        Me.gbGlobalSettings.TabIndex = 3
        Me.gbGlobalSettings.Text = "Global settings"
        Me.gbGlobalSettings.VisualStyleManager = Me.VisualStyleManager1
        '
        'cbAllowAdminViewinDialog
        '
        Me.cbAllowAdminViewinDialog.AutoSize = True
        Me.cbAllowAdminViewinDialog.BackColor = System.Drawing.Color.Transparent
        Me.cbAllowAdminViewinDialog.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cbAllowAdminViewinDialog.Location = New System.Drawing.Point(22, 347)
        Me.cbAllowAdminViewinDialog.Name = "cbAllowAdminViewinDialog"
        Me.cbAllowAdminViewinDialog.OfficeColorScheme = Janus.Windows.UI.OfficeColorScheme.Silver
        Me.cbAllowAdminViewinDialog.Size = New System.Drawing.Size(184, 19)
        Me.cbAllowAdminViewinDialog.TabIndex = 34
        Me.cbAllowAdminViewinDialog.Text = "Allow admin-view in Userdialog"
        Me.cbAllowAdminViewinDialog.VisualStyleManager = Me.VisualStyleManager1
        '
        'lblBwgInfo
        '
        Me.lblBwgInfo.AutoSize = True
        Me.lblBwgInfo.BackColor = System.Drawing.Color.Transparent
        Me.lblBwgInfo.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblBwgInfo.Location = New System.Drawing.Point(214, 450)
        Me.lblBwgInfo.Name = "lblBwgInfo"
        Me.lblBwgInfo.Size = New System.Drawing.Size(19, 13)
        Me.lblBwgInfo.TabIndex = 33
        Me.lblBwgInfo.Text = "(9)"
        '
        'bgwUpDown
        '
        Me.bgwUpDown.Location = New System.Drawing.Point(153, 445)
        Me.bgwUpDown.Maximum = 9
        Me.bgwUpDown.Name = "bgwUpDown"
        Me.bgwUpDown.Size = New System.Drawing.Size(51, 22)
        Me.bgwUpDown.TabIndex = 32
        Me.bgwUpDown.VisualStyleManager = Me.VisualStyleManager1
        '
        'lblbgwUpDown
        '
        Me.lblbgwUpDown.AutoSize = True
        Me.lblbgwUpDown.BackColor = System.Drawing.Color.Transparent
        Me.lblbgwUpDown.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblbgwUpDown.Location = New System.Drawing.Point(22, 450)
        Me.lblbgwUpDown.Name = "lblbgwUpDown"
        Me.lblbgwUpDown.Size = New System.Drawing.Size(108, 13)
        Me.lblbgwUpDown.TabIndex = 31
        Me.lblbgwUpDown.Text = "Backgroundworker:"
        '
        'cbShowStateinGroup
        '
        Me.cbShowStateinGroup.AutoSize = True
        Me.cbShowStateinGroup.Location = New System.Drawing.Point(22, 422)
        Me.cbShowStateinGroup.Name = "cbShowStateinGroup"
        Me.cbShowStateinGroup.OfficeColorScheme = Janus.Windows.UI.OfficeColorScheme.Silver
        Me.cbShowStateinGroup.Size = New System.Drawing.Size(172, 19)
        Me.cbShowStateinGroup.TabIndex = 30
        Me.cbShowStateinGroup.Text = "Show absence state in Group"
        Me.cbShowStateinGroup.VisualStyleManager = Me.VisualStyleManager1
        '
        'cbShowOOFUsersInTree
        '
        Me.cbShowOOFUsersInTree.AutoSize = True
        Me.cbShowOOFUsersInTree.Location = New System.Drawing.Point(22, 397)
        Me.cbShowOOFUsersInTree.Name = "cbShowOOFUsersInTree"
        Me.cbShowOOFUsersInTree.OfficeColorScheme = Janus.Windows.UI.OfficeColorScheme.Silver
        Me.cbShowOOFUsersInTree.Size = New System.Drawing.Size(162, 19)
        Me.cbShowOOFUsersInTree.TabIndex = 29
        Me.cbShowOOFUsersInTree.Text = "Show absence users in Tree"
        Me.cbShowOOFUsersInTree.VisualStyleManager = Me.VisualStyleManager1
        '
        'cbAllowUserDelegate
        '
        Me.cbAllowUserDelegate.AutoSize = True
        Me.cbAllowUserDelegate.BackColor = System.Drawing.Color.Transparent
        Me.cbAllowUserDelegate.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cbAllowUserDelegate.Location = New System.Drawing.Point(22, 322)
        Me.cbAllowUserDelegate.Name = "cbAllowUserDelegate"
        Me.cbAllowUserDelegate.OfficeColorScheme = Janus.Windows.UI.OfficeColorScheme.Silver
        Me.cbAllowUserDelegate.Size = New System.Drawing.Size(173, 19)
        Me.cbAllowUserDelegate.TabIndex = 28
        Me.cbAllowUserDelegate.Text = "Allow user access to Delegate"
        Me.cbAllowUserDelegate.VisualStyleManager = Me.VisualStyleManager1
        '
        'lblhlpGroup
        '
        Me.lblhlpGroup.AutoSize = True
        Me.lblhlpGroup.Location = New System.Drawing.Point(75, 148)
        Me.lblhlpGroup.Name = "lblhlpGroup"
        Me.lblhlpGroup.Size = New System.Drawing.Size(170, 13)
        Me.lblhlpGroup.TabIndex = 27
        Me.lblhlpGroup.Text = "<Account>, $OUb/c/e/x=<OU>"
        '
        'lblGroup3
        '
        Me.lblGroup3.AutoSize = True
        Me.lblGroup3.Location = New System.Drawing.Point(253, 172)
        Me.lblGroup3.Name = "lblGroup3"
        Me.lblGroup3.Size = New System.Drawing.Size(52, 13)
        Me.lblGroup3.TabIndex = 25
        Me.lblGroup3.Text = "Group 3:"
        '
        'tbGroupADFilter3
        '
        Me.tbGroupADFilter3.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tbGroupADFilter3.Location = New System.Drawing.Point(311, 167)
        Me.tbGroupADFilter3.Name = "tbGroupADFilter3"
        Me.tbGroupADFilter3.Size = New System.Drawing.Size(366, 22)
        Me.tbGroupADFilter3.TabIndex = 26
        Me.tbGroupADFilter3.VisualStyleManager = Me.VisualStyleManager1
        '
        'lblGroup2
        '
        Me.lblGroup2.AutoSize = True
        Me.lblGroup2.Location = New System.Drawing.Point(253, 148)
        Me.lblGroup2.Name = "lblGroup2"
        Me.lblGroup2.Size = New System.Drawing.Size(52, 13)
        Me.lblGroup2.TabIndex = 23
        Me.lblGroup2.Text = "Group 2:"
        '
        'tbGroupADFilter2
        '
        Me.tbGroupADFilter2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tbGroupADFilter2.Location = New System.Drawing.Point(311, 143)
        Me.tbGroupADFilter2.Name = "tbGroupADFilter2"
        Me.tbGroupADFilter2.Size = New System.Drawing.Size(366, 22)
        Me.tbGroupADFilter2.TabIndex = 24
        Me.tbGroupADFilter2.VisualStyleManager = Me.VisualStyleManager1
        '
        'lblGroup1
        '
        Me.lblGroup1.AutoSize = True
        Me.lblGroup1.Location = New System.Drawing.Point(253, 124)
        Me.lblGroup1.Name = "lblGroup1"
        Me.lblGroup1.Size = New System.Drawing.Size(52, 13)
        Me.lblGroup1.TabIndex = 21
        Me.lblGroup1.Text = "Group 1:"
        '
        'tbGroupADFilter1
        '
        Me.tbGroupADFilter1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tbGroupADFilter1.Location = New System.Drawing.Point(311, 119)
        Me.tbGroupADFilter1.Name = "tbGroupADFilter1"
        Me.tbGroupADFilter1.Size = New System.Drawing.Size(366, 22)
        Me.tbGroupADFilter1.TabIndex = 22
        Me.tbGroupADFilter1.VisualStyleManager = Me.VisualStyleManager1
        '
        'cbShowMeButton
        '
        Me.cbShowMeButton.AutoSize = True
        Me.cbShowMeButton.BackColor = System.Drawing.Color.Transparent
        Me.cbShowMeButton.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cbShowMeButton.Location = New System.Drawing.Point(40, 297)
        Me.cbShowMeButton.Name = "cbShowMeButton"
        Me.cbShowMeButton.OfficeColorScheme = Janus.Windows.UI.OfficeColorScheme.Silver
        Me.cbShowMeButton.Size = New System.Drawing.Size(113, 19)
        Me.cbShowMeButton.TabIndex = 14
        Me.cbShowMeButton.Text = "Show 'Me' Button"
        Me.cbShowMeButton.VisualStyleManager = Me.VisualStyleManager1
        '
        'bnDefaultColor
        '
        Me.bnDefaultColor.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.bnDefaultColor.Location = New System.Drawing.Point(538, 216)
        Me.bnDefaultColor.Name = "bnDefaultColor"
        Me.bnDefaultColor.OfficeColorScheme = Janus.Windows.UI.OfficeColorScheme.Silver
        Me.bnDefaultColor.Size = New System.Drawing.Size(22, 23)
        Me.bnDefaultColor.TabIndex = 13
        Me.bnDefaultColor.Text = "..."
        Me.bnDefaultColor.VisualStyleManager = Me.VisualStyleManager1
        '
        'chkNoControlPanel
        '
        Me.chkNoControlPanel.AutoSize = True
        Me.chkNoControlPanel.Location = New System.Drawing.Point(22, 372)
        Me.chkNoControlPanel.Name = "chkNoControlPanel"
        Me.chkNoControlPanel.OfficeColorScheme = Janus.Windows.UI.OfficeColorScheme.Silver
        Me.chkNoControlPanel.Size = New System.Drawing.Size(136, 19)
        Me.chkNoControlPanel.TabIndex = 0
        Me.chkNoControlPanel.Text = "No control panel (ncp)"
        Me.chkNoControlPanel.VisualStyleManager = Me.VisualStyleManager1
        '
        'lblColorRequired
        '
        Me.lblColorRequired.AutoSize = True
        Me.lblColorRequired.Location = New System.Drawing.Point(21, 221)
        Me.lblColorRequired.Name = "lblColorRequired"
        Me.lblColorRequired.Size = New System.Drawing.Size(86, 13)
        Me.lblColorRequired.TabIndex = 12
        Me.lblColorRequired.Text = "Required color:"
        Me.lblColorRequired.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'ColorBnRequired
        '
        Me.ColorBnRequired.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ColorBnRequired.ColorPicker.BorderStyle = Janus.Windows.UI.BorderStyle.None
        Me.ColorBnRequired.ColorPicker.Location = New System.Drawing.Point(0, 0)
        Me.ColorBnRequired.ColorPicker.Name = ""
        Me.ColorBnRequired.ColorPicker.OfficeColorScheme = Janus.Windows.UI.OfficeColorScheme.Silver
        Me.ColorBnRequired.ColorPicker.SelectedColor = System.Drawing.Color.PaleGreen
        Me.ColorBnRequired.ColorPicker.ShowMoreColorsButton = False
        Me.ColorBnRequired.ColorPicker.Size = New System.Drawing.Size(100, 100)
        Me.ColorBnRequired.ColorPicker.TabIndex = 0
        Me.ColorBnRequired.ColorPicker.VisualStyle = Janus.Windows.UI.VisualStyle.Office2003
        Me.ColorBnRequired.ColorPicker.VisualStyleManager = Me.VisualStyleManager1
        Me.ColorBnRequired.Location = New System.Drawing.Point(137, 216)
        Me.ColorBnRequired.Name = "ColorBnRequired"
        Me.ColorBnRequired.OfficeColorScheme = Janus.Windows.UI.OfficeColorScheme.Silver
        Me.ColorBnRequired.SelectedColor = System.Drawing.Color.PaleGreen
        Me.ColorBnRequired.Size = New System.Drawing.Size(395, 23)
        Me.ColorBnRequired.TabIndex = 11
        Me.ColorBnRequired.VisualStyleManager = Me.VisualStyleManager1
        '
        'cbAllowUserFa
        '
        Me.cbAllowUserFa.AutoSize = True
        Me.cbAllowUserFa.BackColor = System.Drawing.Color.Transparent
        Me.cbAllowUserFa.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cbAllowUserFa.Location = New System.Drawing.Point(22, 272)
        Me.cbAllowUserFa.Name = "cbAllowUserFa"
        Me.cbAllowUserFa.OfficeColorScheme = Janus.Windows.UI.OfficeColorScheme.Silver
        Me.cbAllowUserFa.Size = New System.Drawing.Size(212, 19)
        Me.cbAllowUserFa.TabIndex = 10
        Me.cbAllowUserFa.Text = "Allow user access to Full Access users"
        Me.cbAllowUserFa.VisualStyleManager = Me.VisualStyleManager1
        '
        'chkForwardRuleAsAttachment
        '
        Me.chkForwardRuleAsAttachment.AutoSize = True
        Me.chkForwardRuleAsAttachment.BackColor = System.Drawing.Color.Transparent
        Me.chkForwardRuleAsAttachment.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkForwardRuleAsAttachment.Location = New System.Drawing.Point(22, 44)
        Me.chkForwardRuleAsAttachment.Name = "chkForwardRuleAsAttachment"
        Me.chkForwardRuleAsAttachment.OfficeColorScheme = Janus.Windows.UI.OfficeColorScheme.Silver
    End Sub

End Class
