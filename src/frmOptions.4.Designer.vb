Imports System.IO
Imports System.Windows.Forms
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports System.Security.AccessControl
Imports System.Net.Mail
Imports Janus.Windows.GridEX

Partial Class frmOptions
    Inherits System.Windows.Forms.Form


    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponentPart4()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmOptions))
        Me.chkForwardRuleAsAttachment.Size = New System.Drawing.Size(182, 19)
        Me.chkForwardRuleAsAttachment.TabIndex = 9
        Me.chkForwardRuleAsAttachment.Text = "Forward as Attachment in Rule."
        Me.chkForwardRuleAsAttachment.VisualStyleManager = Me.VisualStyleManager1
        '
        'chkForwardADOnly
        '
        Me.chkForwardADOnly.AutoSize = True
        Me.chkForwardADOnly.BackColor = System.Drawing.Color.Transparent
        Me.chkForwardADOnly.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkForwardADOnly.Location = New System.Drawing.Point(22, 20)
        Me.chkForwardADOnly.Name = "chkForwardADOnly"
        Me.chkForwardADOnly.OfficeColorScheme = Janus.Windows.UI.OfficeColorScheme.Managed
        Me.chkForwardADOnly.Size = New System.Drawing.Size(248, 19)
        Me.chkForwardADOnly.TabIndex = 0
        Me.chkForwardADOnly.Text = "Forward just over Active Directory. No Rules."
        Me.chkForwardADOnly.VisualStyleManager = Me.VisualStyleManager1
        '
        'lblLastSync
        '
        Me.lblLastSync.AutoSize = True
        Me.lblLastSync.Location = New System.Drawing.Point(21, 124)
        Me.lblLastSync.Name = "lblLastSync"
        Me.lblLastSync.Size = New System.Drawing.Size(55, 13)
        Me.lblLastSync.TabIndex = 3
        Me.lblLastSync.Text = "Last sync:"
        Me.lblLastSync.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblGalDisplay
        '
        Me.lblGalDisplay.AutoSize = True
        Me.lblGalDisplay.Location = New System.Drawing.Point(21, 197)
        Me.lblGalDisplay.Name = "lblGalDisplay"
        Me.lblGalDisplay.Size = New System.Drawing.Size(71, 13)
        Me.lblGalDisplay.TabIndex = 5
        Me.lblGalDisplay.Text = "GAL-Display:"
        Me.lblGalDisplay.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'ccAutosyncUserNewer
        '
        Me.ccAutosyncUserNewer.DropDownCalendar.OfficeColorScheme = Janus.Windows.CalendarCombo.OfficeColorScheme.Managed
        Me.ccAutosyncUserNewer.DropDownCalendar.VisualStyle = Janus.Windows.CalendarCombo.VisualStyle.Office2007
        Me.ccAutosyncUserNewer.Location = New System.Drawing.Point(137, 119)
        Me.ccAutosyncUserNewer.Name = "ccAutosyncUserNewer"
        Me.ccAutosyncUserNewer.OfficeColorScheme = Janus.Windows.CalendarCombo.OfficeColorScheme.Managed
        Me.ccAutosyncUserNewer.Size = New System.Drawing.Size(108, 22)
        Me.ccAutosyncUserNewer.TabIndex = 4
        Me.ccAutosyncUserNewer.VisualStyle = Janus.Windows.CalendarCombo.VisualStyle.Office2007
        Me.ccAutosyncUserNewer.VisualStyleManager = Me.VisualStyleManager1
        '
        'chkAutoSyncAd2Contact
        '
        Me.chkAutoSyncAd2Contact.AutoSize = True
        Me.chkAutoSyncAd2Contact.Location = New System.Drawing.Point(22, 94)
        Me.chkAutoSyncAd2Contact.Name = "chkAutoSyncAd2Contact"
        Me.chkAutoSyncAd2Contact.OfficeColorScheme = Janus.Windows.UI.OfficeColorScheme.Managed
        Me.chkAutoSyncAd2Contact.Size = New System.Drawing.Size(192, 19)
        Me.chkAutoSyncAd2Contact.TabIndex = 2
        Me.chkAutoSyncAd2Contact.Text = "Sync AD -> contact automatically:"
        Me.chkAutoSyncAd2Contact.VisualStyleManager = Me.VisualStyleManager1
        '
        'txtGALDisplay
        '
        Me.txtGALDisplay.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtGALDisplay.Location = New System.Drawing.Point(137, 192)
        Me.txtGALDisplay.Name = "txtGALDisplay"
        Me.txtGALDisplay.Size = New System.Drawing.Size(540, 22)
        Me.txtGALDisplay.TabIndex = 6
        Me.txtGALDisplay.VisualStyleManager = Me.VisualStyleManager1
        '
        'chkNRoS
        '
        Me.chkNRoS.AutoSize = True
        Me.chkNRoS.BackColor = System.Drawing.Color.Transparent
        Me.chkNRoS.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkNRoS.Location = New System.Drawing.Point(22, 247)
        Me.chkNRoS.Name = "chkNRoS"
        Me.chkNRoS.OfficeColorScheme = Janus.Windows.UI.OfficeColorScheme.Managed
        Me.chkNRoS.Size = New System.Drawing.Size(156, 19)
        Me.chkNRoS.TabIndex = 7
        Me.chkNRoS.Text = "No Read on StartUp (nros)"
        Me.chkNRoS.VisualStyleManager = Me.VisualStyleManager1
        '
        'chkDeleteADForwardingToo
        '
        Me.chkDeleteADForwardingToo.AutoSize = True
        Me.chkDeleteADForwardingToo.BackColor = System.Drawing.Color.Transparent
        Me.chkDeleteADForwardingToo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkDeleteADForwardingToo.Location = New System.Drawing.Point(22, 69)
        Me.chkDeleteADForwardingToo.Name = "chkDeleteADForwardingToo"
        Me.chkDeleteADForwardingToo.OfficeColorScheme = Janus.Windows.UI.OfficeColorScheme.Managed
        Me.chkDeleteADForwardingToo.Size = New System.Drawing.Size(288, 19)
        Me.chkDeleteADForwardingToo.TabIndex = 1
        Me.chkDeleteADForwardingToo.Text = "On deactivate forwarding delete Inbox-Rule and AD"
        Me.chkDeleteADForwardingToo.VisualStyleManager = Me.VisualStyleManager1
        '
        'UiTabPage9
        '
        Me.UiTabPage9.AutoScroll = True
        Me.UiTabPage9.Controls.Add(Me.lblProxyHeader)
        Me.UiTabPage9.Controls.Add(Me.tbProxyUser)
        Me.UiTabPage9.Controls.Add(Me.tbProxyPassword)
        Me.UiTabPage9.Controls.Add(Me.lblProxyPassword)
        Me.UiTabPage9.Controls.Add(Me.lblProxyUser)
        Me.UiTabPage9.Controls.Add(Me.lblparaminfo3)
        Me.UiTabPage9.Controls.Add(Me.lblparaminfo2)
        Me.UiTabPage9.Controls.Add(Me.lblparaminfo7)
        Me.UiTabPage9.Controls.Add(Me.lblparaminfo5)
        Me.UiTabPage9.Controls.Add(Me.lblparaminfo4)
        Me.UiTabPage9.Controls.Add(Me.tbClpAdmin)
        Me.UiTabPage9.Controls.Add(Me.lblparaminfo6)
        Me.UiTabPage9.Controls.Add(Me.tbClpUser)
        Me.UiTabPage9.Controls.Add(Me.lblparaminfo1)
        Me.UiTabPage9.Location = New System.Drawing.Point(1, 21)
        Me.UiTabPage9.Name = "UiTabPage9"
        Me.UiTabPage9.Size = New System.Drawing.Size(976, 531)
        Me.UiTabPage9.TabStop = True
        Me.UiTabPage9.Text = "Parameter"
        '
        'lblProxyHeader
        '
        Me.lblProxyHeader.AutoSize = True
        Me.lblProxyHeader.BackColor = System.Drawing.Color.Transparent
        Me.lblProxyHeader.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblProxyHeader.Location = New System.Drawing.Point(11, 275)
        Me.lblProxyHeader.Name = "lblProxyHeader"
        Me.lblProxyHeader.Size = New System.Drawing.Size(40, 13)
        Me.lblProxyHeader.TabIndex = 17
        Me.lblProxyHeader.Text = "PROXY"
        '
        'tbProxyUser
        '
        Me.tbProxyUser.Location = New System.Drawing.Point(108, 300)
        Me.tbProxyUser.Name = "tbProxyUser"
        Me.tbProxyUser.Size = New System.Drawing.Size(252, 22)
        Me.tbProxyUser.TabIndex = 14
        Me.tbProxyUser.VisualStyleManager = Me.VisualStyleManager1
        '
        'tbProxyPassword
        '
        Me.tbProxyPassword.Location = New System.Drawing.Point(108, 325)
        Me.tbProxyPassword.Name = "tbProxyPassword"
        Me.tbProxyPassword.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.tbProxyPassword.Size = New System.Drawing.Size(252, 22)
        Me.tbProxyPassword.TabIndex = 16
        Me.tbProxyPassword.VisualStyleManager = Me.VisualStyleManager1
        '
        'lblProxyPassword
        '
        Me.lblProxyPassword.AutoSize = True
        Me.lblProxyPassword.BackColor = System.Drawing.Color.Transparent
        Me.lblProxyPassword.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblProxyPassword.Location = New System.Drawing.Point(11, 330)
        Me.lblProxyPassword.Name = "lblProxyPassword"
        Me.lblProxyPassword.Size = New System.Drawing.Size(59, 13)
        Me.lblProxyPassword.TabIndex = 15
        Me.lblProxyPassword.Text = "Password:"
        '
        'lblProxyUser
        '
        Me.lblProxyUser.AutoSize = True
        Me.lblProxyUser.BackColor = System.Drawing.Color.Transparent
        Me.lblProxyUser.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblProxyUser.Location = New System.Drawing.Point(11, 305)
        Me.lblProxyUser.Name = "lblProxyUser"
        Me.lblProxyUser.Size = New System.Drawing.Size(33, 13)
        Me.lblProxyUser.TabIndex = 13
        Me.lblProxyUser.Text = "User:"
        '
        'lblparaminfo3
        '
        Me.lblparaminfo3.AutoSize = True
        Me.lblparaminfo3.BackColor = System.Drawing.Color.Transparent
        Me.lblparaminfo3.Location = New System.Drawing.Point(11, 56)
        Me.lblparaminfo3.Name = "lblparaminfo3"
        Me.lblparaminfo3.Size = New System.Drawing.Size(390, 13)
        Me.lblparaminfo3.TabIndex = 12
        Me.lblparaminfo3.Text = "Here defined parameters have higher level, then command-line parameters"
        '
        'lblparaminfo2
        '
        Me.lblparaminfo2.AutoSize = True
        Me.lblparaminfo2.BackColor = System.Drawing.Color.Transparent
        Me.lblparaminfo2.Location = New System.Drawing.Point(11, 36)
        Me.lblparaminfo2.Name = "lblparaminfo2"
        Me.lblparaminfo2.Size = New System.Drawing.Size(196, 13)
        Me.lblparaminfo2.TabIndex = 11
        Me.lblparaminfo2.Text = "Separate parameters by semikolon - ;"
        '
        'lblparaminfo7
        '
        Me.lblparaminfo7.AutoSize = True
        Me.lblparaminfo7.BackColor = System.Drawing.Color.Transparent
        Me.lblparaminfo7.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblparaminfo7.Location = New System.Drawing.Point(11, 214)
        Me.lblparaminfo7.Name = "lblparaminfo7"
        Me.lblparaminfo7.Size = New System.Drawing.Size(141, 13)
        Me.lblparaminfo7.TabIndex = 10
        Me.lblparaminfo7.Text = "Sample: /ncp;/fwr;/sta;/sar"
        '
        'lblparaminfo5
        '
        Me.lblparaminfo5.AutoSize = True
        Me.lblparaminfo5.BackColor = System.Drawing.Color.Transparent
        Me.lblparaminfo5.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblparaminfo5.Location = New System.Drawing.Point(11, 136)
        Me.lblparaminfo5.Name = "lblparaminfo5"
        Me.lblparaminfo5.Size = New System.Drawing.Size(141, 13)
        Me.lblparaminfo5.TabIndex = 9
        Me.lblparaminfo5.Text = "Sample: /ncp;/fwr;/sta;/sar"
        '
        'lblparaminfo4
        '
        Me.lblparaminfo4.AutoSize = True
        Me.lblparaminfo4.BackColor = System.Drawing.Color.Transparent
        Me.lblparaminfo4.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblparaminfo4.Location = New System.Drawing.Point(11, 90)
        Me.lblparaminfo4.Name = "lblparaminfo4"
        Me.lblparaminfo4.Size = New System.Drawing.Size(233, 13)
        Me.lblparaminfo4.TabIndex = 5
        Me.lblparaminfo4.Text = "Command-Line parameters for Admin-View: "
        '
        'tbClpAdmin
        '
        Me.tbClpAdmin.Location = New System.Drawing.Point(14, 111)
        Me.tbClpAdmin.Name = "tbClpAdmin"
        Me.tbClpAdmin.Size = New System.Drawing.Size(738, 22)
        Me.tbClpAdmin.TabIndex = 6
        Me.tbClpAdmin.VisualStyleManager = Me.VisualStyleManager1
        '
        'lblparaminfo6
        '
        Me.lblparaminfo6.AutoSize = True
        Me.lblparaminfo6.BackColor = System.Drawing.Color.Transparent
        Me.lblparaminfo6.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblparaminfo6.Location = New System.Drawing.Point(11, 168)
        Me.lblparaminfo6.Name = "lblparaminfo6"
        Me.lblparaminfo6.Size = New System.Drawing.Size(581, 13)
        Me.lblparaminfo6.TabIndex = 7
        Me.lblparaminfo6.Text = "Command-Line parameters for Userdialog-View:  (if selected at login-form or start" &
    "et with /userdialog parameter)"
        '
        'tbClpUser
        '
        Me.tbClpUser.Location = New System.Drawing.Point(14, 189)
        Me.tbClpUser.Name = "tbClpUser"
        Me.tbClpUser.Size = New System.Drawing.Size(738, 22)
        Me.tbClpUser.TabIndex = 8
        Me.tbClpUser.VisualStyleManager = Me.VisualStyleManager1
        '
        'lblparaminfo1
        '
        Me.lblparaminfo1.AutoSize = True
        Me.lblparaminfo1.BackColor = System.Drawing.Color.Transparent
        Me.lblparaminfo1.Location = New System.Drawing.Point(11, 15)
        Me.lblparaminfo1.Name = "lblparaminfo1"
        Me.lblparaminfo1.Size = New System.Drawing.Size(482, 13)
        Me.lblparaminfo1.TabIndex = 1
        Me.lblparaminfo1.Text = "See user manual, chapter PARAMETERS AND FUNCTIONS, for a list of all possible para" &
    "meters."
        '
        'UiTabPage4
        '
        Me.UiTabPage4.Controls.Add(Me.gbUsersList)
        Me.UiTabPage4.Location = New System.Drawing.Point(1, 21)
        Me.UiTabPage4.Name = "UiTabPage4"
        Me.UiTabPage4.Size = New System.Drawing.Size(976, 532)
        Me.UiTabPage4.TabStop = True
        Me.UiTabPage4.Text = "User"
        '
        'UiTabPage8
        '
        Me.UiTabPage8.Controls.Add(Me.cbLogsJustOnError)
        Me.UiTabPage8.Controls.Add(Me.btnSendNow)
        Me.UiTabPage8.Controls.Add(Me.chkSendLogsbyMail)
        Me.UiTabPage8.Controls.Add(Me.lblhlpMailTo)
        Me.UiTabPage8.Controls.Add(Me.lblMailSrv)
        Me.UiTabPage8.Controls.Add(Me.tbeMailTo)
        Me.UiTabPage8.Controls.Add(Me.tbeMailSrv)
        Me.UiTabPage8.Controls.Add(Me.lblMailTo)
        Me.UiTabPage8.Controls.Add(Me.lblMailUsr)
        Me.UiTabPage8.Controls.Add(Me.tbeMailUsr)
        Me.UiTabPage8.Controls.Add(Me.lblhlpMailSubject)
        Me.UiTabPage8.Controls.Add(Me.lblMailPass)
        Me.UiTabPage8.Controls.Add(Me.lblhlpMailFrom)
        Me.UiTabPage8.Controls.Add(Me.tbeMailPass)
        Me.UiTabPage8.Controls.Add(Me.tbeMailSubject)
        Me.UiTabPage8.Controls.Add(Me.lblMailFrom)
        Me.UiTabPage8.Controls.Add(Me.lblMailSubject)
        Me.UiTabPage8.Controls.Add(Me.tbeMailFrom)
        Me.UiTabPage8.Location = New System.Drawing.Point(1, 21)
        Me.UiTabPage8.Name = "UiTabPage8"
        Me.UiTabPage8.Size = New System.Drawing.Size(976, 529)
        Me.UiTabPage8.TabStop = True
        Me.UiTabPage8.Text = "Report"
        '
        'cbLogsJustOnError
        '
        Me.cbLogsJustOnError.BackColor = System.Drawing.Color.Transparent
        Me.cbLogsJustOnError.Location = New System.Drawing.Point(148, 287)
        Me.cbLogsJustOnError.Name = "cbLogsJustOnError"
        Me.cbLogsJustOnError.OfficeColorScheme = Janus.Windows.UI.OfficeColorScheme.Managed
        Me.cbLogsJustOnError.Size = New System.Drawing.Size(159, 20)
        Me.cbLogsJustOnError.TabIndex = 141
        Me.cbLogsJustOnError.Text = "Send just on error"
        Me.cbLogsJustOnError.VisualStyleManager = Me.VisualStyleManager1
        '
        'UiTabPage5
        '
        Me.UiTabPage5.Controls.Add(Me.pnlCloudConnect)
        Me.UiTabPage5.Controls.Add(Me.pnlRegHeader)
        Me.UiTabPage5.Controls.Add(Me.pnlregNormal)
        Me.UiTabPage5.Controls.Add(Me.lblModeInfo)
        Me.UiTabPage5.Location = New System.Drawing.Point(1, 21)
        Me.UiTabPage5.Name = "UiTabPage5"
        Me.UiTabPage5.Size = New System.Drawing.Size(976, 531)
        Me.UiTabPage5.TabStop = True
        Me.UiTabPage5.Text = "License"
        '
        'pnlCloudConnect
        '
        Me.pnlCloudConnect.Controls.Add(Me.cbLicenceFromCICloudPortal)
        Me.pnlCloudConnect.Controls.Add(Me.btChangePortal)
        Me.pnlCloudConnect.Controls.Add(Me.cbAllInsideCICloudPortal)
        Me.pnlCloudConnect.Controls.Add(Me.lblResponce)
        Me.pnlCloudConnect.Controls.Add(Me.cbIsCIPVerified)
        Me.pnlCloudConnect.Controls.Add(Me.btConnectPortal)
        Me.pnlCloudConnect.Controls.Add(Me.lblWebCode)
        Me.pnlCloudConnect.Controls.Add(Me.lblCustomerID)
        Me.pnlCloudConnect.Controls.Add(Me.cbUseOauth)
        Me.pnlCloudConnect.Controls.Add(Me.tbCustomerID)
        Me.pnlCloudConnect.Controls.Add(Me.tbWebCode)
        Me.pnlCloudConnect.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlCloudConnect.Location = New System.Drawing.Point(0, 416)
        Me.pnlCloudConnect.Name = "pnlCloudConnect"
        Me.pnlCloudConnect.Size = New System.Drawing.Size(976, 193)
        Me.pnlCloudConnect.TabIndex = 147
        '
        'cbLicenceFromCICloudPortal
        '
        Me.cbLicenceFromCICloudPortal.AutoSize = True
        Me.cbLicenceFromCICloudPortal.BackColor = System.Drawing.Color.Transparent
        Me.cbLicenceFromCICloudPortal.Location = New System.Drawing.Point(398, 85)
        Me.cbLicenceFromCICloudPortal.Name = "cbLicenceFromCICloudPortal"
        Me.cbLicenceFromCICloudPortal.OfficeColorScheme = Janus.Windows.UI.OfficeColorScheme.Managed
        Me.cbLicenceFromCICloudPortal.Size = New System.Drawing.Size(186, 19)
        Me.cbLicenceFromCICloudPortal.TabIndex = 143
        Me.cbLicenceFromCICloudPortal.Text = "Get Licence over GALVENO-Cloud-Portal"
        Me.cbLicenceFromCICloudPortal.VisualStyleManager = Me.VisualStyleManager1
        '
        'btChangePortal
        '
        Me.btChangePortal.Location = New System.Drawing.Point(231, 115)
        Me.btChangePortal.Name = "btChangePortal"
        Me.btChangePortal.OfficeColorScheme = Janus.Windows.UI.OfficeColorScheme.Managed
        Me.btChangePortal.Size = New System.Drawing.Size(84, 27)
        Me.btChangePortal.TabIndex = 142
        Me.btChangePortal.Text = "Change"
        Me.btChangePortal.VisualStyleManager = Me.VisualStyleManager1
        '
        'cbAllInsideCICloudPortal
        '
        Me.cbAllInsideCICloudPortal.AutoSize = True
        Me.cbAllInsideCICloudPortal.BackColor = System.Drawing.Color.Transparent
        Me.cbAllInsideCICloudPortal.Enabled = False
        Me.cbAllInsideCICloudPortal.Location = New System.Drawing.Point(398, 35)
        Me.cbAllInsideCICloudPortal.Name = "cbAllInsideCICloudPortal"
        Me.cbAllInsideCICloudPortal.OfficeColorScheme = Janus.Windows.UI.OfficeColorScheme.Managed
        Me.cbAllInsideCICloudPortal.Size = New System.Drawing.Size(150, 19)
        Me.cbAllInsideCICloudPortal.TabIndex = 141
        Me.cbAllInsideCICloudPortal.Text = "All inside GALVENO-Cloud-Portal"
        Me.cbAllInsideCICloudPortal.VisualStyleManager = Me.VisualStyleManager1
        '
        'lblResponce
        '
        Me.lblResponce.AutoSize = True
        Me.lblResponce.Location = New System.Drawing.Point(51, 9)
        Me.lblResponce.Name = "lblResponce"
        Me.lblResponce.Size = New System.Drawing.Size(16, 13)
        Me.lblResponce.TabIndex = 130
        Me.lblResponce.Text = "..."
        '
        'cbIsCIPVerified
        '
        Me.cbIsCIPVerified.AutoSize = True
        Me.cbIsCIPVerified.BackColor = System.Drawing.Color.Transparent
        Me.cbIsCIPVerified.Enabled = False
        Me.cbIsCIPVerified.Location = New System.Drawing.Point(135, 148)
        Me.cbIsCIPVerified.Name = "cbIsCIPVerified"
        Me.cbIsCIPVerified.OfficeColorScheme = Janus.Windows.UI.OfficeColorScheme.Managed
        Me.cbIsCIPVerified.Size = New System.Drawing.Size(155, 19)
        Me.cbIsCIPVerified.TabIndex = 140
        Me.cbIsCIPVerified.Text = "Verified at GALVENO-Cloud-Portal"
        Me.cbIsCIPVerified.VisualStyleManager = Me.VisualStyleManager1
        '
        'btConnectPortal
        '
        Me.btConnectPortal.Location = New System.Drawing.Point(132, 115)
        Me.btConnectPortal.Name = "btConnectPortal"
        Me.btConnectPortal.OfficeColorScheme = Janus.Windows.UI.OfficeColorScheme.Managed
        Me.btConnectPortal.Size = New System.Drawing.Size(84, 27)
        Me.btConnectPortal.TabIndex = 129
        Me.btConnectPortal.Text = "Connect"
        Me.btConnectPortal.VisualStyleManager = Me.VisualStyleManager1
        '
        'lblWebCode
        '
        Me.lblWebCode.AutoSize = True
        Me.lblWebCode.BackColor = System.Drawing.Color.Transparent
        Me.lblWebCode.Location = New System.Drawing.Point(51, 85)
        Me.lblWebCode.Name = "lblWebCode"
        Me.lblWebCode.Size = New System.Drawing.Size(61, 13)
        Me.lblWebCode.TabIndex = 139
        Me.lblWebCode.Text = "WebCode:"
        '
        'lblCustomerID
        '
        Me.lblCustomerID.AutoSize = True
        Me.lblCustomerID.BackColor = System.Drawing.Color.Transparent
        Me.lblCustomerID.Location = New System.Drawing.Point(51, 51)
        Me.lblCustomerID.Name = "lblCustomerID"
        Me.lblCustomerID.Size = New System.Drawing.Size(74, 13)
        Me.lblCustomerID.TabIndex = 138
        Me.lblCustomerID.Text = "Customer-ID:"
        '
        'cbUseOauth
        '
        Me.cbUseOauth.AutoSize = True
        Me.cbUseOauth.BackColor = System.Drawing.Color.Transparent
        Me.cbUseOauth.Location = New System.Drawing.Point(398, 60)
        Me.cbUseOauth.Name = "cbUseOauth"
        Me.cbUseOauth.OfficeColorScheme = Janus.Windows.UI.OfficeColorScheme.Managed
        Me.cbUseOauth.Size = New System.Drawing.Size(213, 19)
        Me.cbUseOauth.TabIndex = 132
        Me.cbUseOauth.Text = "Use Office365 authentication (Oauth)"
        Me.cbUseOauth.VisualStyleManager = Me.VisualStyleManager1
        '
        'tbCustomerID
        '
        Me.tbCustomerID.Font = New System.Drawing.Font("Segoe UI", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tbCustomerID.Location = New System.Drawing.Point(132, 41)
        Me.tbCustomerID.MaxLength = 8
        Me.tbCustomerID.Name = "tbCustomerID"
        Me.tbCustomerID.Size = New System.Drawing.Size(183, 33)
        Me.tbCustomerID.TabIndex = 137
        Me.tbCustomerID.TextAlignment = Janus.Windows.GridEX.TextAlignment.Far
        Me.tbCustomerID.VisualStyleManager = Me.VisualStyleManager1
        '
        'tbWebCode
        '
        Me.tbWebCode.Font = New System.Drawing.Font("Segoe UI", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tbWebCode.Location = New System.Drawing.Point(132, 76)
        Me.tbWebCode.MaxLength = 11
        Me.tbWebCode.Name = "tbWebCode"
        Me.tbWebCode.Size = New System.Drawing.Size(183, 33)
        Me.tbWebCode.TabIndex = 133
        Me.tbWebCode.TextAlignment = Janus.Windows.GridEX.TextAlignment.Far
        Me.tbWebCode.VisualStyleManager = Me.VisualStyleManager1
        '
        'pnlRegHeader
        '
        Me.pnlRegHeader.Controls.Add(Me.lblCloudQuantity)
        Me.pnlRegHeader.Controls.Add(Me.lblRegistrationHeader)
        Me.pnlRegHeader.Controls.Add(Me.PictureBox7)
        Me.pnlRegHeader.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlRegHeader.Location = New System.Drawing.Point(0, 233)
        Me.pnlRegHeader.Name = "pnlRegHeader"
        Me.pnlRegHeader.Size = New System.Drawing.Size(976, 183)
        Me.pnlRegHeader.TabIndex = 146
        Me.pnlRegHeader.Visible = False
        '
        'lblCloudQuantity
        '
        Me.lblCloudQuantity.AutoSize = True
        Me.lblCloudQuantity.BackColor = System.Drawing.Color.Transparent
        Me.lblCloudQuantity.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblCloudQuantity.Location = New System.Drawing.Point(51, 58)
        Me.lblCloudQuantity.Name = "lblCloudQuantity"
        Me.lblCloudQuantity.Size = New System.Drawing.Size(16, 13)
        Me.lblCloudQuantity.TabIndex = 67
        Me.lblCloudQuantity.Text = "..."
        '
        'lblRegistrationHeader
        '
        Me.lblRegistrationHeader.AutoSize = True
        Me.lblRegistrationHeader.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblRegistrationHeader.Location = New System.Drawing.Point(10, 23)
        Me.lblRegistrationHeader.Name = "lblRegistrationHeader"
        Me.lblRegistrationHeader.Size = New System.Drawing.Size(467, 21)
        Me.lblRegistrationHeader.TabIndex = 13
        Me.lblRegistrationHeader.Text = "License over GALVENO-Cloud-Portal is active. No further License required."
        '
        'PictureBox7
        '
        Me.PictureBox7.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PictureBox7.Image = Global.OOFManager.My.Resources.Resources.cloud_network
        Me.PictureBox7.Location = New System.Drawing.Point(842, 49)
        Me.PictureBox7.Name = "PictureBox7"
        Me.PictureBox7.Size = New System.Drawing.Size(128, 128)
        Me.PictureBox7.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBox7.TabIndex = 66
        Me.PictureBox7.TabStop = False
        '
        'pnlregNormal
        '
        Me.pnlregNormal.Controls.Add(Me.lblSerialInfo)
        Me.pnlregNormal.Controls.Add(Me.TextBoxName)
        Me.pnlregNormal.Controls.Add(Me.NumericUpDown1)
        Me.pnlregNormal.Controls.Add(Me.TextBoxSerial)
        Me.pnlregNormal.Controls.Add(Me.lblNumericUpDown1)
        Me.pnlregNormal.Controls.Add(Me.lblTextBoxName)
        Me.pnlregNormal.Controls.Add(Me.lblDateTimePicker1)
        Me.pnlregNormal.Controls.Add(Me.lblTextBoxSerial)
        Me.pnlregNormal.Controls.Add(Me.DateTimePicker1)
        Me.pnlregNormal.Controls.Add(Me.TextBoxUsers)
        Me.pnlregNormal.Controls.Add(Me.lblTextBoxUsers)
        Me.pnlregNormal.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlregNormal.Location = New System.Drawing.Point(0, 43)
        Me.pnlregNormal.Name = "pnlregNormal"
        Me.pnlregNormal.Size = New System.Drawing.Size(976, 190)
        Me.pnlregNormal.TabIndex = 70
        '
        'lblSerialInfo
        '
        Me.lblSerialInfo.AutoSize = True
        Me.lblSerialInfo.BackColor = System.Drawing.Color.Transparent
        Me.lblSerialInfo.Location = New System.Drawing.Point(120, 138)
        Me.lblSerialInfo.Name = "lblSerialInfo"
        Me.lblSerialInfo.Size = New System.Drawing.Size(207, 13)
        Me.lblSerialInfo.TabIndex = 69
        Me.lblSerialInfo.Text = "11111-22222-33333-44444-55555-66666"
        '
        'lblModeInfo
        '
        Me.lblModeInfo.BackColor = System.Drawing.SystemColors.Info
        Me.lblModeInfo.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblModeInfo.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold)
        Me.lblModeInfo.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblModeInfo.Location = New System.Drawing.Point(0, 0)
        Me.lblModeInfo.Name = "lblModeInfo"
        Me.lblModeInfo.Size = New System.Drawing.Size(976, 43)
        Me.lblModeInfo.TabIndex = 0
        Me.lblModeInfo.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblRequiredInputColor
        '
        Me.lblRequiredInputColor.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblRequiredInputColor.AutoSize = True
        Me.lblRequiredInputColor.BackColor = System.Drawing.Color.PaleGreen
        Me.lblRequiredInputColor.Location = New System.Drawing.Point(10, 23)
        Me.lblRequiredInputColor.Name = "lblRequiredInputColor"
        Me.lblRequiredInputColor.Size = New System.Drawing.Size(82, 13)
        Me.lblRequiredInputColor.TabIndex = 0
        Me.lblRequiredInputColor.Text = "input required"
        '
        'pnlTopHeader
        '
        Me.pnlTopHeader.BackColor = System.Drawing.Color.White
        Me.pnlTopHeader.Controls.Add(Me.Label1)
        Me.pnlTopHeader.Controls.Add(Me.imgBorder)
        Me.pnlTopHeader.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlTopHeader.Location = New System.Drawing.Point(0, 0)
        Me.pnlTopHeader.Name = "pnlTopHeader"
        Me.pnlTopHeader.Size = New System.Drawing.Size(978, 75)
        Me.pnlTopHeader.TabIndex = 149
        '
        'imgBorder
        '
        Me.imgBorder.BackColor = System.Drawing.Color.White
        Me.imgBorder.Cursor = System.Windows.Forms.Cursors.Default
        Me.imgBorder.Image = Global.OOFManager.My.Resources.Resources.oofImage
        Me.imgBorder.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.imgBorder.Location = New System.Drawing.Point(12, 3)
        Me.imgBorder.Name = "imgBorder"
        Me.imgBorder.Size = New System.Drawing.Size(317, 69)
        Me.imgBorder.TabIndex = 124
        Me.imgBorder.TabStop = False
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.btTest1)
        Me.Panel2.Controls.Add(Me.btOk)
        Me.Panel2.Controls.Add(Me.btCancel)
        Me.Panel2.Controls.Add(Me.lblRequiredInputColor)
        Me.Panel2.Controls.Add(Me.btApply)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel2.Location = New System.Drawing.Point(0, 629)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(978, 55)
        Me.Panel2.TabIndex = 150
        '
        'btTest1
        '
        Me.btTest1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btTest1.Image = Global.OOFManager.My.Resources.Resources.gearwheels
        Me.btTest1.Location = New System.Drawing.Point(182, 14)
        Me.btTest1.Name = "btTest1"
        Me.btTest1.OfficeColorScheme = Janus.Windows.UI.OfficeColorScheme.Managed
        Me.btTest1.Size = New System.Drawing.Size(355, 27)
        Me.btTest1.TabIndex = 147
        Me.btTest1.Text = "Get exist settings from Mailbox"
        Me.btTest1.VisualStyleManager = Me.VisualStyleManager1
        '
        'btOk
        '
        Me.btOk.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btOk.Image = Global.OOFManager.My.Resources.Resources.checks
        Me.btOk.Location = New System.Drawing.Point(639, 14)
        Me.btOk.Name = "btOk"
        Me.btOk.OfficeColorScheme = Janus.Windows.UI.OfficeColorScheme.Managed
        Me.btOk.Size = New System.Drawing.Size(107, 27)
        Me.btOk.TabIndex = 0
        Me.btOk.Text = "Ok"
        Me.btOk.VisualStyleManager = Me.VisualStyleManager1
        '
        'btCancel
        '
        Me.btCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btCancel.Image = CType(resources.GetObject("btCancel.Image"), System.Drawing.Image)
        Me.btCancel.Location = New System.Drawing.Point(752, 14)
        Me.btCancel.Name = "btCancel"
        Me.btCancel.OfficeColorScheme = Janus.Windows.UI.OfficeColorScheme.Managed
        Me.btCancel.Size = New System.Drawing.Size(107, 27)
        Me.btCancel.TabIndex = 1
        Me.btCancel.Text = "Cancel"
        Me.btCancel.VisualStyleManager = Me.VisualStyleManager1
        '
        'btApply
        '
        Me.btApply.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btApply.Image = CType(resources.GetObject("btApply.Image"), System.Drawing.Image)
        Me.btApply.Location = New System.Drawing.Point(865, 14)
        Me.btApply.Name = "btApply"
        Me.btApply.OfficeColorScheme = Janus.Windows.UI.OfficeColorScheme.Managed
        Me.btApply.Size = New System.Drawing.Size(107, 27)
        Me.btApply.TabIndex = 2
        Me.btApply.Text = "Apply"
        Me.btApply.VisualStyleManager = Me.VisualStyleManager1
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.DarkRed
        Me.Label1.Location = New System.Drawing.Point(344, 31)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(536, 17)
        Me.Label1.TabIndex = 125
        Me.Label1.Text = "Beachten Sie, das diese Software im Cloudmodus nur noch bis 10/2022 lauffähig sein" &
    " wird!"
        '
        'frmOptions
        '
        Me.AcceptButton = Me.btOk
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoScroll = True
        Me.CancelButton = Me.btCancel
        Me.ClientSize = New System.Drawing.Size(978, 684)
        Me.Controls.Add(Me.UiTab1)
        Me.Controls.Add(Me.pnlTopHeader)
        Me.Controls.Add(Me.Panel2)
        Me.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmOptions"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Optionen"
        CType(Me.gbButtons, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbButtons.ResumeLayout(False)
        CType(Me.gbMore, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbMore.ResumeLayout(False)
        Me.gbMore.PerformLayout()
        CType(Me.gbUsersList, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbUsersList.ResumeLayout(False)
        CType(Me.GridEX2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.OfficeFormAdorner1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.UiTab1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.UiTab1.ResumeLayout(False)
        Me.UiTabPage1.ResumeLayout(False)
        CType(Me.gbActiveDirectory, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbActiveDirectory.ResumeLayout(False)
        Me.gbActiveDirectory.PerformLayout()
        CType(Me.gbLocalExchange, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbLocalExchange.ResumeLayout(False)
        Me.gbLocalExchange.PerformLayout()
        CType(Me.gbCloud, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbCloud.ResumeLayout(False)
        Me.gbCloud.PerformLayout()
        CType(Me.gbCMDLet, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbCMDLet.ResumeLayout(False)
        Me.gbCMDLet.PerformLayout()
        CType(Me.gbServiceMailbox, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbServiceMailbox.ResumeLayout(False)
        Me.gbServiceMailbox.PerformLayout()
        Me.UiTabPage2.ResumeLayout(False)
        Me.UiTabPage2.PerformLayout()
        Me.UiTabPage6.ResumeLayout(False)
        Me.UiTabPage6.PerformLayout()
        CType(Me.gbWorkLifeBalance, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbWorkLifeBalance.ResumeLayout(False)
        Me.gbWorkLifeBalance.PerformLayout()
        Me.UiTabPage3.ResumeLayout(False)
        Me.UiTabPage3.PerformLayout()
        Me.UiTabPage7.ResumeLayout(False)
        CType(Me.gbGlobalSettings, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbGlobalSettings.ResumeLayout(False)
        Me.gbGlobalSettings.PerformLayout()
        Me.UiTabPage9.ResumeLayout(False)
        Me.UiTabPage9.PerformLayout()
        Me.UiTabPage4.ResumeLayout(False)
        Me.UiTabPage8.ResumeLayout(False)
        Me.UiTabPage8.PerformLayout()
        Me.UiTabPage5.ResumeLayout(False)
        Me.pnlCloudConnect.ResumeLayout(False)
        Me.pnlCloudConnect.PerformLayout()
        Me.pnlRegHeader.ResumeLayout(False)
        Me.pnlRegHeader.PerformLayout()
        CType(Me.PictureBox7, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlregNormal.ResumeLayout(False)
        Me.pnlregNormal.PerformLayout()
        Me.pnlTopHeader.ResumeLayout(False)
        Me.pnlTopHeader.PerformLayout()
        CType(Me.imgBorder, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

End Class
