Partial Class frmOptions
    Inherits System.Windows.Forms.Form

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim Scheme2k7 As Janus.Windows.Common.JanusColorScheme = New Janus.Windows.Common.JanusColorScheme()
        Me.txtName = New Janus.Windows.GridEX.EditControls.EditBox()
        Me.VisualStyleManager1 = New Janus.Windows.Common.VisualStyleManager(Me.components)
        Me.chkSendDelegateReport = New Janus.Windows.EditControls.UICheckBox()
        Me.chkAllowCalendar = New Janus.Windows.EditControls.UICheckBox()
        Me.chkShowOUSelector = New Janus.Windows.EditControls.UICheckBox()
        Me.chkShowADGroupSelector = New Janus.Windows.EditControls.UICheckBox()
        Me.chkShowCNOUSelector = New Janus.Windows.EditControls.UICheckBox()
        Me.chkAllowTask = New Janus.Windows.EditControls.UICheckBox()
        Me.txtDelegateConfig = New Janus.Windows.GridEX.EditControls.EditBox()
        Me.gbButtons = New Janus.Windows.EditControls.UIGroupBox()
        Me.chkShowADPickerBn = New Janus.Windows.EditControls.UICheckBox()
        Me.lbltxtDelegateConfig = New System.Windows.Forms.Label()
        Me.lblhlptxtGroupDelegate = New System.Windows.Forms.Label()
        Me.chkAllowDelegate = New Janus.Windows.EditControls.UICheckBox()
        Me.txtGroupDelegate = New Janus.Windows.GridEX.EditControls.EditBox()
        Me.lbltxtGroupDelegate = New System.Windows.Forms.Label()
        Me.lblhlptxtHideCategoryMail = New System.Windows.Forms.Label()
        Me.txtHideCategoryMail = New Janus.Windows.GridEX.EditControls.EditBox()
        Me.lbltxtHideCategoryMail = New System.Windows.Forms.Label()
        Me.lbltbextension = New System.Windows.Forms.Label()
        Me.lblhlptxtGroup = New System.Windows.Forms.Label()
        Me.chkAllowEMail = New Janus.Windows.EditControls.UICheckBox()
        Me.chkLowerCaseMail = New Janus.Windows.EditControls.UICheckBox()
        Me.chkShowCalendarOptions = New Janus.Windows.EditControls.UICheckBox()
        Me.txtGroup = New Janus.Windows.GridEX.EditControls.EditBox()
        Me.lbltxtGroup = New System.Windows.Forms.Label()
        Me.chkAllowTemplateInDate = New Janus.Windows.EditControls.UICheckBox()
        Me.cbHideUserPreview = New Janus.Windows.EditControls.UICheckBox()
        Me.cbLng = New Janus.Windows.EditControls.UIComboBox()
        Me.chkSaveOOFState = New Janus.Windows.EditControls.UICheckBox()
        Me.txtTemplateDir = New Janus.Windows.GridEX.EditControls.EditBox()
        Me.lbltxtTemplateDir = New System.Windows.Forms.Label()
        Me.bnSubjectList = New Janus.Windows.EditControls.UIButton()
        Me.chkSubjectFromList = New Janus.Windows.EditControls.UICheckBox()
        Me.chkAllowTimelineforEveryone = New Janus.Windows.EditControls.UICheckBox()
        Me.txtAdminpass = New Janus.Windows.GridEX.EditControls.EditBox()
        Me.txtEMail = New Janus.Windows.GridEX.EditControls.EditBox()
        Me.lblName = New System.Windows.Forms.Label()
        Me.lblEMail = New System.Windows.Forms.Label()
        Me.lblAdminpass = New System.Windows.Forms.Label()
        Me.gbMore = New Janus.Windows.EditControls.UIGroupBox()
        Me.lblSwitchAt = New System.Windows.Forms.Label()
        Me.rb30min = New Janus.Windows.EditControls.UIRadioButton()
        Me.tbSwitchAt = New Janus.Windows.GridEX.EditControls.EditBox()
        Me.rb60min = New Janus.Windows.EditControls.UIRadioButton()
        Me.lblMode = New System.Windows.Forms.Label()
        Me.tbextension = New Janus.Windows.GridEX.EditControls.EditBox()
        Me.chkSendLogsbyMail = New Janus.Windows.EditControls.UICheckBox()
        Me.lblhlpMailTo = New System.Windows.Forms.Label()
        Me.gbUsersList = New Janus.Windows.EditControls.UIGroupBox()
        Me.btExportingUser = New Janus.Windows.EditControls.UIButton()
        Me.btImportingUsers = New Janus.Windows.EditControls.UIButton()
        Me.GridEX2 = New Janus.Windows.GridEX.GridEX()
        Me.btDeleteUser = New Janus.Windows.EditControls.UIButton()
        Me.btNewUser = New Janus.Windows.EditControls.UIButton()
        Me.btEditUser = New Janus.Windows.EditControls.UIButton()
        Me.tbeMailTo = New Janus.Windows.GridEX.EditControls.EditBox()
        Me.tbeMailSrv = New Janus.Windows.GridEX.EditControls.EditBox()
        Me.lblMailSrv = New System.Windows.Forms.Label()
        Me.lblMailTo = New System.Windows.Forms.Label()
        Me.lblMailUsr = New System.Windows.Forms.Label()
        Me.tbeMailUsr = New Janus.Windows.GridEX.EditControls.EditBox()
        Me.lblhlpMailSubject = New System.Windows.Forms.Label()
        Me.lblMailPass = New System.Windows.Forms.Label()
        Me.lblhlpMailFrom = New System.Windows.Forms.Label()
        Me.tbeMailPass = New Janus.Windows.GridEX.EditControls.EditBox()
        Me.tbeMailSubject = New Janus.Windows.GridEX.EditControls.EditBox()
        Me.lblMailFrom = New System.Windows.Forms.Label()
        Me.lblMailSubject = New System.Windows.Forms.Label()
        Me.tbeMailFrom = New Janus.Windows.GridEX.EditControls.EditBox()
        Me.btnSendNow = New Janus.Windows.EditControls.UIButton()
        Me.chkPublicFolderIsRessource = New Janus.Windows.EditControls.UICheckBox()
        Me.lblPassword = New System.Windows.Forms.Label()
        Me.TextBoxName = New Janus.Windows.GridEX.EditControls.EditBox()
        Me.NumericUpDown1 = New Janus.Windows.GridEX.EditControls.IntegerUpDown()
        Me.TextBoxSerial = New Janus.Windows.GridEX.EditControls.EditBox()
        Me.lblNumericUpDown1 = New System.Windows.Forms.Label()
        Me.lblTextBoxName = New System.Windows.Forms.Label()
        Me.lblDateTimePicker1 = New System.Windows.Forms.Label()
        Me.lblTextBoxSerial = New System.Windows.Forms.Label()
        Me.chkAllowScheduledDate = New Janus.Windows.EditControls.UICheckBox()
        Me.lblhlptxtDFStr = New System.Windows.Forms.Label()
        Me.lbltxtDFStr = New System.Windows.Forms.Label()
        Me.txtDFStr = New Janus.Windows.GridEX.EditControls.EditBox()
        Me.chkSetLocal = New Janus.Windows.EditControls.UICheckBox()
        Me.cboWeekstart = New Janus.Windows.EditControls.UIComboBox()
        Me.chkSetPublic = New Janus.Windows.EditControls.UICheckBox()
        Me.lbltxtPublicArt = New System.Windows.Forms.Label()
        Me.tbDaydifference = New Janus.Windows.GridEX.EditControls.EditBox()
        Me.txtPublicArt = New Janus.Windows.GridEX.EditControls.EditBox()
        Me.lblDaydifference = New System.Windows.Forms.Label()
        Me.lbltxtPublic = New System.Windows.Forms.Label()
        Me.tbWorkingdays = New Janus.Windows.GridEX.EditControls.EditBox()
        Me.txtPublic = New Janus.Windows.GridEX.EditControls.EditBox()
        Me.lblWorkingday = New System.Windows.Forms.Label()
        Me.chkSetOnly = New Janus.Windows.EditControls.UICheckBox()
        Me.lblWeekstart = New System.Windows.Forms.Label()
        Me.DateTimePicker1 = New Janus.Windows.CalendarCombo.CalendarCombo()
        Me.lblTextBoxUsers = New System.Windows.Forms.Label()
        Me.lblExchangeVersion = New System.Windows.Forms.Label()
        Me.TextBoxUsers = New Janus.Windows.GridEX.EditControls.EditBox()
        Me.tbExchangeServer = New Janus.Windows.GridEX.EditControls.EditBox()
        Me.tbDomain = New Janus.Windows.GridEX.EditControls.EditBox()
        Me.lblUser = New System.Windows.Forms.Label()
        Me.lblDomain = New System.Windows.Forms.Label()
        Me.lblExchangeServer = New System.Windows.Forms.Label()
        Me.tbUser = New Janus.Windows.GridEX.EditControls.EditBox()
        Me.tbPassword = New Janus.Windows.GridEX.EditControls.EditBox()
        Me.OfficeFormAdorner1 = New Janus.Windows.Ribbon.OfficeFormAdorner(Me.components)
        Me.UiTab1 = New Janus.Windows.UI.Tab.UITab()
        Me.UiTabPage1 = New Janus.Windows.UI.Tab.UITabPage()
        Me.gbActiveDirectory = New Janus.Windows.EditControls.UIGroupBox()
        Me.btTest = New Janus.Windows.EditControls.UIButton()
        Me.gbLocalExchange = New Janus.Windows.EditControls.UIGroupBox()
        Me.cbUseTLS12 = New Janus.Windows.EditControls.UICheckBox()
        Me.cbUseSSL2010 = New Janus.Windows.EditControls.UICheckBox()
        Me.rbExchange2010 = New Janus.Windows.EditControls.UIRadioButton()
        Me.gbCloud = New Janus.Windows.EditControls.UIGroupBox()
        Me.llEWS = New System.Windows.Forms.LinkLabel()
        Me.tbcGroup = New Janus.Windows.GridEX.EditControls.EditBox()
        Me.lblcGroup = New System.Windows.Forms.Label()
        Me.cbCloudMode = New Janus.Windows.EditControls.UICheckBox()
        Me.tbCServer = New Janus.Windows.GridEX.EditControls.EditBox()
        Me.lblcserver = New System.Windows.Forms.Label()
        Me.lblcdomain = New System.Windows.Forms.Label()
        Me.tbCPass = New Janus.Windows.GridEX.EditControls.EditBox()
        Me.tbCDomain = New Janus.Windows.GridEX.EditControls.EditBox()
        Me.lblcpass = New System.Windows.Forms.Label()
        Me.tbCUser = New Janus.Windows.GridEX.EditControls.EditBox()
        Me.lblcuser = New System.Windows.Forms.Label()
        Me.gbCMDLet = New Janus.Windows.EditControls.UIGroupBox()
        Me.bcCmdlet = New Janus.Windows.EditControls.UIButton()
        Me.tbCMDLET = New Janus.Windows.GridEX.EditControls.EditBox()
        Me.gbServiceMailbox = New Janus.Windows.EditControls.UIGroupBox()
        Me.bcTemplates = New Janus.Windows.EditControls.UIButton()
        Me.bcGroupEdit = New Janus.Windows.EditControls.UIButton()
        Me.cbNoOwnAD = New Janus.Windows.EditControls.UICheckBox()
        Me.lblhlptbEWSSettingsUrl = New System.Windows.Forms.Label()
        Me.tbEWSSettingsUrl = New Janus.Windows.GridEX.EditControls.EditBox()
        Me.cbNoOwnExchange = New Janus.Windows.EditControls.UICheckBox()
        Me.lbltbEWSSettingsUrl = New System.Windows.Forms.Label()
        Me.lblhlptbEWSServerUrl = New System.Windows.Forms.Label()
        Me.cbMultiServer = New Janus.Windows.EditControls.UICheckBox()
        Me.lblhlptbEWSMail = New System.Windows.Forms.Label()
        Me.tbEWSServerUrl = New Janus.Windows.GridEX.EditControls.EditBox()
        Me.lbltbEWSServerUrl = New System.Windows.Forms.Label()
        Me.tbEWSMail = New Janus.Windows.GridEX.EditControls.EditBox()
        Me.lbltbEWSMail = New System.Windows.Forms.Label()
        Me.UiTabPage2 = New Janus.Windows.UI.Tab.UITabPage()
        Me.chkJustSwitchFullDay = New Janus.Windows.EditControls.UICheckBox()
        Me.lblhlptxtGroupTemplates = New System.Windows.Forms.Label()
        Me.txtGroupTemplates = New Janus.Windows.GridEX.EditControls.EditBox()
        Me.lbltxtGroupTemplates = New System.Windows.Forms.Label()
        Me.chkAllowRecurrenceApps = New Janus.Windows.EditControls.UICheckBox()
        Me.lblReCreate = New System.Windows.Forms.Label()
        Me.bnStartRecreate = New Janus.Windows.EditControls.UIButton()
        Me.iudLoadBevoreItems = New Janus.Windows.GridEX.EditControls.IntegerUpDown()
        Me.iudLoadAfterMonth = New Janus.Windows.GridEX.EditControls.IntegerUpDown()
        Me.iudLoadBevoreMonth = New Janus.Windows.GridEX.EditControls.IntegerUpDown()
        Me.lbl1LoadBevoreItems = New System.Windows.Forms.Label()
        Me.lbl1LoadAfterMonth = New System.Windows.Forms.Label()
        Me.lblLoadBevoreItems = New System.Windows.Forms.Label()
        Me.lblLoadAfterMonth = New System.Windows.Forms.Label()
        Me.lblLoadBevoreMonth = New System.Windows.Forms.Label()
        Me.lblMonth = New System.Windows.Forms.Label()
        Me.iudDuration = New Janus.Windows.GridEX.EditControls.IntegerUpDown()
        Me.lblMaxAppLength = New System.Windows.Forms.Label()
        Me.UiTabPage6 = New Janus.Windows.UI.Tab.UITabPage()
        Me.gbWorkLifeBalance = New Janus.Windows.EditControls.UIGroupBox()
        Me.lblhlptbWLBGroup = New System.Windows.Forms.Label()
        Me.tbWLBGroup = New Janus.Windows.GridEX.EditControls.EditBox()
        Me.lblWLBGroup = New System.Windows.Forms.Label()
        Me.cbWLBAllowPrivate = New Janus.Windows.EditControls.UICheckBox()
        Me.cbWLBActive = New Janus.Windows.EditControls.UICheckBox()
        Me.UiTabPage3 = New Janus.Windows.UI.Tab.UITabPage()
        Me.txtShutdown = New Janus.Windows.GridEX.EditControls.EditBox()
        Me.lbltxtShutdown = New System.Windows.Forms.Label()
        Me.lblLogLevel = New System.Windows.Forms.Label()
        Me.cboLoglevel = New Janus.Windows.EditControls.UIComboBox()
        Me.cbUpdateCheckAuto = New Janus.Windows.EditControls.UICheckBox()
        Me.lblMoreDomains = New System.Windows.Forms.Label()
        Me.tbMoreDomains = New Janus.Windows.GridEX.EditControls.EditBox()
        Me.UiTabPage7 = New Janus.Windows.UI.Tab.UITabPage()
        Me.gbGlobalSettings = New Janus.Windows.EditControls.UIGroupBox()
        Me.cbAllowAdminViewinDialog = New Janus.Windows.EditControls.UICheckBox()
        Me.lblBwgInfo = New System.Windows.Forms.Label()
        Me.bgwUpDown = New Janus.Windows.GridEX.EditControls.IntegerUpDown()
        Me.lblbgwUpDown = New System.Windows.Forms.Label()
        Me.cbShowStateinGroup = New Janus.Windows.EditControls.UICheckBox()
        Me.cbShowOOFUsersInTree = New Janus.Windows.EditControls.UICheckBox()
        Me.cbAllowUserDelegate = New Janus.Windows.EditControls.UICheckBox()
        Me.lblhlpGroup = New System.Windows.Forms.Label()
        Me.lblGroup3 = New System.Windows.Forms.Label()
        Me.tbGroupADFilter3 = New Janus.Windows.GridEX.EditControls.EditBox()
        Me.lblGroup2 = New System.Windows.Forms.Label()
        Me.tbGroupADFilter2 = New Janus.Windows.GridEX.EditControls.EditBox()
        Me.lblGroup1 = New System.Windows.Forms.Label()
        Me.tbGroupADFilter1 = New Janus.Windows.GridEX.EditControls.EditBox()
        Me.cbShowMeButton = New Janus.Windows.EditControls.UICheckBox()
        Me.bnDefaultColor = New Janus.Windows.EditControls.UIButton()
        Me.chkNoControlPanel = New Janus.Windows.EditControls.UICheckBox()
        Me.lblColorRequired = New System.Windows.Forms.Label()
        Me.ColorBnRequired = New Janus.Windows.EditControls.UIColorButton()
        Me.cbAllowUserFa = New Janus.Windows.EditControls.UICheckBox()
        Me.chkForwardRuleAsAttachment = New Janus.Windows.EditControls.UICheckBox()
        Me.chkForwardADOnly = New Janus.Windows.EditControls.UICheckBox()
        Me.lblLastSync = New System.Windows.Forms.Label()
        Me.lblGalDisplay = New System.Windows.Forms.Label()
        Me.ccAutosyncUserNewer = New Janus.Windows.CalendarCombo.CalendarCombo()
        Me.chkAutoSyncAd2Contact = New Janus.Windows.EditControls.UICheckBox()
        Me.txtGALDisplay = New Janus.Windows.GridEX.EditControls.EditBox()
        Me.chkNRoS = New Janus.Windows.EditControls.UICheckBox()
        Me.chkDeleteADForwardingToo = New Janus.Windows.EditControls.UICheckBox()
        Me.UiTabPage9 = New Janus.Windows.UI.Tab.UITabPage()
        Me.lblProxyHeader = New System.Windows.Forms.Label()
        Me.tbProxyUser = New Janus.Windows.GridEX.EditControls.EditBox()
        Me.tbProxyPassword = New Janus.Windows.GridEX.EditControls.EditBox()
        Me.lblProxyPassword = New System.Windows.Forms.Label()
        Me.lblProxyUser = New System.Windows.Forms.Label()
        Me.lblparaminfo3 = New System.Windows.Forms.Label()
        Me.lblparaminfo2 = New System.Windows.Forms.Label()
        Me.lblparaminfo7 = New System.Windows.Forms.Label()
        Me.lblparaminfo5 = New System.Windows.Forms.Label()
        Me.lblparaminfo4 = New System.Windows.Forms.Label()
        Me.tbClpAdmin = New Janus.Windows.GridEX.EditControls.EditBox()
        Me.lblparaminfo6 = New System.Windows.Forms.Label()
        Me.tbClpUser = New Janus.Windows.GridEX.EditControls.EditBox()
        Me.lblparaminfo1 = New System.Windows.Forms.Label()
        Me.UiTabPage4 = New Janus.Windows.UI.Tab.UITabPage()
        Me.UiTabPage8 = New Janus.Windows.UI.Tab.UITabPage()
        Me.cbLogsJustOnError = New Janus.Windows.EditControls.UICheckBox()
        Me.UiTabPage5 = New Janus.Windows.UI.Tab.UITabPage()
        Me.pnlCloudConnect = New System.Windows.Forms.Panel()
        Me.cbLicenceFromCICloudPortal = New Janus.Windows.EditControls.UICheckBox()
        Me.btChangePortal = New Janus.Windows.EditControls.UIButton()
        Me.cbAllInsideCICloudPortal = New Janus.Windows.EditControls.UICheckBox()
        Me.lblResponce = New System.Windows.Forms.Label()
        Me.cbIsCIPVerified = New Janus.Windows.EditControls.UICheckBox()
        Me.btConnectPortal = New Janus.Windows.EditControls.UIButton()
        Me.lblWebCode = New System.Windows.Forms.Label()
        Me.lblCustomerID = New System.Windows.Forms.Label()
        Me.cbUseOauth = New Janus.Windows.EditControls.UICheckBox()
        Me.tbCustomerID = New Janus.Windows.GridEX.EditControls.EditBox()
        Me.tbWebCode = New Janus.Windows.GridEX.EditControls.EditBox()
        Me.pnlRegHeader = New System.Windows.Forms.Panel()
        Me.lblCloudQuantity = New System.Windows.Forms.Label()
        Me.lblRegistrationHeader = New System.Windows.Forms.Label()
        Me.PictureBox7 = New System.Windows.Forms.PictureBox()
        Me.pnlregNormal = New System.Windows.Forms.Panel()
        Me.lblSerialInfo = New System.Windows.Forms.Label()
        Me.lblModeInfo = New System.Windows.Forms.Label()
        Me.lblRequiredInputColor = New System.Windows.Forms.Label()
        Me.pnlTopHeader = New System.Windows.Forms.Panel()
        Me.imgBorder = New System.Windows.Forms.PictureBox()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.btTest1 = New Janus.Windows.EditControls.UIButton()
        Me.btOk = New Janus.Windows.EditControls.UIButton()
        Me.btCancel = New Janus.Windows.EditControls.UIButton()
        Me.btApply = New Janus.Windows.EditControls.UIButton()
        Me.Label1 = New System.Windows.Forms.Label()
        CType(Me.gbButtons, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbButtons.SuspendLayout()
        CType(Me.gbMore, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbMore.SuspendLayout()
        CType(Me.gbUsersList, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbUsersList.SuspendLayout()
        CType(Me.GridEX2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.OfficeFormAdorner1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.UiTab1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.UiTab1.SuspendLayout()
        Me.UiTabPage1.SuspendLayout()
        CType(Me.gbActiveDirectory, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbActiveDirectory.SuspendLayout()
        CType(Me.gbLocalExchange, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbLocalExchange.SuspendLayout()
        CType(Me.gbCloud, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbCloud.SuspendLayout()
        CType(Me.gbCMDLet, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbCMDLet.SuspendLayout()
        CType(Me.gbServiceMailbox, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbServiceMailbox.SuspendLayout()
        Me.UiTabPage2.SuspendLayout()
        Me.UiTabPage6.SuspendLayout()
        CType(Me.gbWorkLifeBalance, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbWorkLifeBalance.SuspendLayout()
        Me.UiTabPage3.SuspendLayout()
        Me.UiTabPage7.SuspendLayout()
        CType(Me.gbGlobalSettings, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbGlobalSettings.SuspendLayout()
        Me.UiTabPage9.SuspendLayout()
        Me.UiTabPage4.SuspendLayout()
        Me.UiTabPage8.SuspendLayout()
        Me.UiTabPage5.SuspendLayout()
        Me.pnlCloudConnect.SuspendLayout()
        Me.pnlRegHeader.SuspendLayout()
        CType(Me.PictureBox7, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlregNormal.SuspendLayout()
        Me.pnlTopHeader.SuspendLayout()
        CType(Me.imgBorder, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel2.SuspendLayout()
        Me.SuspendLayout()
        '
        'txtName
        '
        Me.txtName.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtName.Location = New System.Drawing.Point(151, 44)
        Me.txtName.Name = "txtName"
        Me.txtName.Size = New System.Drawing.Size(576, 22)
        Me.txtName.TabIndex = 3
        Me.txtName.VisualStyleManager = Me.VisualStyleManager1
        '
        'VisualStyleManager1
        '
        Scheme2k7.HighlightTextColor = System.Drawing.SystemColors.HighlightText
        Scheme2k7.Name = "Scheme2k7"
        Scheme2k7.OfficeColorScheme = Janus.Windows.Common.OfficeColorScheme.Silver
        Scheme2k7.OfficeCustomColor = System.Drawing.Color.Empty
        Scheme2k7.VisualStyle = Janus.Windows.Common.VisualStyle.Office2010
        Me.VisualStyleManager1.ColorSchemes.Add(Scheme2k7)
        '
        'chkSendDelegateReport
        '
        Me.chkSendDelegateReport.AutoSize = True
        Me.chkSendDelegateReport.BackColor = System.Drawing.Color.Transparent
        Me.chkSendDelegateReport.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkSendDelegateReport.Location = New System.Drawing.Point(151, 319)
        Me.chkSendDelegateReport.Name = "chkSendDelegateReport"
        Me.chkSendDelegateReport.OfficeColorScheme = Janus.Windows.UI.OfficeColorScheme.Silver
        Me.chkSendDelegateReport.Size = New System.Drawing.Size(339, 19)
        Me.chkSendDelegateReport.TabIndex = 15
        Me.chkSendDelegateReport.Text = "Send Report to User when Delegate changed (Exchange 2010)"
        Me.chkSendDelegateReport.VisualStyleManager = Me.VisualStyleManager1
        '
        'chkAllowCalendar
        '
        Me.chkAllowCalendar.AutoSize = True
        Me.chkAllowCalendar.BackColor = System.Drawing.Color.Transparent
        Me.chkAllowCalendar.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkAllowCalendar.Location = New System.Drawing.Point(151, 35)
        Me.chkAllowCalendar.Name = "chkAllowCalendar"
        Me.chkAllowCalendar.OfficeColorScheme = Janus.Windows.UI.OfficeColorScheme.Silver
        Me.chkAllowCalendar.Size = New System.Drawing.Size(67, 19)
        Me.chkAllowCalendar.TabIndex = 1
        Me.chkAllowCalendar.Text = "Calendar"
        Me.chkAllowCalendar.VisualStyleManager = Me.VisualStyleManager1
        '
        'chkShowOUSelector
        '
        Me.chkShowOUSelector.AutoSize = True
        Me.chkShowOUSelector.BackColor = System.Drawing.Color.Transparent
        Me.chkShowOUSelector.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkShowOUSelector.Location = New System.Drawing.Point(65, 95)
        Me.chkShowOUSelector.Name = "chkShowOUSelector"
        Me.chkShowOUSelector.OfficeColorScheme = Janus.Windows.UI.OfficeColorScheme.Silver
        Me.chkShowOUSelector.Size = New System.Drawing.Size(83, 19)
        Me.chkShowOUSelector.TabIndex = 3
        Me.chkShowOUSelector.Text = "OU-Selector"
        Me.chkShowOUSelector.VisualStyleManager = Me.VisualStyleManager1
        '
        'chkShowADGroupSelector
        '
        Me.chkShowADGroupSelector.AutoSize = True
        Me.chkShowADGroupSelector.BackColor = System.Drawing.Color.Transparent
        Me.chkShowADGroupSelector.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkShowADGroupSelector.Location = New System.Drawing.Point(65, 70)
        Me.chkShowADGroupSelector.Name = "chkShowADGroupSelector"
        Me.chkShowADGroupSelector.OfficeColorScheme = Janus.Windows.UI.OfficeColorScheme.Silver
        Me.chkShowADGroupSelector.Size = New System.Drawing.Size(114, 19)
        Me.chkShowADGroupSelector.TabIndex = 2
        Me.chkShowADGroupSelector.Text = "ADGroup-Selector"
        Me.chkShowADGroupSelector.VisualStyleManager = Me.VisualStyleManager1
        '
        'chkShowCNOUSelector
        '
        Me.chkShowCNOUSelector.AutoSize = True
        Me.chkShowCNOUSelector.BackColor = System.Drawing.Color.Transparent
        Me.chkShowCNOUSelector.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkShowCNOUSelector.Location = New System.Drawing.Point(65, 45)
        Me.chkShowCNOUSelector.Name = "chkShowCNOUSelector"
        Me.chkShowCNOUSelector.OfficeColorScheme = Janus.Windows.UI.OfficeColorScheme.Silver
        Me.chkShowCNOUSelector.Size = New System.Drawing.Size(98, 19)
        Me.chkShowCNOUSelector.TabIndex = 1
        Me.chkShowCNOUSelector.Text = "CNOU-Selector"
        Me.chkShowCNOUSelector.VisualStyleManager = Me.VisualStyleManager1
        '
        'chkAllowTask
        '
        Me.chkAllowTask.AutoSize = True
        Me.chkAllowTask.BackColor = System.Drawing.Color.Transparent
        Me.chkAllowTask.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkAllowTask.Location = New System.Drawing.Point(151, 58)
        Me.chkAllowTask.Name = "chkAllowTask"
        Me.chkAllowTask.OfficeColorScheme = Janus.Windows.UI.OfficeColorScheme.Silver
        Me.chkAllowTask.Size = New System.Drawing.Size(48, 19)
        Me.chkAllowTask.TabIndex = 2
        Me.chkAllowTask.Text = "Tasks"
        Me.chkAllowTask.VisualStyleManager = Me.VisualStyleManager1
        '
        'txtDelegateConfig
        '
        Me.txtDelegateConfig.Location = New System.Drawing.Point(151, 293)
        Me.txtDelegateConfig.Name = "txtDelegateConfig"
        Me.txtDelegateConfig.Size = New System.Drawing.Size(252, 22)
        Me.txtDelegateConfig.TabIndex = 14
        Me.txtDelegateConfig.VisualStyleManager = Me.VisualStyleManager1
        '
        'gbButtons
        '
        Me.gbButtons.BackColor = System.Drawing.Color.Transparent
        Me.gbButtons.Controls.Add(Me.chkShowOUSelector)
        Me.gbButtons.Controls.Add(Me.chkShowADGroupSelector)
        Me.gbButtons.Controls.Add(Me.chkShowCNOUSelector)
        Me.gbButtons.Controls.Add(Me.chkShowADPickerBn)
        Me.gbButtons.FrameStyle = Janus.Windows.EditControls.FrameStyle.Thin
        Me.gbButtons.Location = New System.Drawing.Point(11, 230)
        Me.gbButtons.Name = "gbButtons"
        Me.gbButtons.OfficeColorScheme = Janus.Windows.UI.OfficeColorScheme.Silver
        Me.gbButtons.Size = New System.Drawing.Size(254, 129)
        Me.gbButtons.TabIndex = 2
        Me.gbButtons.Text = "Buttons"
        Me.gbButtons.VisualStyleManager = Me.VisualStyleManager1
        '
        'chkShowADPickerBn
        '
        Me.chkShowADPickerBn.AutoSize = True
        Me.chkShowADPickerBn.BackColor = System.Drawing.Color.Transparent
        Me.chkShowADPickerBn.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkShowADPickerBn.Location = New System.Drawing.Point(66, 20)
        Me.chkShowADPickerBn.Name = "chkShowADPickerBn"
        Me.chkShowADPickerBn.OfficeColorScheme = Janus.Windows.UI.OfficeColorScheme.Silver
        Me.chkShowADPickerBn.Size = New System.Drawing.Size(70, 19)
        Me.chkShowADPickerBn.TabIndex = 0
        Me.chkShowADPickerBn.Text = "AD-Picker"
        Me.chkShowADPickerBn.VisualStyleManager = Me.VisualStyleManager1
        '
        'lbltxtDelegateConfig
        '
        Me.lbltxtDelegateConfig.AutoSize = True
        Me.lbltxtDelegateConfig.BackColor = System.Drawing.Color.Transparent
        Me.lbltxtDelegateConfig.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lbltxtDelegateConfig.Location = New System.Drawing.Point(68, 297)
        Me.lbltxtDelegateConfig.Name = "lbltxtDelegateConfig"
        Me.lbltxtDelegateConfig.Size = New System.Drawing.Size(83, 13)
        Me.lbltxtDelegateConfig.TabIndex = 13
        Me.lbltxtDelegateConfig.Text = "Configuration:"
        Me.lbltxtDelegateConfig.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblhlptxtGroupDelegate
        '
        Me.lblhlptxtGroupDelegate.AutoSize = True
        Me.lblhlptxtGroupDelegate.BackColor = System.Drawing.Color.Transparent
        Me.lblhlptxtGroupDelegate.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblhlptxtGroupDelegate.Location = New System.Drawing.Point(148, 277)
        Me.lblhlptxtGroupDelegate.Name = "lblhlptxtGroupDelegate"
        Me.lblhlptxtGroupDelegate.Size = New System.Drawing.Size(203, 13)
        Me.lblhlptxtGroupDelegate.TabIndex = 12
        Me.lblhlptxtGroupDelegate.Text = "On empty Group all users have access!"
        '
        'chkAllowDelegate
        '
        Me.chkAllowDelegate.BackColor = System.Drawing.Color.Transparent
        Me.chkAllowDelegate.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkAllowDelegate.Location = New System.Drawing.Point(151, 224)
        Me.chkAllowDelegate.Name = "chkAllowDelegate"
        Me.chkAllowDelegate.OfficeColorScheme = Janus.Windows.UI.OfficeColorScheme.Silver
        Me.chkAllowDelegate.Size = New System.Drawing.Size(264, 24)
        Me.chkAllowDelegate.TabIndex = 9
        Me.chkAllowDelegate.Text = "Allow access to delegate-rights"
        Me.chkAllowDelegate.VisualStyleManager = Me.VisualStyleManager1
        '
        'txtGroupDelegate
        '
        Me.txtGroupDelegate.Location = New System.Drawing.Point(151, 254)
        Me.txtGroupDelegate.Name = "txtGroupDelegate"
        Me.txtGroupDelegate.Size = New System.Drawing.Size(252, 22)
        Me.txtGroupDelegate.TabIndex = 11
        Me.txtGroupDelegate.VisualStyleManager = Me.VisualStyleManager1
        '
        'lbltxtGroupDelegate
        '
        Me.lbltxtGroupDelegate.AutoSize = True
        Me.lbltxtGroupDelegate.BackColor = System.Drawing.Color.Transparent
        Me.lbltxtGroupDelegate.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lbltxtGroupDelegate.Location = New System.Drawing.Point(59, 258)
        Me.lbltxtGroupDelegate.Name = "lbltxtGroupDelegate"
        Me.lbltxtGroupDelegate.Size = New System.Drawing.Size(88, 13)
        Me.lbltxtGroupDelegate.TabIndex = 10
        Me.lbltxtGroupDelegate.Text = "Only AD Group:"
        Me.lbltxtGroupDelegate.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblhlptxtHideCategoryMail
        '
        Me.lblhlptxtHideCategoryMail.AutoSize = True
        Me.lblhlptxtHideCategoryMail.BackColor = System.Drawing.Color.Transparent
        Me.lblhlptxtHideCategoryMail.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblhlptxtHideCategoryMail.Location = New System.Drawing.Point(148, 180)
        Me.lblhlptxtHideCategoryMail.Name = "lblhlptxtHideCategoryMail"
        Me.lblhlptxtHideCategoryMail.Size = New System.Drawing.Size(189, 13)
        Me.lblhlptxtHideCategoryMail.TabIndex = 8
        Me.lblhlptxtHideCategoryMail.Text = "On empty Category all Items visible!"
        '
        'txtHideCategoryMail
        '
        Me.txtHideCategoryMail.Location = New System.Drawing.Point(151, 156)
        Me.txtHideCategoryMail.Name = "txtHideCategoryMail"
        Me.txtHideCategoryMail.Size = New System.Drawing.Size(252, 22)
        Me.txtHideCategoryMail.TabIndex = 7
        Me.txtHideCategoryMail.VisualStyleManager = Me.VisualStyleManager1
        '
        'lbltxtHideCategoryMail
        '
        Me.lbltxtHideCategoryMail.AutoSize = True
        Me.lbltxtHideCategoryMail.BackColor = System.Drawing.Color.Transparent
        Me.lbltxtHideCategoryMail.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lbltxtHideCategoryMail.Location = New System.Drawing.Point(148, 140)
        Me.lbltxtHideCategoryMail.Name = "lbltxtHideCategoryMail"
        Me.lbltxtHideCategoryMail.Size = New System.Drawing.Size(83, 13)
        Me.lbltxtHideCategoryMail.TabIndex = 6
        Me.lbltxtHideCategoryMail.Text = "Hide Category:"
        Me.lbltxtHideCategoryMail.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lbltbextension
        '
        Me.lbltbextension.AutoSize = True
        Me.lbltbextension.BackColor = System.Drawing.Color.Transparent
        Me.lbltbextension.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lbltbextension.Location = New System.Drawing.Point(63, 26)
        Me.lbltbextension.Name = "lbltbextension"
        Me.lbltbextension.Size = New System.Drawing.Size(100, 13)
        Me.lbltbextension.TabIndex = 0
        Me.lbltbextension.Text = "extensionAttribut:"
        '
        'lblhlptxtGroup
        '
        Me.lblhlptxtGroup.AutoSize = True
        Me.lblhlptxtGroup.BackColor = System.Drawing.Color.Transparent
        Me.lblhlptxtGroup.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblhlptxtGroup.Location = New System.Drawing.Point(148, 107)
        Me.lblhlptxtGroup.Name = "lblhlptxtGroup"
        Me.lblhlptxtGroup.Size = New System.Drawing.Size(203, 13)
        Me.lblhlptxtGroup.TabIndex = 5
        Me.lblhlptxtGroup.Text = "On empty Group all users have access!"
        '
        'chkAllowEMail
        '
        Me.chkAllowEMail.AutoSize = True
        Me.chkAllowEMail.BackColor = System.Drawing.Color.Transparent
        Me.chkAllowEMail.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkAllowEMail.Location = New System.Drawing.Point(151, 12)
        Me.chkAllowEMail.Name = "chkAllowEMail"
        Me.chkAllowEMail.OfficeColorScheme = Janus.Windows.UI.OfficeColorScheme.Silver
        Me.chkAllowEMail.Size = New System.Drawing.Size(139, 19)
        Me.chkAllowEMail.TabIndex = 0
        Me.chkAllowEMail.Text = "Allow access to E-Mails"
        Me.chkAllowEMail.VisualStyleManager = Me.VisualStyleManager1
        '
        'chkLowerCaseMail
        '
        Me.chkLowerCaseMail.AutoSize = True
        Me.chkLowerCaseMail.BackColor = System.Drawing.Color.Transparent
        Me.chkLowerCaseMail.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkLowerCaseMail.Location = New System.Drawing.Point(66, 45)
        Me.chkLowerCaseMail.Name = "chkLowerCaseMail"
        Me.chkLowerCaseMail.OfficeColorScheme = Janus.Windows.UI.OfficeColorScheme.Silver
        Me.chkLowerCaseMail.Size = New System.Drawing.Size(104, 19)
        Me.chkLowerCaseMail.TabIndex = 2
        Me.chkLowerCaseMail.Text = "Lower Case Mail"
        Me.chkLowerCaseMail.VisualStyleManager = Me.VisualStyleManager1
        '
        'chkShowCalendarOptions
        '
        Me.chkShowCalendarOptions.AutoSize = True
        Me.chkShowCalendarOptions.BackColor = System.Drawing.Color.Transparent
        Me.chkShowCalendarOptions.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkShowCalendarOptions.Location = New System.Drawing.Point(151, 215)
        Me.chkShowCalendarOptions.Name = "chkShowCalendarOptions"
        Me.chkShowCalendarOptions.OfficeColorScheme = Janus.Windows.UI.OfficeColorScheme.Silver
        Me.chkShowCalendarOptions.Size = New System.Drawing.Size(208, 19)
        Me.chkShowCalendarOptions.TabIndex = 9
        Me.chkShowCalendarOptions.Text = "Show Calendar-Options in Schedule"
        Me.chkShowCalendarOptions.VisualStyleManager = Me.VisualStyleManager1
        '
        'txtGroup
        '
        Me.txtGroup.Location = New System.Drawing.Point(151, 84)
        Me.txtGroup.Name = "txtGroup"
        Me.txtGroup.Size = New System.Drawing.Size(252, 22)
        Me.txtGroup.TabIndex = 4
        Me.txtGroup.VisualStyleManager = Me.VisualStyleManager1
        '
        'lbltxtGroup
        '
        Me.lbltxtGroup.AutoSize = True
        Me.lbltxtGroup.BackColor = System.Drawing.Color.Transparent
        Me.lbltxtGroup.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lbltxtGroup.Location = New System.Drawing.Point(59, 88)
        Me.lbltxtGroup.Name = "lbltxtGroup"
        Me.lbltxtGroup.Size = New System.Drawing.Size(88, 13)
        Me.lbltxtGroup.TabIndex = 3
        Me.lbltxtGroup.Text = "Only AD Group:"
        Me.lbltxtGroup.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'chkAllowTemplateInDate
        '
        Me.chkAllowTemplateInDate.AutoSize = True
        Me.chkAllowTemplateInDate.BackColor = System.Drawing.Color.Transparent
        Me.chkAllowTemplateInDate.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkAllowTemplateInDate.Location = New System.Drawing.Point(151, 142)
        Me.chkAllowTemplateInDate.Name = "chkAllowTemplateInDate"
        Me.chkAllowTemplateInDate.OfficeColorScheme = Janus.Windows.UI.OfficeColorScheme.Silver
        Me.chkAllowTemplateInDate.Size = New System.Drawing.Size(196, 19)
        Me.chkAllowTemplateInDate.TabIndex = 8
        Me.chkAllowTemplateInDate.Text = "Allow Template-Select in Schedule"
        Me.chkAllowTemplateInDate.VisualStyleManager = Me.VisualStyleManager1
        '
        'cbHideUserPreview
        '
        Me.cbHideUserPreview.AutoSize = True
        Me.cbHideUserPreview.BackColor = System.Drawing.Color.Transparent
        Me.cbHideUserPreview.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cbHideUserPreview.Location = New System.Drawing.Point(151, 166)
        Me.cbHideUserPreview.Name = "cbHideUserPreview"
        Me.cbHideUserPreview.OfficeColorScheme = Janus.Windows.UI.OfficeColorScheme.Silver
        Me.cbHideUserPreview.Size = New System.Drawing.Size(194, 19)
        Me.cbHideUserPreview.TabIndex = 11
        Me.cbHideUserPreview.Text = "Hide Preview-Form for userdetails"
        Me.cbHideUserPreview.VisualStyleManager = Me.VisualStyleManager1
        '
        'cbLng
        '
        Me.cbLng.Location = New System.Drawing.Point(351, 96)
        Me.cbLng.Name = "cbLng"
        Me.cbLng.OfficeColorScheme = Janus.Windows.UI.OfficeColorScheme.Silver
        Me.cbLng.Size = New System.Drawing.Size(44, 22)
        Me.cbLng.TabIndex = 8
        Me.cbLng.VisualStyleManager = Me.VisualStyleManager1
        '
        'chkSaveOOFState
        '
        Me.chkSaveOOFState.AutoSize = True
        Me.chkSaveOOFState.BackColor = System.Drawing.Color.Transparent
        Me.chkSaveOOFState.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkSaveOOFState.Location = New System.Drawing.Point(151, 118)
        Me.chkSaveOOFState.Name = "chkSaveOOFState"
        Me.chkSaveOOFState.OfficeColorScheme = Janus.Windows.UI.OfficeColorScheme.Silver
        Me.chkSaveOOFState.Size = New System.Drawing.Size(153, 19)
        Me.chkSaveOOFState.TabIndex = 9
        Me.chkSaveOOFState.Text = "Save OOF-State (oofstate)"
        Me.chkSaveOOFState.VisualStyleManager = Me.VisualStyleManager1
        '
        'txtTemplateDir
        '
        Me.txtTemplateDir.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtTemplateDir.Location = New System.Drawing.Point(151, 258)
        Me.txtTemplateDir.Name = "txtTemplateDir"
        Me.txtTemplateDir.Size = New System.Drawing.Size(576, 22)
        Me.txtTemplateDir.TabIndex = 13
        Me.txtTemplateDir.VisualStyleManager = Me.VisualStyleManager1
        '
        'lbltxtTemplateDir
        '
        Me.lbltxtTemplateDir.AutoSize = True
        Me.lbltxtTemplateDir.BackColor = System.Drawing.Color.Transparent
        Me.lbltxtTemplateDir.Cursor = System.Windows.Forms.Cursors.Default
        Me.lbltxtTemplateDir.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbltxtTemplateDir.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbltxtTemplateDir.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lbltxtTemplateDir.Location = New System.Drawing.Point(26, 263)
        Me.lbltxtTemplateDir.Name = "lbltxtTemplateDir"
        Me.lbltxtTemplateDir.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lbltxtTemplateDir.Size = New System.Drawing.Size(93, 13)
        Me.lbltxtTemplateDir.TabIndex = 12
        Me.lbltxtTemplateDir.Tag = ""
        Me.lbltxtTemplateDir.Text = "Template-Folder:"
        Me.lbltxtTemplateDir.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'bnSubjectList
        '
        Me.bnSubjectList.Location = New System.Drawing.Point(325, 96)
        Me.bnSubjectList.Name = "bnSubjectList"
        Me.bnSubjectList.OfficeColorScheme = Janus.Windows.UI.OfficeColorScheme.Silver
        Me.bnSubjectList.Size = New System.Drawing.Size(20, 20)
        Me.bnSubjectList.TabIndex = 7
        Me.bnSubjectList.Text = "..."
        Me.bnSubjectList.VisualStyleManager = Me.VisualStyleManager1
        '
        'chkSubjectFromList
        '
        Me.chkSubjectFromList.AutoSize = True
        Me.chkSubjectFromList.BackColor = System.Drawing.Color.Transparent
        Me.chkSubjectFromList.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkSubjectFromList.Location = New System.Drawing.Point(151, 96)
        Me.chkSubjectFromList.Name = "chkSubjectFromList"
        Me.chkSubjectFromList.OfficeColorScheme = Janus.Windows.UI.OfficeColorScheme.Silver
        Me.chkSubjectFromList.Size = New System.Drawing.Size(160, 19)
        Me.chkSubjectFromList.TabIndex = 6
        Me.chkSubjectFromList.Text = "allow Subject only from list"
        Me.chkSubjectFromList.VisualStyleManager = Me.VisualStyleManager1
        '
        'chkAllowTimelineforEveryone
        '
        Me.chkAllowTimelineforEveryone.AutoSize = True
        Me.chkAllowTimelineforEveryone.BackColor = System.Drawing.Color.Transparent
        Me.chkAllowTimelineforEveryone.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkAllowTimelineforEveryone.Location = New System.Drawing.Point(151, 142)
        Me.chkAllowTimelineforEveryone.Name = "chkAllowTimelineforEveryone"
        Me.chkAllowTimelineforEveryone.OfficeColorScheme = Janus.Windows.UI.OfficeColorScheme.Silver
        Me.chkAllowTimelineforEveryone.Size = New System.Drawing.Size(326, 19)
        Me.chkAllowTimelineforEveryone.TabIndex = 10
        Me.chkAllowTimelineforEveryone.Text = "Allow Timeline for all Users (otherwise authenticated Users)"
        Me.chkAllowTimelineforEveryone.VisualStyleManager = Me.VisualStyleManager1
        '
        'txtAdminpass
        '
        Me.txtAdminpass.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtAdminpass.Location = New System.Drawing.Point(151, 20)
        Me.txtAdminpass.Name = "txtAdminpass"
        Me.txtAdminpass.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtAdminpass.Size = New System.Drawing.Size(576, 22)
        Me.txtAdminpass.TabIndex = 1
        Me.txtAdminpass.VisualStyleManager = Me.VisualStyleManager1
        '
        'txtEMail
        '
        Me.txtEMail.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtEMail.Location = New System.Drawing.Point(151, 68)
        Me.txtEMail.Name = "txtEMail"
        Me.txtEMail.Size = New System.Drawing.Size(576, 22)
        Me.txtEMail.TabIndex = 5
        Me.txtEMail.VisualStyleManager = Me.VisualStyleManager1
        '
        'lblName
        '
        Me.lblName.AutoSize = True
        Me.lblName.BackColor = System.Drawing.Color.Transparent
        Me.lblName.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblName.Font = New System.Drawing.Font("Segoe UI", 8.25!)
        Me.lblName.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblName.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblName.Location = New System.Drawing.Point(26, 49)
        Me.lblName.Name = "lblName"
        Me.lblName.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblName.Size = New System.Drawing.Size(84, 13)
        Me.lblName.TabIndex = 2
        Me.lblName.Tag = ""
        Me.lblName.Text = "Name for Help:"
        Me.lblName.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblEMail
        '
        Me.lblEMail.AutoSize = True
        Me.lblEMail.BackColor = System.Drawing.Color.Transparent
        Me.lblEMail.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblEMail.Font = New System.Drawing.Font("Segoe UI", 8.25!)
        Me.lblEMail.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblEMail.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblEMail.Location = New System.Drawing.Point(26, 73)
        Me.lblEMail.Name = "lblEMail"
        Me.lblEMail.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblEMail.Size = New System.Drawing.Size(87, 13)
        Me.lblEMail.TabIndex = 4
        Me.lblEMail.Tag = ""
        Me.lblEMail.Text = "E-Mail for Help:"
        Me.lblEMail.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblAdminpass
        '
        Me.lblAdminpass.AutoSize = True
        Me.lblAdminpass.BackColor = System.Drawing.Color.Transparent
        Me.lblAdminpass.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblAdminpass.Font = New System.Drawing.Font("Segoe UI", 8.25!)
        Me.lblAdminpass.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblAdminpass.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblAdminpass.Location = New System.Drawing.Point(26, 25)
        Me.lblAdminpass.Name = "lblAdminpass"
        Me.lblAdminpass.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblAdminpass.Size = New System.Drawing.Size(93, 13)
        Me.lblAdminpass.TabIndex = 0
        Me.lblAdminpass.Tag = ""
        Me.lblAdminpass.Text = "Adminpassword:"
        Me.lblAdminpass.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'gbMore
        '
        Me.gbMore.BackColor = System.Drawing.Color.Transparent
        Me.gbMore.Controls.Add(Me.lblSwitchAt)
        Me.gbMore.Controls.Add(Me.rb30min)
        Me.gbMore.Controls.Add(Me.tbSwitchAt)
        Me.gbMore.Controls.Add(Me.rb60min)
        Me.gbMore.Controls.Add(Me.lblMode)
        Me.gbMore.Controls.Add(Me.lbltbextension)
        Me.gbMore.Controls.Add(Me.tbextension)
        Me.gbMore.Controls.Add(Me.chkLowerCaseMail)
        Me.gbMore.FrameStyle = Janus.Windows.EditControls.FrameStyle.Thin
        Me.gbMore.Location = New System.Drawing.Point(11, 17)
        Me.gbMore.Name = "gbMore"
        Me.gbMore.OfficeColorScheme = Janus.Windows.UI.OfficeColorScheme.Silver
        Me.gbMore.Size = New System.Drawing.Size(254, 189)
        Me.gbMore.TabIndex = 1
        Me.gbMore.Text = "More"
        Me.gbMore.VisualStyleManager = Me.VisualStyleManager1
        '
        'lblSwitchAt
        '
        Me.lblSwitchAt.AutoSize = True
        Me.lblSwitchAt.BackColor = System.Drawing.Color.Transparent
        Me.lblSwitchAt.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblSwitchAt.Location = New System.Drawing.Point(63, 153)
        Me.lblSwitchAt.Name = "lblSwitchAt"
        Me.lblSwitchAt.Size = New System.Drawing.Size(57, 13)
        Me.lblSwitchAt.TabIndex = 5
        Me.lblSwitchAt.Text = "Switch at:"
        '
        'rb30min
        '
        Me.rb30min.Location = New System.Drawing.Point(66, 119)
        Me.rb30min.Name = "rb30min"
        Me.rb30min.OfficeColorScheme = Janus.Windows.UI.OfficeColorScheme.Silver
        Me.rb30min.Size = New System.Drawing.Size(104, 23)
        Me.rb30min.TabIndex = 5
        Me.rb30min.Text = "30 Minutes"
        Me.rb30min.VisualStyleManager = Me.VisualStyleManager1
        '
        'tbSwitchAt
        '
        Me.tbSwitchAt.Location = New System.Drawing.Point(188, 148)
        Me.tbSwitchAt.Name = "tbSwitchAt"
        Me.tbSwitchAt.Size = New System.Drawing.Size(32, 22)
        Me.tbSwitchAt.TabIndex = 6
        Me.tbSwitchAt.VisualStyleManager = Me.VisualStyleManager1
        '
        'rb60min
        '
        Me.rb60min.Checked = True
        Me.rb60min.Location = New System.Drawing.Point(66, 96)
        Me.rb60min.Name = "rb60min"
        Me.rb60min.OfficeColorScheme = Janus.Windows.UI.OfficeColorScheme.Silver
        Me.rb60min.Size = New System.Drawing.Size(104, 23)
        Me.rb60min.TabIndex = 4
        Me.rb60min.TabStop = True
        Me.rb60min.Text = "60 Minutes"
        Me.rb60min.VisualStyleManager = Me.VisualStyleManager1
        '
        'lblMode
        '
        Me.lblMode.AutoSize = True
        Me.lblMode.BackColor = System.Drawing.Color.Transparent
        Me.lblMode.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblMode.Location = New System.Drawing.Point(63, 79)
        Me.lblMode.Name = "lblMode"
        Me.lblMode.Size = New System.Drawing.Size(37, 13)
        Me.lblMode.TabIndex = 3
        Me.lblMode.Text = "Mode"
        '
        'tbextension
        '
        Me.tbextension.Location = New System.Drawing.Point(188, 21)
        Me.tbextension.Name = "tbextension"
        Me.tbextension.Size = New System.Drawing.Size(32, 22)
        Me.tbextension.TabIndex = 1
        Me.tbextension.VisualStyleManager = Me.VisualStyleManager1
        '
        'chkSendLogsbyMail
        '
        Me.chkSendLogsbyMail.BackColor = System.Drawing.Color.Transparent
        Me.chkSendLogsbyMail.Location = New System.Drawing.Point(148, 19)
        Me.chkSendLogsbyMail.Name = "chkSendLogsbyMail"
        Me.chkSendLogsbyMail.OfficeColorScheme = Janus.Windows.UI.OfficeColorScheme.Silver
        Me.chkSendLogsbyMail.Size = New System.Drawing.Size(159, 20)
        Me.chkSendLogsbyMail.TabIndex = 0
        Me.chkSendLogsbyMail.Text = "Send Log by E-Mail"
        Me.chkSendLogsbyMail.VisualStyleManager = Me.VisualStyleManager1
        '
        'lblhlpMailTo
        '
        Me.lblhlpMailTo.AutoSize = True
        Me.lblhlpMailTo.BackColor = System.Drawing.Color.Transparent
        Me.lblhlpMailTo.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblhlpMailTo.Location = New System.Drawing.Point(148, 205)
        Me.lblhlpMailTo.Name = "lblhlpMailTo"
        Me.lblhlpMailTo.Size = New System.Drawing.Size(228, 13)
        Me.lblhlpMailTo.TabIndex = 12
        Me.lblhlpMailTo.Text = "Example: Administrator@Yourcompany.com"
        '
        'gbUsersList
        '
        Me.gbUsersList.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.gbUsersList.BackColor = System.Drawing.Color.Transparent
        Me.gbUsersList.Controls.Add(Me.btExportingUser)
        Me.gbUsersList.Controls.Add(Me.btImportingUsers)
        Me.gbUsersList.Controls.Add(Me.GridEX2)
        Me.gbUsersList.Controls.Add(Me.btDeleteUser)
        Me.gbUsersList.Controls.Add(Me.btNewUser)
        Me.gbUsersList.Controls.Add(Me.btEditUser)
        Me.gbUsersList.FrameStyle = Janus.Windows.EditControls.FrameStyle.Thin
        Me.gbUsersList.Location = New System.Drawing.Point(3, 3)
        Me.gbUsersList.Name = "gbUsersList"
        Me.gbUsersList.OfficeColorScheme = Janus.Windows.UI.OfficeColorScheme.Silver
        InitializeComponentPart2()
        InitializeComponentPart3()
        InitializeComponentPart4()
    End Sub

End Class
