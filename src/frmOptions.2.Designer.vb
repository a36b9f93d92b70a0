Partial Class frmOptions
    Inherits System.Windows.Forms.Form

    'ACHTUNG: Die folgende Prozedur ist für den Windows Form-Designer erforderlich
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponentPart2()
        Dim GridEXLayout1 As Janus.Windows.GridEX.GridEXLayout = New Janus.Windows.GridEX.GridEXLayout
        Dim JanusLayoutReference2 As Janus.Windows.Common.Layouts.JanusLayoutReference = New Janus.Windows.Common.Layouts.JanusLayoutReference("GridEXLayoutData.RootTable.Columns.Column0.Image")
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmOptions))
        Me.gbUsersList.Size = New System.Drawing.Size(970, 526)
        Me.gbUsersList.TabIndex = 0
        Me.gbUsersList.Text = "Users"
        Me.gbUsersList.VisualStyleManager = Me.VisualStyleManager1
        '
        'btExportingUser
        '
        Me.btExportingUser.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btExportingUser.BackColor = System.Drawing.Color.Snow
        Me.btExportingUser.Image = My.Resources.Resources.data_out
        Me.btExportingUser.Location = New System.Drawing.Point(875, 218)
        Me.btExportingUser.Name = "btExportingUser"
        Me.btExportingUser.OfficeColorScheme = Janus.Windows.UI.OfficeColorScheme.Gray
        Me.btExportingUser.Size = New System.Drawing.Size(88, 24)
        Me.btExportingUser.TabIndex = 5
        Me.btExportingUser.Text = "Export"
        Me.btExportingUser.VisualStyleManager = Me.VisualStyleManager1
        '
        'btImportingUsers
        '
        Me.btImportingUsers.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btImportingUsers.BackColor = System.Drawing.Color.Snow
        Me.btImportingUsers.Image = My.Resources.Resources.data_into
        Me.btImportingUsers.Location = New System.Drawing.Point(875, 248)
        Me.btImportingUsers.Name = "btImportingUsers"
        Me.btImportingUsers.OfficeColorScheme = Janus.Windows.UI.OfficeColorScheme.Gray
        Me.btImportingUsers.Size = New System.Drawing.Size(88, 24)
        Me.btImportingUsers.TabIndex = 4
        Me.btImportingUsers.Text = "Import"
        Me.btImportingUsers.VisualStyleManager = Me.VisualStyleManager1
        '
        'GridEX2
        '
        Me.GridEX2.AllowEdit = Janus.Windows.GridEX.InheritableBoolean.[True]
        Me.GridEX2.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        JanusLayoutReference2.Instance = CType(resources.GetObject("GridEX2_DesignTimeLayout_Reference_0.Instance"), Object)
        GridEXLayout1.LayoutReferences.AddRange(New Janus.Windows.Common.Layouts.JanusLayoutReference() {JanusLayoutReference2})
        GridEXLayout1.LayoutString = resources.GetString("GridEX2_DesignTimeLayout.LayoutString")
        Me.GridEX2.DesignTimeLayout = GridEXLayout1
        Me.GridEX2.FilterMode = Janus.Windows.GridEX.FilterMode.Automatic
        Me.GridEX2.FilterRowButtonStyle = Janus.Windows.GridEX.FilterRowButtonStyle.ConditionOperatorDropDown
        Me.GridEX2.GroupByBoxVisible = False
        Me.GridEX2.HideSelection = Janus.Windows.GridEX.HideSelection.Highlight
        Me.GridEX2.Location = New System.Drawing.Point(0, 19)
        Me.GridEX2.Name = "GridEX2"
        Me.GridEX2.OfficeColorScheme = Janus.Windows.GridEX.OfficeColorScheme.Gray
        Me.GridEX2.Size = New System.Drawing.Size(866, 501)
        Me.GridEX2.TabIndex = 0
        Me.GridEX2.VisualStyle = Janus.Windows.GridEX.VisualStyle.Office2007
        Me.GridEX2.VisualStyleManager = Me.VisualStyleManager1
        '
        'btDeleteUser
        '
        Me.btDeleteUser.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btDeleteUser.BackColor = System.Drawing.Color.Snow
        Me.btDeleteUser.Image = CType(resources.GetObject("btDeleteUser.Image"), System.Drawing.Image)
        Me.btDeleteUser.Location = New System.Drawing.Point(875, 83)
        Me.btDeleteUser.Name = "btDeleteUser"
        Me.btDeleteUser.OfficeColorScheme = Janus.Windows.UI.OfficeColorScheme.Gray
        Me.btDeleteUser.Size = New System.Drawing.Size(88, 24)
        Me.btDeleteUser.TabIndex = 3
        Me.btDeleteUser.Text = "Delete"
        Me.btDeleteUser.VisualStyleManager = Me.VisualStyleManager1
        '
        'btNewUser
        '
        Me.btNewUser.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btNewUser.BackColor = System.Drawing.Color.Snow
        Me.btNewUser.Image = My.Resources.Resources.plus
        Me.btNewUser.Location = New System.Drawing.Point(875, 19)
        Me.btNewUser.Name = "btNewUser"
        Me.btNewUser.OfficeColorScheme = Janus.Windows.UI.OfficeColorScheme.Gray
        Me.btNewUser.Size = New System.Drawing.Size(88, 24)
        Me.btNewUser.TabIndex = 1
        Me.btNewUser.Text = "New"
        Me.btNewUser.VisualStyleManager = Me.VisualStyleManager1
        '
        'btEditUser
        '
        Me.btEditUser.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btEditUser.BackColor = System.Drawing.Color.Snow
        Me.btEditUser.Image = My.Resources.Resources.edit
        Me.btEditUser.Location = New System.Drawing.Point(875, 51)
        Me.btEditUser.Name = "btEditUser"
        Me.btEditUser.OfficeColorScheme = Janus.Windows.UI.OfficeColorScheme.Gray
        Me.btEditUser.Size = New System.Drawing.Size(88, 24)
        Me.btEditUser.TabIndex = 2
        Me.btEditUser.Text = "Edit"
        Me.btEditUser.VisualStyleManager = Me.VisualStyleManager1
        '
        'tbeMailTo
        '
        Me.tbeMailTo.Location = New System.Drawing.Point(148, 181)
        Me.tbeMailTo.Name = "tbeMailTo"
        Me.tbeMailTo.Size = New System.Drawing.Size(244, 22)
        Me.tbeMailTo.TabIndex = 11
        Me.tbeMailTo.VisualStyleManager = Me.VisualStyleManager1
        '
        'tbeMailSrv
        '
        Me.tbeMailSrv.Location = New System.Drawing.Point(148, 49)
        Me.tbeMailSrv.Name = "tbeMailSrv"
        Me.tbeMailSrv.Size = New System.Drawing.Size(244, 22)
        Me.tbeMailSrv.TabIndex = 2
        Me.tbeMailSrv.VisualStyleManager = Me.VisualStyleManager1
        '
        'lblMailSrv
        '
        Me.lblMailSrv.AutoSize = True
        Me.lblMailSrv.BackColor = System.Drawing.Color.Transparent
        Me.lblMailSrv.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblMailSrv.Location = New System.Drawing.Point(56, 53)
        Me.lblMailSrv.Name = "lblMailSrv"
        Me.lblMailSrv.Size = New System.Drawing.Size(67, 13)
        Me.lblMailSrv.TabIndex = 1
        Me.lblMailSrv.Text = "Server or IP:"
        '
        'lblMailTo
        '
        Me.lblMailTo.AutoSize = True
        Me.lblMailTo.BackColor = System.Drawing.Color.Transparent
        Me.lblMailTo.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblMailTo.Location = New System.Drawing.Point(56, 185)
        Me.lblMailTo.Name = "lblMailTo"
        Me.lblMailTo.Size = New System.Drawing.Size(22, 13)
        Me.lblMailTo.TabIndex = 10
        Me.lblMailTo.Text = "To:"
        '
        'lblMailUsr
        '
        Me.lblMailUsr.AutoSize = True
        Me.lblMailUsr.BackColor = System.Drawing.Color.Transparent
        Me.lblMailUsr.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblMailUsr.Location = New System.Drawing.Point(56, 77)
        Me.lblMailUsr.Name = "lblMailUsr"
        Me.lblMailUsr.Size = New System.Drawing.Size(33, 13)
        Me.lblMailUsr.TabIndex = 3
        Me.lblMailUsr.Text = "User:"
        '
        'tbeMailUsr
        '
        Me.tbeMailUsr.Location = New System.Drawing.Point(148, 73)
        Me.tbeMailUsr.Name = "tbeMailUsr"
        Me.tbeMailUsr.Size = New System.Drawing.Size(244, 22)
        Me.tbeMailUsr.TabIndex = 4
        Me.tbeMailUsr.VisualStyleManager = Me.VisualStyleManager1
        '
        'lblhlpMailSubject
        '
        Me.lblhlpMailSubject.AutoSize = True
        Me.lblhlpMailSubject.BackColor = System.Drawing.Color.Transparent
        Me.lblhlpMailSubject.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblhlpMailSubject.Location = New System.Drawing.Point(148, 249)
        Me.lblhlpMailSubject.Name = "lblhlpMailSubject"
        Me.lblhlpMailSubject.Size = New System.Drawing.Size(206, 13)
        Me.lblhlpMailSubject.TabIndex = 15
        Me.lblhlpMailSubject.Text = "E-Mail Subject STARTS with this words."
        '
        'lblMailPass
        '
        Me.lblMailPass.AutoSize = True
        Me.lblMailPass.BackColor = System.Drawing.Color.Transparent
        Me.lblMailPass.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblMailPass.Location = New System.Drawing.Point(56, 101)
        Me.lblMailPass.Name = "lblMailPass"
        Me.lblMailPass.Size = New System.Drawing.Size(56, 13)
        Me.lblMailPass.TabIndex = 5
        Me.lblMailPass.Text = "Password"
        '
        'lblhlpMailFrom
        '
        Me.lblhlpMailFrom.AutoSize = True
        Me.lblhlpMailFrom.BackColor = System.Drawing.Color.Transparent
        Me.lblhlpMailFrom.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblhlpMailFrom.Location = New System.Drawing.Point(148, 161)
        Me.lblhlpMailFrom.Name = "lblhlpMailFrom"
        Me.lblhlpMailFrom.Size = New System.Drawing.Size(228, 13)
        Me.lblhlpMailFrom.TabIndex = 9
        Me.lblhlpMailFrom.Text = "Example: Administrator@Yourcompany.com"
        '
        'tbeMailPass
        '
        Me.tbeMailPass.Location = New System.Drawing.Point(148, 97)
        Me.tbeMailPass.Name = "tbeMailPass"
        Me.tbeMailPass.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.tbeMailPass.Size = New System.Drawing.Size(244, 22)
        Me.tbeMailPass.TabIndex = 6
        Me.tbeMailPass.VisualStyleManager = Me.VisualStyleManager1
        '
        'tbeMailSubject
        '
        Me.tbeMailSubject.Location = New System.Drawing.Point(148, 225)
        Me.tbeMailSubject.Name = "tbeMailSubject"
        Me.tbeMailSubject.Size = New System.Drawing.Size(244, 22)
        Me.tbeMailSubject.TabIndex = 14
        Me.tbeMailSubject.VisualStyleManager = Me.VisualStyleManager1
        '
        'lblMailFrom
        '
        Me.lblMailFrom.AutoSize = True
        Me.lblMailFrom.BackColor = System.Drawing.Color.Transparent
        Me.lblMailFrom.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblMailFrom.Location = New System.Drawing.Point(56, 141)
        Me.lblMailFrom.Name = "lblMailFrom"
        Me.lblMailFrom.Size = New System.Drawing.Size(36, 13)
        Me.lblMailFrom.TabIndex = 7
        Me.lblMailFrom.Text = "From:"
        '
        'lblMailSubject
        '
        Me.lblMailSubject.AutoSize = True
        Me.lblMailSubject.BackColor = System.Drawing.Color.Transparent
        Me.lblMailSubject.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblMailSubject.Location = New System.Drawing.Point(56, 229)
        Me.lblMailSubject.Name = "lblMailSubject"
        Me.lblMailSubject.Size = New System.Drawing.Size(48, 13)
        Me.lblMailSubject.TabIndex = 13
        Me.lblMailSubject.Text = "Subject:"
        '
        'tbeMailFrom
        '
        Me.tbeMailFrom.Location = New System.Drawing.Point(148, 137)
        Me.tbeMailFrom.Name = "tbeMailFrom"
        Me.tbeMailFrom.Size = New System.Drawing.Size(244, 22)
        Me.tbeMailFrom.TabIndex = 8
        Me.tbeMailFrom.VisualStyleManager = Me.VisualStyleManager1
        '
        'btnSendNow
        '
        Me.btnSendNow.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnSendNow.Location = New System.Drawing.Point(432, 169)
        Me.btnSendNow.Name = "btnSendNow"
        Me.btnSendNow.OfficeColorScheme = Janus.Windows.UI.OfficeColorScheme.Gray
        Me.btnSendNow.Size = New System.Drawing.Size(88, 47)
        Me.btnSendNow.TabIndex = 16
        Me.btnSendNow.Text = "Send test E-Mail"
        Me.btnSendNow.VisualStyleManager = Me.VisualStyleManager1
        '
        'chkPublicFolderIsRessource
        '
        Me.chkPublicFolderIsRessource.AutoSize = True
        Me.chkPublicFolderIsRessource.BackColor = System.Drawing.Color.Transparent
        Me.chkPublicFolderIsRessource.Location = New System.Drawing.Point(409, 290)
        Me.chkPublicFolderIsRessource.Name = "chkPublicFolderIsRessource"
        Me.chkPublicFolderIsRessource.OfficeColorScheme = Janus.Windows.UI.OfficeColorScheme.Gray
        Me.chkPublicFolderIsRessource.Size = New System.Drawing.Size(158, 19)
        Me.chkPublicFolderIsRessource.TabIndex = 14
        Me.chkPublicFolderIsRessource.Text = "Ressource Mailbox (E-Mail)"
        Me.chkPublicFolderIsRessource.VisualStyleManager = Me.VisualStyleManager1
        '
        'lblPassword
        '
        Me.lblPassword.AutoSize = True
        Me.lblPassword.BackColor = System.Drawing.Color.Transparent
        Me.lblPassword.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblPassword.Location = New System.Drawing.Point(27, 46)
        Me.lblPassword.Name = "lblPassword"
        Me.lblPassword.Size = New System.Drawing.Size(59, 13)
        Me.lblPassword.TabIndex = 10
        Me.lblPassword.Text = "Password:"
        '
        'TextBoxName
        '
        Me.TextBoxName.Location = New System.Drawing.Point(123, 17)
        Me.TextBoxName.Name = "TextBoxName"
        Me.TextBoxName.Size = New System.Drawing.Size(252, 22)
        Me.TextBoxName.TabIndex = 2
        Me.TextBoxName.VisualStyleManager = Me.VisualStyleManager1
        '
        'NumericUpDown1
        '
        Me.NumericUpDown1.Location = New System.Drawing.Point(123, 89)
        Me.NumericUpDown1.Maximum = 99
        Me.NumericUpDown1.Minimum = 1
        Me.NumericUpDown1.Name = "NumericUpDown1"
        Me.NumericUpDown1.Size = New System.Drawing.Size(100, 22)
        Me.NumericUpDown1.TabIndex = 8
        Me.NumericUpDown1.Value = 1
        Me.NumericUpDown1.VisualStyleManager = Me.VisualStyleManager1
        '
        'TextBoxSerial
        '
        Me.TextBoxSerial.Location = New System.Drawing.Point(123, 113)
        Me.TextBoxSerial.Name = "TextBoxSerial"
        Me.TextBoxSerial.Size = New System.Drawing.Size(252, 22)
        Me.TextBoxSerial.TabIndex = 10
        Me.TextBoxSerial.VisualStyleManager = Me.VisualStyleManager1
        '
        'lblNumericUpDown1
        '
        Me.lblNumericUpDown1.AutoSize = True
        Me.lblNumericUpDown1.BackColor = System.Drawing.Color.Transparent
        Me.lblNumericUpDown1.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblNumericUpDown1.Location = New System.Drawing.Point(31, 93)
        Me.lblNumericUpDown1.Name = "lblNumericUpDown1"
        Me.lblNumericUpDown1.Size = New System.Drawing.Size(77, 13)
        Me.lblNumericUpDown1.TabIndex = 7
        Me.lblNumericUpDown1.Text = "Maintenance:"
        '
        'lblTextBoxName
        '
        Me.lblTextBoxName.AutoSize = True
        Me.lblTextBoxName.BackColor = System.Drawing.Color.Transparent
        Me.lblTextBoxName.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblTextBoxName.Location = New System.Drawing.Point(31, 21)
        Me.lblTextBoxName.Name = "lblTextBoxName"
        Me.lblTextBoxName.Size = New System.Drawing.Size(61, 13)
        Me.lblTextBoxName.TabIndex = 1
        Me.lblTextBoxName.Text = "Username:"
        '
        'lblDateTimePicker1
        '
        Me.lblDateTimePicker1.AutoSize = True
        Me.lblDateTimePicker1.BackColor = System.Drawing.Color.Transparent
        Me.lblDateTimePicker1.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblDateTimePicker1.Location = New System.Drawing.Point(31, 69)
        Me.lblDateTimePicker1.Name = "lblDateTimePicker1"
        Me.lblDateTimePicker1.Size = New System.Drawing.Size(34, 13)
        Me.lblDateTimePicker1.TabIndex = 5
        Me.lblDateTimePicker1.Text = "Date:"
        '
        'lblTextBoxSerial
        '
        Me.lblTextBoxSerial.AutoSize = True
        Me.lblTextBoxSerial.BackColor = System.Drawing.Color.Transparent
        Me.lblTextBoxSerial.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblTextBoxSerial.Location = New System.Drawing.Point(31, 117)
        Me.lblTextBoxSerial.Name = "lblTextBoxSerial"
        Me.lblTextBoxSerial.Size = New System.Drawing.Size(38, 13)
        Me.lblTextBoxSerial.TabIndex = 9
        Me.lblTextBoxSerial.Text = "Serial:"
        '
        'chkAllowScheduledDate
        '
        Me.chkAllowScheduledDate.AutoSize = True
        Me.chkAllowScheduledDate.BackColor = System.Drawing.Color.Transparent
        Me.chkAllowScheduledDate.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkAllowScheduledDate.Location = New System.Drawing.Point(151, 92)
        Me.chkAllowScheduledDate.Name = "chkAllowScheduledDate"
        Me.chkAllowScheduledDate.OfficeColorScheme = Janus.Windows.UI.OfficeColorScheme.Gray
        Me.chkAllowScheduledDate.Size = New System.Drawing.Size(158, 19)
        Me.chkAllowScheduledDate.TabIndex = 7
        Me.chkAllowScheduledDate.Text = "Allow Timebased Schedule"
        Me.chkAllowScheduledDate.VisualStyleManager = Me.VisualStyleManager1
        '
        'lblhlptxtDFStr
        '
        Me.lblhlptxtDFStr.AutoSize = True
        Me.lblhlptxtDFStr.BackColor = System.Drawing.Color.Transparent
        Me.lblhlptxtDFStr.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblhlptxtDFStr.Enabled = False
        Me.lblhlptxtDFStr.Font = New System.Drawing.Font("Segoe UI", 8.25!)
        Me.lblhlptxtDFStr.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblhlptxtDFStr.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblhlptxtDFStr.Location = New System.Drawing.Point(148, 362)
        Me.lblhlptxtDFStr.Name = "lblhlptxtDFStr"
        Me.lblhlptxtDFStr.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblhlptxtDFStr.Size = New System.Drawing.Size(239, 13)
        Me.lblhlptxtDFStr.TabIndex = 19
        Me.lblhlptxtDFStr.Tag = ""
        Me.lblhlptxtDFStr.Text = "Sample: dd.MM.yyyy OR  dddd, dd MMM yyyy"
        Me.lblhlptxtDFStr.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblhlptxtDFStr.Visible = False
        '
        'lbltxtDFStr
        '
        Me.lbltxtDFStr.AutoSize = True
        Me.lbltxtDFStr.BackColor = System.Drawing.Color.Transparent
        Me.lbltxtDFStr.Cursor = System.Windows.Forms.Cursors.Default
        Me.lbltxtDFStr.Font = New System.Drawing.Font("Segoe UI", 8.25!)
        Me.lbltxtDFStr.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbltxtDFStr.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lbltxtDFStr.Location = New System.Drawing.Point(59, 343)
        Me.lbltxtDFStr.Name = "lbltxtDFStr"
        Me.lbltxtDFStr.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lbltxtDFStr.Size = New System.Drawing.Size(74, 13)
        Me.lbltxtDFStr.TabIndex = 17
        Me.lbltxtDFStr.Tag = ""
        Me.lbltxtDFStr.Text = "Date-Format:"
        Me.lbltxtDFStr.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtDFStr
        '
        Me.txtDFStr.Location = New System.Drawing.Point(151, 339)
        Me.txtDFStr.Name = "txtDFStr"
        Me.txtDFStr.Size = New System.Drawing.Size(252, 22)
        Me.txtDFStr.TabIndex = 18
        Me.txtDFStr.VisualStyleManager = Me.VisualStyleManager1
        '
        'chkSetLocal
        '
        Me.chkSetLocal.AutoSize = True
        Me.chkSetLocal.BackColor = System.Drawing.Color.Transparent
        Me.chkSetLocal.Location = New System.Drawing.Point(151, 239)
        Me.chkSetLocal.Name = "chkSetLocal"
        Me.chkSetLocal.OfficeColorScheme = Janus.Windows.UI.OfficeColorScheme.Gray
        Me.chkSetLocal.Size = New System.Drawing.Size(212, 19)
        Me.chkSetLocal.TabIndex = 10
        Me.chkSetLocal.Text = "Save Appointment in personal Folder"
        Me.chkSetLocal.VisualStyleManager = Me.VisualStyleManager1
        '
        'cboWeekstart
        '
        Me.cboWeekstart.Location = New System.Drawing.Point(151, 15)
        Me.cboWeekstart.Name = "cboWeekstart"
        Me.cboWeekstart.OfficeColorScheme = Janus.Windows.UI.OfficeColorScheme.Gray
        Me.cboWeekstart.Size = New System.Drawing.Size(252, 22)
        Me.cboWeekstart.TabIndex = 1
        Me.cboWeekstart.VisualStyleManager = Me.VisualStyleManager1
        '
        'chkSetPublic
        '
        Me.chkSetPublic.AutoSize = True
        Me.chkSetPublic.BackColor = System.Drawing.Color.Transparent
        Me.chkSetPublic.Location = New System.Drawing.Point(151, 263)
        Me.chkSetPublic.Name = "chkSetPublic"
        Me.chkSetPublic.OfficeColorScheme = Janus.Windows.UI.OfficeColorScheme.Gray
        Me.chkSetPublic.Size = New System.Drawing.Size(305, 19)
        Me.chkSetPublic.TabIndex = 11
        Me.chkSetPublic.Text = "Save Appointment in public Folder / Ressource Mailbox"
        Me.chkSetPublic.VisualStyleManager = Me.VisualStyleManager1
        '
        'lbltxtPublicArt
        '
        Me.lbltxtPublicArt.AutoSize = True
        Me.lbltxtPublicArt.BackColor = System.Drawing.Color.Transparent
        Me.lbltxtPublicArt.Cursor = System.Windows.Forms.Cursors.Default
        Me.lbltxtPublicArt.Font = New System.Drawing.Font("Segoe UI", 8.25!)
        Me.lbltxtPublicArt.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbltxtPublicArt.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lbltxtPublicArt.Location = New System.Drawing.Point(59, 317)
        Me.lbltxtPublicArt.Name = "lbltxtPublicArt"
        Me.lbltxtPublicArt.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lbltxtPublicArt.Size = New System.Drawing.Size(60, 13)
        Me.lbltxtPublicArt.TabIndex = 15
        Me.lbltxtPublicArt.Tag = ""
        Me.lbltxtPublicArt.Text = "Entry-Text:"
        Me.lbltxtPublicArt.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'tbDaydifference
        '
        Me.tbDaydifference.Location = New System.Drawing.Point(371, 42)
        Me.tbDaydifference.Name = "tbDaydifference"
        Me.tbDaydifference.Size = New System.Drawing.Size(32, 22)
        Me.tbDaydifference.TabIndex = 5
        Me.tbDaydifference.VisualStyleManager = Me.VisualStyleManager1
        '
        'txtPublicArt
        '
        Me.txtPublicArt.Location = New System.Drawing.Point(151, 313)
        Me.txtPublicArt.Name = "txtPublicArt"
        Me.txtPublicArt.Size = New System.Drawing.Size(252, 22)
        Me.txtPublicArt.TabIndex = 16
        Me.txtPublicArt.VisualStyleManager = Me.VisualStyleManager1
        '
        'lblDaydifference
        '
        Me.lblDaydifference.AutoSize = True
        Me.lblDaydifference.BackColor = System.Drawing.Color.Transparent
        Me.lblDaydifference.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblDaydifference.Location = New System.Drawing.Point(276, 46)
        Me.lblDaydifference.Name = "lblDaydifference"
        Me.lblDaydifference.Size = New System.Drawing.Size(81, 13)
        Me.lblDaydifference.TabIndex = 4
        Me.lblDaydifference.Text = "Daydifference:"
        '
        'lbltxtPublic
        '
        Me.lbltxtPublic.AutoSize = True
        Me.lbltxtPublic.BackColor = System.Drawing.Color.Transparent
        Me.lbltxtPublic.Cursor = System.Windows.Forms.Cursors.Default
        Me.lbltxtPublic.Font = New System.Drawing.Font("Segoe UI", 8.25!)
        Me.lbltxtPublic.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbltxtPublic.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lbltxtPublic.Location = New System.Drawing.Point(59, 293)
        Me.lbltxtPublic.Name = "lbltxtPublic"
        Me.lbltxtPublic.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lbltxtPublic.Size = New System.Drawing.Size(77, 13)
        Me.lbltxtPublic.TabIndex = 12
        Me.lbltxtPublic.Tag = ""
        Me.lbltxtPublic.Text = "Public Folder:"
        Me.lbltxtPublic.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'tbWorkingdays
        '
        Me.tbWorkingdays.Location = New System.Drawing.Point(151, 42)
        Me.tbWorkingdays.Name = "tbWorkingdays"
        Me.tbWorkingdays.Size = New System.Drawing.Size(32, 22)
        Me.tbWorkingdays.TabIndex = 3
        Me.tbWorkingdays.VisualStyleManager = Me.VisualStyleManager1
        '
        'txtPublic
        '
        Me.txtPublic.Location = New System.Drawing.Point(151, 289)
        Me.txtPublic.Name = "txtPublic"
        Me.txtPublic.Size = New System.Drawing.Size(252, 22)
        Me.txtPublic.TabIndex = 13
        Me.txtPublic.VisualStyleManager = Me.VisualStyleManager1
        '
        'lblWorkingday
        '
        Me.lblWorkingday.AutoSize = True
        Me.lblWorkingday.BackColor = System.Drawing.Color.Transparent
        Me.lblWorkingday.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblWorkingday.Location = New System.Drawing.Point(59, 46)
        Me.lblWorkingday.Name = "lblWorkingday"
        Me.lblWorkingday.Size = New System.Drawing.Size(78, 13)
        Me.lblWorkingday.TabIndex = 2
        Me.lblWorkingday.Text = "Workingdays:"
        '
        'chkSetOnly
        '
        Me.chkSetOnly.AutoSize = True
        Me.chkSetOnly.BackColor = System.Drawing.Color.Transparent
        Me.chkSetOnly.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkSetOnly.Location = New System.Drawing.Point(151, 69)
        Me.chkSetOnly.Name = "chkSetOnly"
        Me.chkSetOnly.OfficeColorScheme = Janus.Windows.UI.OfficeColorScheme.Gray
        Me.chkSetOnly.Size = New System.Drawing.Size(198, 19)
        Me.chkSetOnly.TabIndex = 6
        Me.chkSetOnly.Text = "Set only. OOF-State not deactivate"
        Me.chkSetOnly.VisualStyleManager = Me.VisualStyleManager1
        '
        'lblWeekstart
        '
        Me.lblWeekstart.AutoSize = True
        Me.lblWeekstart.BackColor = System.Drawing.Color.Transparent
        Me.lblWeekstart.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblWeekstart.Location = New System.Drawing.Point(59, 19)
        Me.lblWeekstart.Name = "lblWeekstart"
        Me.lblWeekstart.Size = New System.Drawing.Size(62, 13)
        Me.lblWeekstart.TabIndex = 0
        Me.lblWeekstart.Text = "Weekstart:"
        '
        'DateTimePicker1
        '
        Me.DateTimePicker1.DropDownCalendar.OfficeColorScheme = Janus.Windows.CalendarCombo.OfficeColorScheme.Gray
        Me.DateTimePicker1.DropDownCalendar.VisualStyle = Janus.Windows.CalendarCombo.VisualStyle.Office2007
        Me.DateTimePicker1.Location = New System.Drawing.Point(123, 65)
        Me.DateTimePicker1.Name = "DateTimePicker1"
        Me.DateTimePicker1.OfficeColorScheme = Janus.Windows.CalendarCombo.OfficeColorScheme.Gray
        Me.DateTimePicker1.Size = New System.Drawing.Size(100, 22)
        Me.DateTimePicker1.TabIndex = 6
        Me.DateTimePicker1.VisualStyle = Janus.Windows.CalendarCombo.VisualStyle.Office2007
        Me.DateTimePicker1.VisualStyleManager = Me.VisualStyleManager1
        '
        'lblTextBoxUsers
        '
        Me.lblTextBoxUsers.AutoSize = True
        Me.lblTextBoxUsers.BackColor = System.Drawing.Color.Transparent
        Me.lblTextBoxUsers.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblTextBoxUsers.Location = New System.Drawing.Point(31, 45)
        Me.lblTextBoxUsers.Name = "lblTextBoxUsers"
        Me.lblTextBoxUsers.Size = New System.Drawing.Size(80, 13)
        Me.lblTextBoxUsers.TabIndex = 3
        Me.lblTextBoxUsers.Text = "User Quantity:"
        '
        'lblExchangeVersion
        '
        Me.lblExchangeVersion.AutoSize = True
        Me.lblExchangeVersion.BackColor = System.Drawing.Color.Transparent
        Me.lblExchangeVersion.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblExchangeVersion.Location = New System.Drawing.Point(27, 48)
        Me.lblExchangeVersion.Name = "lblExchangeVersion"
        Me.lblExchangeVersion.Size = New System.Drawing.Size(48, 13)
        Me.lblExchangeVersion.TabIndex = 3
        Me.lblExchangeVersion.Text = "Version:"
        '
        'TextBoxUsers
        '
        Me.TextBoxUsers.Location = New System.Drawing.Point(123, 41)
        Me.TextBoxUsers.Name = "TextBoxUsers"
        Me.TextBoxUsers.Size = New System.Drawing.Size(100, 22)
        Me.TextBoxUsers.TabIndex = 4
        Me.TextBoxUsers.VisualStyleManager = Me.VisualStyleManager1
        '
        'tbExchangeServer
        '
        Me.tbExchangeServer.BackColor = System.Drawing.Color.PaleGreen
        Me.tbExchangeServer.Location = New System.Drawing.Point(124, 17)
        Me.tbExchangeServer.Name = "tbExchangeServer"
        Me.tbExchangeServer.Size = New System.Drawing.Size(252, 22)
        Me.tbExchangeServer.TabIndex = 1
        Me.tbExchangeServer.VisualStyleManager = Me.VisualStyleManager1
        '
        'tbDomain
        '
        Me.tbDomain.BackColor = System.Drawing.Color.PaleGreen
        Me.tbDomain.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.tbDomain.Location = New System.Drawing.Point(124, 66)
        Me.tbDomain.Name = "tbDomain"
        Me.tbDomain.Size = New System.Drawing.Size(158, 22)
        Me.tbDomain.TabIndex = 6
        Me.tbDomain.VisualStyleManager = Me.VisualStyleManager1
        '
        'lblUser
        '
        Me.lblUser.AutoSize = True
        Me.lblUser.BackColor = System.Drawing.Color.Transparent
        Me.lblUser.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblUser.Location = New System.Drawing.Point(27, 21)
        Me.lblUser.Name = "lblUser"
        Me.lblUser.Size = New System.Drawing.Size(33, 13)
        Me.lblUser.TabIndex = 7
        Me.lblUser.Text = "User:"
        '
        'lblDomain
        '
        Me.lblDomain.AutoSize = True
        Me.lblDomain.BackColor = System.Drawing.Color.Transparent
        Me.lblDomain.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblDomain.Location = New System.Drawing.Point(27, 70)
        Me.lblDomain.Name = "lblDomain"
        Me.lblDomain.Size = New System.Drawing.Size(50, 13)
        Me.lblDomain.TabIndex = 12
        Me.lblDomain.Text = "Domain:"
        '
        'lblExchangeServer
        '
        Me.lblExchangeServer.AutoSize = True
        Me.lblExchangeServer.BackColor = System.Drawing.Color.Transparent
        Me.lblExchangeServer.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblExchangeServer.Location = New System.Drawing.Point(27, 22)
        Me.lblExchangeServer.Name = "lblExchangeServer"
        Me.lblExchangeServer.Size = New System.Drawing.Size(92, 13)
        Me.lblExchangeServer.TabIndex = 1
        Me.lblExchangeServer.Text = "Exchange server:"
        '
        'tbUser
        '
        Me.tbUser.BackColor = System.Drawing.Color.PaleGreen
        Me.tbUser.Location = New System.Drawing.Point(124, 16)
        Me.tbUser.Name = "tbUser"
        Me.tbUser.Size = New System.Drawing.Size(252, 22)
        Me.tbUser.TabIndex = 4
        Me.tbUser.VisualStyleManager = Me.VisualStyleManager1
        '
        'tbPassword
        '
        Me.tbPassword.BackColor = System.Drawing.Color.PaleGreen
        Me.tbPassword.Location = New System.Drawing.Point(124, 41)
        Me.tbPassword.Name = "tbPassword"
        Me.tbPassword.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.tbPassword.Size = New System.Drawing.Size(252, 22)
        Me.tbPassword.TabIndex = 5
        Me.tbPassword.VisualStyleManager = Me.VisualStyleManager1
        '
        'OfficeFormAdorner1
        '
        Me.OfficeFormAdorner1.Form = Me
        Me.OfficeFormAdorner1.OfficeColorScheme = Janus.Windows.Ribbon.OfficeColorScheme.[Public]
        Me.OfficeFormAdorner1.OfficeCustomColor = System.Drawing.Color.White
        Me.OfficeFormAdorner1.VisualStyle = Janus.Windows.Ribbon.VisualStyle.Office2010
        '
        'UiTab1
        '
        Me.UiTab1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.UiTab1.FirstTabOffset = 3
        Me.UiTab1.Location = New System.Drawing.Point(0, 75)
        Me.UiTab1.Name = "UiTab1"
        Me.UiTab1.OfficeColorScheme = Janus.Windows.UI.OfficeColorScheme.Gray
        Me.UiTab1.Size = New System.Drawing.Size(978, 554)
        Me.UiTab1.TabIndex = 0
        Me.UiTab1.TabPages.AddRange(New Janus.Windows.UI.Tab.UITabPage() {Me.UiTabPage1, Me.UiTabPage2, Me.UiTabPage6, Me.UiTabPage3, Me.UiTabPage7, Me.UiTabPage9, Me.UiTabPage4, Me.UiTabPage8, Me.UiTabPage5})
        Me.UiTab1.TextOrientation = Janus.Windows.UI.Tab.TextOrientation.Horizontal
        Me.UiTab1.VisualStyleManager = Me.VisualStyleManager1
        '
        'UiTabPage1
        '
        Me.UiTabPage1.AutoScroll = True
        Me.UiTabPage1.Controls.Add(Me.gbActiveDirectory)
        Me.UiTabPage1.Controls.Add(Me.gbLocalExchange)
        Me.UiTabPage1.Controls.Add(Me.gbCloud)
        Me.UiTabPage1.Controls.Add(Me.gbCMDLet)
        Me.UiTabPage1.Controls.Add(Me.gbServiceMailbox)
        Me.UiTabPage1.Location = New System.Drawing.Point(1, 21)
        Me.UiTabPage1.Name = "UiTabPage1"
        Me.UiTabPage1.Size = New System.Drawing.Size(976, 532)
        Me.UiTabPage1.TabStop = True
        Me.UiTabPage1.Text = "Exchange"
        '
        'gbActiveDirectory
        '
        Me.gbActiveDirectory.BackColor = System.Drawing.Color.Transparent
        Me.gbActiveDirectory.Controls.Add(Me.tbUser)
        Me.gbActiveDirectory.Controls.Add(Me.tbPassword)
        Me.gbActiveDirectory.Controls.Add(Me.lblPassword)
        Me.gbActiveDirectory.Controls.Add(Me.tbDomain)
        Me.gbActiveDirectory.Controls.Add(Me.btTest)
        Me.gbActiveDirectory.Controls.Add(Me.lblUser)
        Me.gbActiveDirectory.Controls.Add(Me.lblDomain)
        Me.gbActiveDirectory.FrameStyle = Janus.Windows.EditControls.FrameStyle.Single
        Me.gbActiveDirectory.Location = New System.Drawing.Point(32, 15)
        Me.gbActiveDirectory.Name = "gbActiveDirectory"
        Me.gbActiveDirectory.OfficeColorScheme = Janus.Windows.UI.OfficeColorScheme.Gray
        Me.gbActiveDirectory.Size = New System.Drawing.Size(405, 94)
        Me.gbActiveDirectory.TabIndex = 111
        Me.gbActiveDirectory.Text = "Active Directory"
        Me.gbActiveDirectory.VisualStyleManager = Me.VisualStyleManager1
        '
        'btTest
        '
        Me.btTest.Image = My.Resources.Resources.gearwheels
        Me.btTest.Location = New System.Drawing.Point(288, 65)
        Me.btTest.Name = "btTest"
        Me.btTest.OfficeColorScheme = Janus.Windows.UI.OfficeColorScheme.Gray
        Me.btTest.Size = New System.Drawing.Size(88, 23)
        Me.btTest.TabIndex = 0
        Me.btTest.Text = "Test"
        Me.btTest.VisualStyleManager = Me.VisualStyleManager1
        '
        'gbLocalExchange
        '
        Me.gbLocalExchange.BackColor = System.Drawing.Color.Transparent
        Me.gbLocalExchange.Controls.Add(Me.cbUseTLS12)
        Me.gbLocalExchange.Controls.Add(Me.tbExchangeServer)
        Me.gbLocalExchange.Controls.Add(Me.lblExchangeServer)
        Me.gbLocalExchange.Controls.Add(Me.cbUseSSL2010)
        Me.gbLocalExchange.Controls.Add(Me.rbExchange2010)
        Me.gbLocalExchange.Controls.Add(Me.lblExchangeVersion)
        Me.gbLocalExchange.FrameStyle = Janus.Windows.EditControls.FrameStyle.Single
        Me.gbLocalExchange.Location = New System.Drawing.Point(32, 116)
        Me.gbLocalExchange.Name = "gbLocalExchange"
        Me.gbLocalExchange.OfficeColorScheme = Janus.Windows.UI.OfficeColorScheme.Gray
        Me.gbLocalExchange.Size = New System.Drawing.Size(405, 125)
        Me.gbLocalExchange.TabIndex = 110
        Me.gbLocalExchange.Text = "Lokaler Exchange / CAS"
        Me.gbLocalExchange.VisualStyleManager = Me.VisualStyleManager1
        '
        'cbUseTLS12
        '
        Me.cbUseTLS12.AutoSize = True
        Me.cbUseTLS12.BackColor = System.Drawing.Color.Transparent
        Me.cbUseTLS12.Location = New System.Drawing.Point(124, 94)
        Me.cbUseTLS12.Name = "cbUseTLS12"
        Me.cbUseTLS12.OfficeColorScheme = Janus.Windows.UI.OfficeColorScheme.Gray
        Me.cbUseTLS12.Size = New System.Drawing.Size(78, 19)
        Me.cbUseTLS12.TabIndex = 112
        Me.cbUseTLS12.Text = "Use TLS 1.2"
        Me.cbUseTLS12.VisualStyleManager = Me.VisualStyleManager1
        '
        'cbUseSSL2010
        '
        Me.cbUseSSL2010.AutoSize = True
        Me.cbUseSSL2010.BackColor = System.Drawing.Color.Transparent
        Me.cbUseSSL2010.Location = New System.Drawing.Point(124, 69)
        Me.cbUseSSL2010.Name = "cbUseSSL2010"
        Me.cbUseSSL2010.OfficeColorScheme = Janus.Windows.UI.OfficeColorScheme.Gray
        Me.cbUseSSL2010.Size = New System.Drawing.Size(38, 19)
        Me.cbUseSSL2010.TabIndex = 6
        Me.cbUseSSL2010.Text = "SSL"
        Me.cbUseSSL2010.VisualStyleManager = Me.VisualStyleManager1
        '
        'rbExchange2010
        '
        Me.rbExchange2010.AutoSize = True
        Me.rbExchange2010.BackColor = System.Drawing.Color.Transparent
        Me.rbExchange2010.Location = New System.Drawing.Point(124, 44)
        Me.rbExchange2010.Name = "rbExchange2010"
        Me.rbExchange2010.OfficeColorScheme = Janus.Windows.UI.OfficeColorScheme.Gray
        Me.rbExchange2010.Size = New System.Drawing.Size(147, 19)
        Me.rbExchange2010.TabIndex = 4
        Me.rbExchange2010.Text = "2010 / 2013 / 2016 / 2019"
        Me.rbExchange2010.VisualStyleManager = Me.VisualStyleManager1
        '
        'gbCloud
        '
        Me.gbCloud.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.gbCloud.BackColor = System.Drawing.Color.Transparent
        Me.gbCloud.Controls.Add(Me.llEWS)
        Me.gbCloud.Controls.Add(Me.tbcGroup)
        Me.gbCloud.Controls.Add(Me.lblcGroup)
        Me.gbCloud.Controls.Add(Me.cbCloudMode)
        Me.gbCloud.Controls.Add(Me.tbCServer)
        Me.gbCloud.Controls.Add(Me.lblcserver)
        Me.gbCloud.Controls.Add(Me.lblcdomain)
        Me.gbCloud.Controls.Add(Me.tbCPass)
        Me.gbCloud.Controls.Add(Me.tbCDomain)
        Me.gbCloud.Controls.Add(Me.lblcpass)
        Me.gbCloud.Controls.Add(Me.tbCUser)
        Me.gbCloud.Controls.Add(Me.lblcuser)
        Me.gbCloud.FrameStyle = Janus.Windows.EditControls.FrameStyle.Single
        Me.gbCloud.Location = New System.Drawing.Point(443, 15)
        Me.gbCloud.Name = "gbCloud"
        Me.gbCloud.OfficeColorScheme = Janus.Windows.UI.OfficeColorScheme.Gray
        Me.gbCloud.Size = New System.Drawing.Size(522, 224)
        Me.gbCloud.TabIndex = 109
        Me.gbCloud.Text = "Office 365 (Cloud)"
        Me.gbCloud.VisualStyleManager = Me.VisualStyleManager1
        '
        'llEWS
        '
        Me.llEWS.Location = New System.Drawing.Point(23, 21)
        Me.llEWS.Name = "llEWS"
        Me.llEWS.Size = New System.Drawing.Size(499, 45)
        Me.llEWS.TabIndex = 112
        Me.llEWS.TabStop = True
        Me.llEWS.Text = "Essential changes on the part of Microsoft make the access via username / passwo" &
    "rd impossible. A hybrid configuration must be operated in the CI cloud portal in" &
    " the future. "
        '
        'tbcGroup
        '
        Me.tbcGroup.Location = New System.Drawing.Point(86, 170)
        Me.tbcGroup.Name = "tbcGroup"
        Me.tbcGroup.Size = New System.Drawing.Size(252, 22)
        Me.tbcGroup.TabIndex = 4
        Me.tbcGroup.VisualStyleManager = Me.VisualStyleManager1
        '
        'lblcGroup
        '
        Me.lblcGroup.AutoSize = True
        Me.lblcGroup.Location = New System.Drawing.Point(23, 175)
        Me.lblcGroup.Name = "lblcGroup"
        Me.lblcGroup.Size = New System.Drawing.Size(50, 13)
        Me.lblcGroup.TabIndex = 110
        Me.lblcGroup.Text = "CGroup:"
        Me.lblcGroup.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cbCloudMode
        '
        Me.cbCloudMode.AutoSize = True
        Me.cbCloudMode.BackColor = System.Drawing.Color.Transparent
        Me.cbCloudMode.Location = New System.Drawing.Point(86, 195)
        Me.cbCloudMode.Name = "cbCloudMode"
        Me.cbCloudMode.OfficeColorScheme = Janus.Windows.UI.OfficeColorScheme.Gray
        Me.cbCloudMode.Size = New System.Drawing.Size(239, 19)
        Me.cbCloudMode.TabIndex = 108
        Me.cbCloudMode.Text = "Cloud-Modus (Einstellungen in der Cloud)"
        Me.cbCloudMode.VisualStyleManager = Me.VisualStyleManager1
        '
        'tbCServer
        '
        Me.tbCServer.Location = New System.Drawing.Point(86, 145)
        Me.tbCServer.Name = "tbCServer"
        Me.tbCServer.Size = New System.Drawing.Size(252, 22)
        Me.tbCServer.TabIndex = 3
        Me.tbCServer.VisualStyleManager = Me.VisualStyleManager1
        '
        'lblcserver
        '
        Me.lblcserver.AutoSize = True
        Me.lblcserver.Location = New System.Drawing.Point(23, 150)
        Me.lblcserver.Name = "lblcserver"
        Me.lblcserver.Size = New System.Drawing.Size(48, 13)
        Me.lblcserver.TabIndex = 104
        Me.lblcserver.Text = "CServer:"
        Me.lblcserver.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblcdomain
        '
        Me.lblcdomain.AutoSize = True
        Me.lblcdomain.Location = New System.Drawing.Point(23, 124)
        Me.lblcdomain.Name = "lblcdomain"
        Me.lblcdomain.Size = New System.Drawing.Size(57, 13)
        Me.lblcdomain.TabIndex = 100
        Me.lblcdomain.Text = "CDomain:"
        Me.lblcdomain.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'tbCPass
        '
        Me.tbCPass.BackColor = System.Drawing.Color.PaleGreen
        Me.tbCPass.Location = New System.Drawing.Point(86, 94)
        Me.tbCPass.Name = "tbCPass"
        Me.tbCPass.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.tbCPass.Size = New System.Drawing.Size(252, 22)
        Me.tbCPass.TabIndex = 1
        Me.tbCPass.VisualStyleManager = Me.VisualStyleManager1
        '
        'tbCDomain
        '
        Me.tbCDomain.Location = New System.Drawing.Point(86, 119)
        Me.tbCDomain.Name = "tbCDomain"
        Me.tbCDomain.Size = New System.Drawing.Size(252, 22)
        Me.tbCDomain.TabIndex = 2
        Me.tbCDomain.VisualStyleManager = Me.VisualStyleManager1
        '
        'lblcpass
        '
        Me.lblcpass.AutoSize = True
        Me.lblcpass.Location = New System.Drawing.Point(23, 99)
        Me.lblcpass.Name = "lblcpass"
        Me.lblcpass.Size = New System.Drawing.Size(39, 13)
        Me.lblcpass.TabIndex = 98
        Me.lblcpass.Text = "CPass:"
        Me.lblcpass.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'tbCUser
        '
        Me.tbCUser.BackColor = System.Drawing.Color.PaleGreen
        Me.tbCUser.Location = New System.Drawing.Point(86, 69)
        Me.tbCUser.Name = "tbCUser"
        Me.tbCUser.Size = New System.Drawing.Size(252, 22)
        Me.tbCUser.TabIndex = 0
        Me.tbCUser.VisualStyleManager = Me.VisualStyleManager1
        '
        'lblcuser
        '
        Me.lblcuser.AutoSize = True
        Me.lblcuser.Location = New System.Drawing.Point(23, 72)
        Me.lblcuser.Name = "lblcuser"
        Me.lblcuser.Size = New System.Drawing.Size(40, 13)
        Me.lblcuser.TabIndex = 97
        Me.lblcuser.Text = "CUser:"
        Me.lblcuser.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'gbCMDLet
        '
        Me.gbCMDLet.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.gbCMDLet.BackColor = System.Drawing.Color.Transparent
        Me.gbCMDLet.Controls.Add(Me.bcCmdlet)
        Me.gbCMDLet.Controls.Add(Me.tbCMDLET)
        Me.gbCMDLet.FrameStyle = Janus.Windows.EditControls.FrameStyle.Single
        Me.gbCMDLet.Location = New System.Drawing.Point(32, 381)
        Me.gbCMDLet.Name = "gbCMDLet"
        Me.gbCMDLet.OfficeColorScheme = Janus.Windows.UI.OfficeColorScheme.Gray
        Me.gbCMDLet.Size = New System.Drawing.Size(933, 135)
        Me.gbCMDLet.TabIndex = 41
        Me.gbCMDLet.Text = "Use this CMDLET's for Exchange-Management-Shell"
        Me.gbCMDLet.VisualStyleManager = Me.VisualStyleManager1
        '
        'bcCmdlet
        '
        Me.bcCmdlet.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.bcCmdlet.Image = My.Resources.Resources.console_network
        Me.bcCmdlet.Location = New System.Drawing.Point(794, 21)
        Me.bcCmdlet.Name = "bcCmdlet"
        Me.bcCmdlet.OfficeColorScheme = Janus.Windows.UI.OfficeColorScheme.Gray
        Me.bcCmdlet.Size = New System.Drawing.Size(107, 27)
        Me.bcCmdlet.TabIndex = 147
        Me.bcCmdlet.Text = "CMDLET's..."
        Me.bcCmdlet.VisualStyleManager = Me.VisualStyleManager1
        '
        'tbCMDLET
        '
        Me.tbCMDLET.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tbCMDLET.Location = New System.Drawing.Point(30, 21)
        Me.tbCMDLET.Multiline = True
        Me.tbCMDLET.Name = "tbCMDLET"
        Me.tbCMDLET.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.tbCMDLET.Size = New System.Drawing.Size(741, 108)
        Me.tbCMDLET.TabIndex = 40
        Me.tbCMDLET.VisualStyleManager = Me.VisualStyleManager1
        '
        'gbServiceMailbox
        '
        Me.gbServiceMailbox.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.gbServiceMailbox.BackColor = System.Drawing.Color.Transparent
        Me.gbServiceMailbox.Controls.Add(Me.bcTemplates)
        Me.gbServiceMailbox.Controls.Add(Me.bcGroupEdit)
        Me.gbServiceMailbox.Controls.Add(Me.cbNoOwnAD)
        Me.gbServiceMailbox.Controls.Add(Me.lblhlptbEWSSettingsUrl)
        Me.gbServiceMailbox.Controls.Add(Me.tbEWSSettingsUrl)
        Me.gbServiceMailbox.Controls.Add(Me.cbNoOwnExchange)
        Me.gbServiceMailbox.Controls.Add(Me.lbltbEWSSettingsUrl)
        Me.gbServiceMailbox.Controls.Add(Me.lblhlptbEWSServerUrl)
        Me.gbServiceMailbox.Controls.Add(Me.cbMultiServer)
        Me.gbServiceMailbox.Controls.Add(Me.lblhlptbEWSMail)
        Me.gbServiceMailbox.Controls.Add(Me.tbEWSServerUrl)
        Me.gbServiceMailbox.Controls.Add(Me.lbltbEWSServerUrl)
        Me.gbServiceMailbox.Controls.Add(Me.tbEWSMail)
        Me.gbServiceMailbox.Controls.Add(Me.lbltbEWSMail)
        Me.gbServiceMailbox.FrameStyle = Janus.Windows.EditControls.FrameStyle.Single
        Me.gbServiceMailbox.Location = New System.Drawing.Point(32, 257)
        Me.gbServiceMailbox.Name = "gbServiceMailbox"
        Me.gbServiceMailbox.OfficeColorScheme = Janus.Windows.UI.OfficeColorScheme.Gray
        Me.gbServiceMailbox.Size = New System.Drawing.Size(933, 118)
        Me.gbServiceMailbox.TabIndex = 15
        Me.gbServiceMailbox.Text = "Service Mailbox Exchange Web Service and external URL's"
        Me.gbServiceMailbox.VisualStyleManager = Me.VisualStyleManager1
        '
        'bcTemplates
        '
        Me.bcTemplates.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.bcTemplates.Image = My.Resources.Resources.checks
        Me.bcTemplates.Location = New System.Drawing.Point(794, 53)
        Me.bcTemplates.Name = "bcTemplates"
        Me.bcTemplates.OfficeColorScheme = Janus.Windows.UI.OfficeColorScheme.Gray
        Me.bcTemplates.Size = New System.Drawing.Size(107, 27)
        Me.bcTemplates.TabIndex = 147
        Me.bcTemplates.Text = "Templates..."
        Me.bcTemplates.VisualStyleManager = Me.VisualStyleManager1
        '
        'bcGroupEdit
        '
        Me.bcGroupEdit.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.bcGroupEdit.Image = My.Resources.Resources.checks
        Me.bcGroupEdit.Location = New System.Drawing.Point(794, 20)
        Me.bcGroupEdit.Name = "bcGroupEdit"
        Me.bcGroupEdit.OfficeColorScheme = Janus.Windows.UI.OfficeColorScheme.Gray
        Me.bcGroupEdit.Size = New System.Drawing.Size(107, 27)
        Me.bcGroupEdit.TabIndex = 146
        Me.bcGroupEdit.Text = "Groups..."
        Me.bcGroupEdit.VisualStyleManager = Me.VisualStyleManager1
        '
        'cbNoOwnAD
        '
        Me.cbNoOwnAD.AutoSize = True
        Me.cbNoOwnAD.BackColor = System.Drawing.Color.Transparent
        Me.cbNoOwnAD.Location = New System.Drawing.Point(592, 46)
    End Sub
End Class
