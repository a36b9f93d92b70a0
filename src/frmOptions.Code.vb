Imports System.Globalization
Imports System.IO
Imports Janus.Windows.GridEX
Imports NLog

''' <summary>
''' Code of the options dialog: Init fills the controls from gSettings.hk and mySettingsOof, the
''' control events only mark the dialog changed (SomeChanged, once StartupComplete), and OK/Apply
''' copy every control back and save (galveno-oof.xml, service mailbox).
''' </summary>
Partial Public Class frmOptions
    ''' <summary>
    ''' Class logger; each failure of a save, test or portal-related action is logged before it is
    ''' shown to the user.
    ''' </summary>
    Private Shared ReadOnly Log As Logger = LogManager.GetCurrentClassLogger()
    ''' <summary>
    ''' One fixed, culture-free form for the dates kept as strings in the settings. ParseDate reads
    ''' it and ControlsToSettings writes it, so a saved date reads back as the same day.
    ''' </summary>
    Private Const SettingsDateFormat As String = "dd.MM.yyyy"

    ''' <summary>
    ''' StartupComplete is cleared first, so the change events raised while the boxes are filled
    ''' don't set SomeChanged. At the end SomeChanged is reset and StartupComplete set, so only
    ''' later user edits count. The controls are filled from gSettings.hk or mySettingsOof in the
    ''' same order as ControlsToSettings copies them back.
    ''' </summary>
    Public Sub Init()
        StartupComplete = False
        Dim crypt As New CryptEncrypt
        With gSettings.hk
            ' Exchange
            tbUser.Text = .User
            tbPassword.Text = .Password
            tbDomain.Text = .Domain
            tbExchangeServer.Text = .ExchangeServer
            cbUseSSL2010.Checked = .UseSSL2010
            cbUseTLS12.Checked = mySettingsOof.INI_UseTLS12
            ' The 2010 button is set on every fill; ControlsToSettings writes ExchangeSrvVersion
            ' "2010" whenever it is checked.
            rbExchange2010.Checked = True
            cbCloudMode.Checked = mySettingsOof.INI_CloudMode
            tbCServer.Text = mySettingsOof.INI_CloudServerServer
            tbCDomain.Text = mySettingsOof.INI_CloudServerDomain
            ' The stored cloud account values are shown through PassWord_EnCrypt.
            ' ControlsToSettings stores the box text through PassWord_Crypt, so the two calls form
            ' the round trip.
            tbCUser.Text = crypt.PassWord_EnCrypt(mySettingsOof.INI_CloudServerUser)
            tbCPass.Text = crypt.PassWord_EnCrypt(mySettingsOof.INI_CloudServerPass)
            tbcGroup.Text = mySettingsOof.INI_CloudGroup
            tbEWSMail.Text = .EWSMail
            tbEWSServerUrl.Text = .EWSServerUrl
            tbEWSSettingsUrl.Text = .EWSSettingsUrl
            cbMultiServer.Checked = .MultiServer
            cbNoOwnExchange.Checked = mySettingsOof.INI_NoExchange
            cbNoOwnAD.Checked = mySettingsOof.INI_NoActiveDirectory
            ' Calendar
            chkSetLocal.Checked = .SetLocal
            chkSetPublic.Checked = .SetPublic
            chkSetOnly.Checked = .SetOnly
            txtPublic.Text = .PublicFolder
            txtPublicArt.Text = .PublicText
            chkPublicFolderIsRessource.Checked = .PublicFolderIsRessourceMailbox
            cboWeekstart.Items.Clear()
            ' Day names come from the current culture, Monday first. The stored StartDayOfWeek is
            ' therefore this list's index (0 = Monday, 6 = Sunday), not the DayOfWeek number,
            ' where Sunday is 0.
            For Each d As DayOfWeek In {DayOfWeek.Monday, DayOfWeek.Tuesday, DayOfWeek.Wednesday, DayOfWeek.Thursday, DayOfWeek.Friday, DayOfWeek.Saturday, DayOfWeek.Sunday}
                cboWeekstart.Items.Add(CultureInfo.CurrentCulture.DateTimeFormat.GetDayName(d))
            Next
            ' A stored value outside 0 to 6 falls back to Monday. For example, 9 shows Monday and
            ' is saved back as 0.
            cboWeekstart.SelectedIndex = If(.StartDayOfWeek >= 0 AndAlso .StartDayOfWeek <= 6, .StartDayOfWeek, 0)
            tbWorkingdays.Text = .DaysOfWeek.ToString
            tbDaydifference.Text = .Dayfinder.ToString
            txtDFStr.Text = .DateFormatString
            chkAllowScheduledDate.Checked = .AllowScheduled
            chkAllowTemplateInDate.Checked = .AllowDateTemplate
            chkShowCalendarOptions.Checked = .ShowCalendarOptions
            chkAllowRecurrenceApps.Checked = .AllowRecurrenceApps
            ' SetUpDown clamps each stored number into the control's range, because assigning an
            ' out-of-range Value to a NumericUpDown throws.
            SetUpDown(iudDuration, .maxAppointmentDuration)
            SetUpDown(iudLoadBevoreMonth, .maxLoadBevoreMonth)
            SetUpDown(iudLoadAfterMonth, .maxLoadAfterMonth)
            SetUpDown(iudLoadBevoreItems, .maxLoadBevoreItems)
            chkJustSwitchFullDay.Checked = .JustSwitchFullDay
            txtGroupTemplates.Text = .GroupTemplates
            ' Access
            chkAllowEMail.Checked = .AllowEMailAccess
            txtGroup.Text = .AllowEMailAccessGroup
            txtHideCategoryMail.Text = .HideCategoryMail
            chkAllowDelegate.Checked = .AllowDelegateAccess
            txtGroupDelegate.Text = .GroupDelegate
            txtDelegateConfig.Text = .DelegateConfig
            chkSendDelegateReport.Checked = .SendDelegateReport
            chkAllowCalendar.Checked = .AllowCalendar
            chkAllowTask.Checked = .AllowTask
            cbWLBActive.Checked = .WLBActive
            cbWLBAllowPrivate.Checked = .WLBAllowPrivate
            tbWLBGroup.Text = .WLBGroup
            ' Administrator
            txtAdminpass.Text = .AdminPass
            txtName.Text = .Name
            txtEMail.Text = .EMail
            chkAllowTimelineforEveryone.Checked = .AllowTimeLine
            chkSubjectFromList.Checked = .SubjectOnlyFromList
            chkSaveOOFState.Checked = .SaveOOFState
            cbHideUserPreview.Checked = .HideUserPreview
            txtTemplateDir.Text = .TemplateDir
            txtShutdown.Text = .Shutdown
            tbMoreDomains.Text = .MoreDomains
            cbUpdateCheckAuto.Checked = mySettingsOof.INI_UpdateCheckAuto
            cboLoglevel.Items.Clear()
            ' One entry per NLog level by ordinal, Trace (0) through Off (6), so the combo index
            ' equals the level ordinal that INI_Loglevel stores.
            For i As Integer = 0 To LogLevel.Off.Ordinal
                cboLoglevel.Items.Add(LogLevel.FromOrdinal(i).Name)
            Next
            ' An invalid stored level, such as -1 or 9, selects Info.
            cboLoglevel.SelectedIndex = If(mySettingsOof.INI_Loglevel >= 0 AndAlso mySettingsOof.INI_Loglevel <= LogLevel.Off.Ordinal, mySettingsOof.INI_Loglevel, LogLevel.Info.Ordinal)
            cbLng.Items.Clear()
            ' Offers the recognition strings of the defined languages, or "de" and "en" when none
            ' are defined. The text is then set to the startup language even when that value is
            ' not in the list.
            For Each lng As clsLanguage In mySettingsOof.INI_DefineLanguage
                cbLng.Items.Add(lng.Recognition)
            Next
            If mySettingsOof.INI_DefineLanguage.Count = 0 Then
                cbLng.Items.Add("de")
                cbLng.Items.Add("en")
            End If
            cbLng.Text = mySettingsOof.INI_StartUpLanguage
            ' Extended
            rb60min.Checked = .HourMode = 60
            rb30min.Checked = .HourMode <> 60
            tbSwitchAt.Text = .SwichtAtAdjust.ToString
            tbextension.Text = .xtensionAttribut.ToString
            chkLowerCaseMail.Checked = .LowerCaseMail
            chkShowADPickerBn.Checked = .ShowADPickerBn
            chkShowCNOUSelector.Checked = .ShowCNOUSelector
            chkShowADGroupSelector.Checked = .ShowADGroupSelector
            chkShowOUSelector.Checked = .ShowOUSelector
            chkForwardADOnly.Checked = .ForwardOverADOnly
            chkForwardRuleAsAttachment.Checked = .ForwardInRuleAsAttachent
            chkDeleteADForwardingToo.Checked = .DeleteADForwardingToo
            chkAutoSyncAd2Contact.Checked = .AutoSyncAd2Contact
            ' ParseDate gives Today for an empty or malformed stored date, and that value is
            ' written back on the next save.
            ccAutosyncUserNewer.Value = ParseDate(.AD2ContactLastSyncDate)
            txtGALDisplay.Text = .GALDisplay
            chkNRoS.Checked = .NoReadOnStartup
            chkNoControlPanel.Checked = .UserDialogNCP
            cbAllowUserFa.Checked = .allowAccessToFAUser
            cbAllowUserDelegate.Checked = .allowAccessToDelegate
            cbAllowAdminViewinDialog.Checked = .AllowAdminViewInUserdialog
            cbShowOOFUsersInTree.Checked = .ShowOOFUsersInTree
            cbShowStateinGroup.Checked = .ShowStateinGroup
            cbShowMeButton.Checked = .showMeButton
            ' An empty value keeps the designer's color; otherwise the HTML color text (a name or
            ' #RRGGBB) is parsed.
            If Not String.IsNullOrEmpty(.RequiredColor) Then ColorBnRequired.SelectedColor = ColorTranslator.FromHtml(.RequiredColor)
            tbGroupADFilter1.Text = .GroupADFilter1
            tbGroupADFilter2.Text = .GroupADFilter2
            tbGroupADFilter3.Text = .GroupADFilter3
            ' The worker count is clamped into the control's range like the calendar numbers.
            SetUpDown(bgwUpDown, .BgwWorkersCount)
            ' Parameter
            tbClpAdmin.Text = .ClpAdmin
            tbClpUser.Text = .ClpUser
            ' Proxy credentials, like the cloud account, customer ID and web code, are shown
            ' through PassWord_EnCrypt and stored through PassWord_Crypt.
            tbProxyUser.Text = crypt.PassWord_EnCrypt(mySettingsOof.INI_ProxyServerUser)
            tbProxyPassword.Text = crypt.PassWord_EnCrypt(mySettingsOof.INI_ProxyServerPass)
            ' Report
            chkSendLogsbyMail.Checked = .MailLogsOverMail
            cbLogsJustOnError.Checked = .SendLogJustOnError
            tbeMailSrv.Text = .MailServer
            tbeMailUsr.Text = .MailUser
            tbeMailPass.Text = .MailPass
            tbeMailFrom.Text = .MailFrom
            tbeMailTo.Text = .MailTo
            tbeMailSubject.Text = .MailSubject
            ' License
            TextBoxName.Text = .INI_Username
            TextBoxUsers.Text = .INI_Quantity.ToString
            DateTimePicker1.Value = ParseDate(.INI_MaintenanceDate)
            SetUpDown(NumericUpDown1, .INI_MaintenanceDuration)
            TextBoxSerial.Text = .INI_Serial
            cbLicenceFromCICloudPortal.Checked = .LicenceFromCICloudPortal
            cbUseOauth.Checked = .UseOauth
            cbIsCIPVerified.Checked = .IsCIPVerified
            cbAllInsideCICloudPortal.Checked = mySettingsOof.INI_CloudAIC
            tbCustomerID.Text = crypt.PassWord_EnCrypt(mySettingsOof.INI_CloudWCI)
            tbWebCode.Text = crypt.PassWord_EnCrypt(mySettingsOof.INI_CloudWCC)
            ' The registration header shows only when the customer is verified and the licence
            ' also comes from the portal.
            pnlRegHeader.Visible = .IsCIPVerified AndAlso .LicenceFromCICloudPortal
        End With
        ' The users grid and the language texts are filled while StartupComplete is still False.
        FillUsersGrid()
        SetLanguage()
        ' A reload through Init starts with no pending changes; btTest1 sets SomeChanged again
        ' right after calling it.
        SomeChanged = False
        StartupComplete = True
    End Sub

    ''' <summary>
    ''' Copies every control into gSettings.hk and mySettingsOof (the reverse of Init).
    ''' </summary>
    Private Sub ControlsToSettings()
        Dim crypt As New CryptEncrypt
        With gSettings.hk
            .User = tbUser.Text
            .Password = tbPassword.Text
            .Domain = tbDomain.Text
            .ExchangeServer = tbExchangeServer.Text
            .UseSSL2010 = cbUseSSL2010.Checked
            ' Some options live only in mySettingsOof (written to galveno-oof.xml by
            ' SaveSettings), the rest in hk; this block writes both.
            mySettingsOof.INI_UseTLS12 = cbUseTLS12.Checked
            ' Only a checked 2010 button writes the version; otherwise the stored value stays as
            ' it was.
            If rbExchange2010.Checked Then .ExchangeSrvVersion = "2010"
            mySettingsOof.INI_CloudMode = cbCloudMode.Checked
            mySettingsOof.INI_CloudServerServer = tbCServer.Text
            mySettingsOof.INI_CloudServerDomain = tbCDomain.Text
            mySettingsOof.INI_CloudServerUser = crypt.PassWord_Crypt(tbCUser.Text)
            mySettingsOof.INI_CloudServerPass = crypt.PassWord_Crypt(tbCPass.Text)
            mySettingsOof.INI_CloudGroup = tbcGroup.Text
            .EWSMail = tbEWSMail.Text
            .EWSServerUrl = tbEWSServerUrl.Text
            .EWSSettingsUrl = tbEWSSettingsUrl.Text
            .MultiServer = cbMultiServer.Checked
            ' The multi-server choice is kept twice, as hk.MultiServer and as INI_AutoDiscover.
            mySettingsOof.INI_AutoDiscover = cbMultiServer.Checked
            mySettingsOof.INI_NoExchange = cbNoOwnExchange.Checked
            mySettingsOof.INI_NoActiveDirectory = cbNoOwnAD.Checked

            .SetLocal = chkSetLocal.Checked
            .SetPublic = chkSetPublic.Checked
            .SetOnly = chkSetOnly.Checked
            .PublicFolder = txtPublic.Text
            .PublicText = txtPublicArt.Text
            .PublicFolderIsRessourceMailbox = chkPublicFolderIsRessource.Checked
            ' SelectedIndex is -1 without a selection; Math.Max turns that into 0, which is
            ' Monday.
            .StartDayOfWeek = Math.Max(cboWeekstart.SelectedIndex, 0)
            ' Number boxes are read with Val, which takes the leading number and ignores the rest.
            ' So "12 days" gives 12, and "abc" or an empty box gives 0.
            .DaysOfWeek = CInt(Val(tbWorkingdays.Text))
            .Dayfinder = CInt(Val(tbDaydifference.Text))
            .DateFormatString = txtDFStr.Text
            .AllowScheduled = chkAllowScheduledDate.Checked
            .AllowDateTemplate = chkAllowTemplateInDate.Checked
            .ShowCalendarOptions = chkShowCalendarOptions.Checked
            .AllowRecurrenceApps = chkAllowRecurrenceApps.Checked
            .maxAppointmentDuration = iudDuration.Value
            .maxLoadBevoreMonth = iudLoadBevoreMonth.Value
            .maxLoadAfterMonth = iudLoadAfterMonth.Value
            .maxLoadBevoreItems = iudLoadBevoreItems.Value
            .JustSwitchFullDay = chkJustSwitchFullDay.Checked
            .GroupTemplates = txtGroupTemplates.Text

            .AllowEMailAccess = chkAllowEMail.Checked
            .AllowEMailAccessGroup = txtGroup.Text
            .HideCategoryMail = txtHideCategoryMail.Text
            .AllowDelegateAccess = chkAllowDelegate.Checked
            .GroupDelegate = txtGroupDelegate.Text
            .DelegateConfig = txtDelegateConfig.Text
            .SendDelegateReport = chkSendDelegateReport.Checked
            .AllowCalendar = chkAllowCalendar.Checked
            .AllowTask = chkAllowTask.Checked
            .WLBActive = cbWLBActive.Checked
            .WLBAllowPrivate = cbWLBAllowPrivate.Checked
            .WLBGroup = tbWLBGroup.Text

            .AdminPass = txtAdminpass.Text
            .Name = txtName.Text
            .EMail = txtEMail.Text
            .AllowTimeLine = chkAllowTimelineforEveryone.Checked
            .SubjectOnlyFromList = chkSubjectFromList.Checked
            .SaveOOFState = chkSaveOOFState.Checked
            .HideUserPreview = cbHideUserPreview.Checked
            .TemplateDir = txtTemplateDir.Text
            .Shutdown = txtShutdown.Text
            .MoreDomains = tbMoreDomains.Text
            mySettingsOof.INI_UpdateCheckAuto = cbUpdateCheckAuto.Checked
            ' Like the week start, no selection (-1) is stored as 0, which is Trace.
            mySettingsOof.INI_Loglevel = Math.Max(cboLoglevel.SelectedIndex, 0)

            ' Exactly 60 or 30 is written, matching the two buttons that Init sets.
            .HourMode = If(rb60min.Checked, 60, 30)
            .SwichtAtAdjust = CInt(Val(tbSwitchAt.Text))
            .xtensionAttribut = CInt(Val(tbextension.Text))
            .LowerCaseMail = chkLowerCaseMail.Checked
            .ShowADPickerBn = chkShowADPickerBn.Checked
            .ShowCNOUSelector = chkShowCNOUSelector.Checked
            .ShowADGroupSelector = chkShowADGroupSelector.Checked
            .ShowOUSelector = chkShowOUSelector.Checked
            .ForwardOverADOnly = chkForwardADOnly.Checked
            .ForwardInRuleAsAttachent = chkForwardRuleAsAttachment.Checked
            .DeleteADForwardingToo = chkDeleteADForwardingToo.Checked
            .AutoSyncAd2Contact = chkAutoSyncAd2Contact.Checked
            ' Both stored dates are written in SettingsDateFormat with the invariant culture, the
            ' form ParseDate expects.
            .AD2ContactLastSyncDate = ccAutosyncUserNewer.Value.ToString(SettingsDateFormat, CultureInfo.InvariantCulture)
            .GALDisplay = txtGALDisplay.Text
            .NoReadOnStartup = chkNRoS.Checked
            .UserDialogNCP = chkNoControlPanel.Checked
            .allowAccessToFAUser = cbAllowUserFa.Checked
            .allowAccessToDelegate = cbAllowUserDelegate.Checked
            .AllowAdminViewInUserdialog = cbAllowAdminViewinDialog.Checked
            .ShowOOFUsersInTree = cbShowOOFUsersInTree.Checked
            .ShowStateinGroup = cbShowStateinGroup.Checked
            .showMeButton = cbShowMeButton.Checked
            ' The color is stored as HTML text and also assigned to RColor at once.
            .RequiredColor = ColorTranslator.ToHtml(ColorBnRequired.SelectedColor)
            RColor = ColorBnRequired.SelectedColor
            .GroupADFilter1 = tbGroupADFilter1.Text
            .GroupADFilter2 = tbGroupADFilter2.Text
            .GroupADFilter3 = tbGroupADFilter3.Text
            .BgwWorkersCount = bgwUpDown.Value

            .ClpAdmin = tbClpAdmin.Text
            .ClpUser = tbClpUser.Text
            mySettingsOof.INI_ProxyServerUser = crypt.PassWord_Crypt(tbProxyUser.Text)
            mySettingsOof.INI_ProxyServerPass = crypt.PassWord_Crypt(tbProxyPassword.Text)

            .MailLogsOverMail = chkSendLogsbyMail.Checked
            .SendLogJustOnError = cbLogsJustOnError.Checked
            .MailServer = tbeMailSrv.Text
            .MailUser = tbeMailUsr.Text
            .MailPass = tbeMailPass.Text
            .MailFrom = tbeMailFrom.Text
            .MailTo = tbeMailTo.Text
            .MailSubject = tbeMailSubject.Text

            .INI_Username = TextBoxName.Text
            ' A licence count typed as "25 users" is stored as 25.
            .INI_Quantity = CInt(Val(TextBoxUsers.Text))
            .INI_MaintenanceDate = DateTimePicker1.Value.ToString(SettingsDateFormat, CultureInfo.InvariantCulture)
            .INI_MaintenanceDuration = CInt(NumericUpDown1.Value)
            .INI_Serial = TextBoxSerial.Text
            .LicenceFromCICloudPortal = cbLicenceFromCICloudPortal.Checked
            .UseOauth = cbUseOauth.Checked
            ' The OAuth and verification flags are written to hk and also to mySettingsOof as
            ' INI_CloudUAO and INI_CloudISV.
            mySettingsOof.INI_CloudUAO = cbUseOauth.Checked
            .IsCIPVerified = cbIsCIPVerified.Checked
            mySettingsOof.INI_CloudISV = cbIsCIPVerified.Checked
            mySettingsOof.INI_CloudAIC = cbAllInsideCICloudPortal.Checked
            ' Customer ID and web code go to hk as typed, and to mySettingsOof through
            ' PassWord_Crypt.
            .CustomerID = tbCustomerID.Text
            .WebCode = tbWebCode.Text
            mySettingsOof.INI_CloudWCI = crypt.PassWord_Crypt(tbCustomerID.Text)
            mySettingsOof.INI_CloudWCC = crypt.PassWord_Crypt(tbWebCode.Text)
        End With
    End Sub

    ''' <summary>
    ''' Writes galveno-oof.xml, then the main settings (backup first) and the users table to the
    ''' service mailbox. Returns False, after showing the error, when a step fails.
    ''' </summary>
    Private Function SaveSettings() As Boolean
        ' The controls are copied first, so the file and the mailbox receive the values now on
        ' screen.
        ControlsToSettings()
        Try
            ' Steps run in order: local XML file, backup settings item, main settings item, users
            ' table. An exception stops the chain; steps already done stay written, and
            ' SomeChanged stays True.
            clsOoFXML.XMLWriterOof(IniFile, mySettingsOof)
            ' Creates cWS from the values just copied when none exists yet.
            EnsureWebService()
            gSettings.cWS.Service_Settings_Create("_ci-oof-service_backup@defaultdomain.com")
            gSettings.cWS.Service_Settings_Create("_ci-oof-service@defaultdomain.com")
            gSettings.cWS.Service_UsersTable_Create(gSettings.hk.UsersTable)
            ' Cleared only after every step succeeded. A failed save returns False, which keeps
            ' btOk_Click from closing the dialog.
            SomeChanged = False
            Return True
        Catch ex As Exception
            Log.Error(ex, "frmOptions.SaveSettings")
            MessageBox.Show(ex.Message, clr(gSettings.UserLanguage).ReturnLngString(clsLanguageStringContainer.LngString.ErrorInfo), MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        End Try
    End Function

    Private Shared Sub EnsureWebService()
        ' Creates the web service from the current hk values only when none exists. An existing
        ' instance is kept; in this dialog only btTest1 replaces it with a new one.
        If gSettings.cWS Is Nothing Then gSettings.cWS = New clsWebService(gSettings.hk, False)
    End Sub

    Private Shared Sub SetUpDown(c As NumericUpDown, value As Integer)
        ' Clamps into Minimum to Maximum. For example, 500 with a maximum of 100 sets 100, and -3
        ' with a minimum of 0 sets 0.
        c.Value = Math.Min(Math.Max(value, c.Minimum), c.Maximum)
    End Sub

    Private Shared Function ParseDate(s As String) As Date
        Dim d As Date
        ' The match must be exact. A value without leading zeros, with another separator, Nothing
        ' or an empty string fails and gives Today.
        If Date.TryParseExact(s, SettingsDateFormat, CultureInfo.InvariantCulture, DateTimeStyles.None, d) Then Return d
        Return Today
    End Function

    Private Sub FillUsersGrid()
        ' Rebuilt from hk.UsersTable each time; the ID cell is what SelectedUsersTableEntry
        ' matches on.
        GridEX2.BoundMode = BoundMode.Unbound
        GridEX2.ClearItems()
        For Each u As UsersTableReader In gSettings.hk.UsersTable
            Dim r As GridEXRow = GridEX2.AddItem
            r.BeginEdit()
            r.Cells("User").Value = u.Username
            r.Cells("Language").Value = u.Language
            r.Cells("ID").Value = u.Usr_id
            r.Cells("Groups").Value = u.ShowOnlyThisGrp
            r.EndEdit()
        Next
    End Sub

    ''' <summary>
    ''' The users-table entry of the selected grid row (matched by its ID), or Nothing.
    ''' </summary>
    Private Function SelectedUsersTableEntry() As UsersTableReader
        If GridEX2.SelectedItems.Count = 0 Then Return Nothing
        ' Only the first selected row counts. With duplicate IDs, Find returns the first matching
        ' entry in the table.
        Dim id As String = CStr(GridEX2.SelectedItems(0).GetRow.Cells("ID").Value)
        Return gSettings.hk.UsersTable.Find(Function(u) u.Usr_id = id)
    End Function

    Private Sub SomeSettingChanged(sender As Object, e As EventArgs) Handles _
            tbUser.TextChanged, tbPassword.TextChanged, tbDomain.TextChanged, tbExchangeServer.TextChanged,
            tbCServer.TextChanged, tbCDomain.TextChanged, tbCUser.TextChanged, tbCPass.TextChanged, tbcGroup.TextChanged,
            tbEWSMail.TextChanged, tbEWSServerUrl.TextChanged, tbEWSSettingsUrl.TextChanged, tbMoreDomains.TextChanged,
            tbClpAdmin.TextChanged, tbClpUser.TextChanged, tbProxyUser.TextChanged, tbProxyPassword.TextChanged,
            tbCustomerID.TextChanged, tbWebCode.TextChanged, tbDaydifference.TextChanged, tbWorkingdays.TextChanged,
            tbSwitchAt.TextChanged, tbextension.TextChanged, tbWLBGroup.TextChanged,
            tbeMailFrom.TextChanged, tbeMailPass.TextChanged, tbeMailSrv.TextChanged, tbeMailSubject.TextChanged,
            tbeMailTo.TextChanged, tbeMailUsr.TextChanged, txtAdminpass.TextChanged, txtDFStr.TextChanged,
            txtEMail.TextChanged, txtGALDisplay.TextChanged, txtGroup.TextChanged, txtGroupDelegate.TextChanged,
            txtGroupTemplates.TextChanged, txtHideCategoryMail.TextChanged, txtName.TextChanged, txtPublic.TextChanged,
            txtPublicArt.TextChanged, txtShutdown.TextChanged, txtTemplateDir.TextChanged, txtDelegateConfig.TextChanged,
            tbGroupADFilter1.TextChanged, tbGroupADFilter2.TextChanged, tbGroupADFilter3.TextChanged,
            TextBoxName.TextChanged, TextBoxSerial.TextChanged, TextBoxUsers.TextChanged,
            DateTimePicker1.ValueChanged, NumericUpDown1.ValueChanged, ccAutosyncUserNewer.ValueChanged,
            iudDuration.ValueChanged, iudLoadAfterMonth.ValueChanged, iudLoadBevoreItems.ValueChanged, iudLoadBevoreMonth.ValueChanged,
            iudDuration.Click, iudLoadAfterMonth.Click, iudLoadBevoreItems.Click, iudLoadBevoreMonth.Click, bgwUpDown.ValueChanged,
            cboLoglevel.Click, cboWeekstart.Click, cboLoglevel.SelectedIndexChanged, cboWeekstart.SelectedIndexChanged,
            rbExchange2010.Click, rb60min.Click, rb30min.Click, ColorBnRequired.Click,
            cbAllowAdminViewinDialog.Click, cbAllowUserDelegate.Click, cbAllowUserFa.Click, cbCloudMode.Click,
            cbHideUserPreview.Click, cbMultiServer.Click, cbNoOwnAD.Click, cbNoOwnExchange.Click, cbShowMeButton.Click,
            cbUseSSL2010.Click, cbUseTLS12.Click, cbUseOauth.Click, cbUpdateCheckAuto.Click, cbLogsJustOnError.Click,
            cbShowOOFUsersInTree.Click, cbShowStateinGroup.Click, cbWLBActive.Click, cbWLBAllowPrivate.Click,
            chkAllowDelegate.Click, chkAllowEMail.Click, chkAllowRecurrenceApps.Click, chkAllowScheduledDate.Click,
            chkAllowTemplateInDate.Click, chkAllowTimelineforEveryone.Click, chkAutoSyncAd2Contact.Click,
            chkDeleteADForwardingToo.Click, chkForwardADOnly.Click, chkForwardRuleAsAttachment.Click, chkLowerCaseMail.Click,
            chkNRoS.Click, chkNoControlPanel.Click, chkSaveOOFState.Click, chkSendDelegateReport.Click, chkSendLogsbyMail.Click,
            chkSetLocal.Click, chkSetOnly.Click, chkSetPublic.Click, chkShowADGroupSelector.Click, chkShowADPickerBn.Click,
            chkShowCNOUSelector.Click, chkShowCalendarOptions.Click, chkShowOUSelector.Click, chkSubjectFromList.Click,
            chkAllowCalendar.Click, chkAllowTask.Click, chkJustSwitchFullDay.Click, chkPublicFolderIsRessource.Click
        ' Runs for every listed control. Check boxes are hooked by Click, so a box clicked on and
        ' back off still counts as changed. While StartupComplete is False, during Init, nothing
        ' is marked.
        If StartupComplete Then SomeChanged = True
    End Sub

    Private Sub btOk_Click(sender As Object, e As EventArgs) Handles btOk.Click
        ' Saves only when something changed. A failed save returns here and keeps the dialog open
        ' for correction.
        If SomeChanged AndAlso Not SaveSettings() Then Return
        Me.DialogResult = DialogResult.OK
    End Sub

    Private Sub btApply_Click(sender As Object, e As EventArgs) Handles btApply.Click
        ' Saves even without changes and leaves the dialog open; SaveSettings itself shows any
        ' error.
        SaveSettings()
    End Sub

    Private Sub btCancel_Click(sender As Object, e As EventArgs) Handles btCancel.Click
        ' Nothing is copied back, so hk and mySettingsOof keep their earlier values, except the
        ' connection fields btTest1 wrote and the users table, which the user buttons change
        ' directly.
        Me.DialogResult = DialogResult.Cancel
    End Sub

    ''' <summary>
    ''' Reads the stored main settings of the service mailbox named on the Exchange tab into the
    ''' dialog.
    ''' </summary>
    Private Sub btTest1_Click(sender As Object, e As EventArgs) Handles btTest1.Click
        ' The connection fields are copied into hk first, because the new clsWebService is built
        ' from hk.
        With gSettings.hk
            .User = tbUser.Text
            .Password = tbPassword.Text
            .Domain = tbDomain.Text
            .ExchangeServer = tbExchangeServer.Text
            .UseSSL2010 = cbUseSSL2010.Checked
            .MultiServer = cbMultiServer.Checked
            .EWSMail = tbEWSMail.Text
            .EWSServerUrl = tbEWSServerUrl.Text
        End With
        Cursor = Cursors.WaitCursor
        Try
            ' Replaces any existing service object, so later saves and dialogs use the mailbox
            ' named here.
            gSettings.cWS = New clsWebService(gSettings.hk, False)
            ' On success Init refills every control from hk. SomeChanged is set after Init, which
            ' clears it, so OK writes the loaded values back.
            If gSettings.cWS.Service_Settings_Read() Then
                Init()
                SomeChanged = True
            Else
                MessageBox.Show(clr(gSettings.UserLanguage).ReturnLngString(clsLanguageStringContainer.LngString.MainSettingsNotFound), clr(gSettings.UserLanguage).ReturnLngString(clsLanguageStringContainer.LngString.ErrorInfo), MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If
        Catch ex As Exception
            Log.Error(ex, "btTest1")
            MessageBox.Show(ex.Message, clr(gSettings.UserLanguage).ReturnLngString(clsLanguageStringContainer.LngString.ErrorInfo), MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Binds to the directory with the account of the Exchange tab, as CheckMySettings builds the
    ''' controller.
    ''' </summary>
    Private Sub btTest_Click(sender As Object, e As EventArgs) Handles btTest.Click
        Cursor = Cursors.WaitCursor
        Try
            ' Built from the boxes, not from hk, so the test changes nothing stored.
            Dim adc As New AdController(tbDomain.Text, tbUser.Text, tbPassword.Text, tbExchangeServer.Text, "")
            ' RefreshCache forces the directory bind, so wrong credentials throw here and end in
            ' the failure message.
            adc.GetDirectoryObject().RefreshCache()
            MessageBox.Show(clr(gSettings.UserLanguage).ReturnLngString(clsLanguageStringContainer.LngString.sOK), clr(gSettings.UserLanguage).ReturnLngString(clsLanguageStringContainer.LngString.Info), MessageBoxButtons.OK, MessageBoxIcon.Information)
        Catch ex As Exception
            Log.Error(ex, "btTest")
            MessageBox.Show(clr(gSettings.UserLanguage).ReturnLngString(clsLanguageStringContainer.LngString.UsernameOrPassWrong) & Environment.NewLine & ex.Message, clr(gSettings.UserLanguage).ReturnLngString(clsLanguageStringContainer.LngString.Loginfailedheader), MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            Cursor = Cursors.Default
        End Try
    End Sub

    Private Sub btnSendNow_Click(sender As Object, e As EventArgs) Handles btnSendNow.Click
        Try
            ' Uses the Report-tab values as typed, so a test needs no Apply first; the button's
            ' own text is passed as the last argument.
            PlainTextAuthentication(tbeMailSrv.Text, tbeMailUsr.Text, tbeMailPass.Text, tbeMailTo.Text, tbeMailFrom.Text, tbeMailSubject.Text, btnSendNow.Text)
            MessageBox.Show(clr(gSettings.UserLanguage).ReturnLngString(clsLanguageStringContainer.LngString.sOK), clr(gSettings.UserLanguage).ReturnLngString(clsLanguageStringContainer.LngString.Info), MessageBoxButtons.OK, MessageBoxIcon.Information)
        Catch ex As Exception
            Log.Error(ex, "btnSendNow")
            MessageBox.Show(ex.Message, clr(gSettings.UserLanguage).ReturnLngString(clsLanguageStringContainer.LngString.ErrorInfo), MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub bnDefaultColor_Click(sender As Object, e As EventArgs) Handles bnDefaultColor.Click
        ' Setting the color in code raises none of the handled events (only Click is hooked), so
        ' the change is marked by hand.
        ColorBnRequired.SelectedColor = Color.PaleGreen
        SomeSettingChanged(sender, e)
    End Sub

    ''' <summary>
    ''' Both the label and the EWS link jump to the portal tab.
    ''' </summary>
    Private Sub ShowPortalTab(sender As Object, e As EventArgs) Handles Label1.Click, llEWS.LinkClicked
        UiTab1.SelectedTab = UiTabPage5
    End Sub

    Private Sub lblRequiredInputColor_Click(sender As Object, e As EventArgs) Handles lblRequiredInputColor.Click
        ' Jumps to the tab that holds the color picker.
        UiTab1.SelectedTab = UiTabPage7
    End Sub

#Region "Users"
    ''' <summary>
    ''' cWS is ensured before frmUserAddEdit opens, and the grid is rebuilt afterwards whatever the
    ''' dialog returned.
    ''' </summary>
    Private Sub btNewUser_Click(sender As Object, e As EventArgs) Handles btNewUser.Click
        EnsureWebService()
        Using f As New frmUserAddEdit
            f.Addmode = True
            f.ShowDialog(Me)
        End Using
        FillUsersGrid()
    End Sub

    ''' <summary>
    ''' A double-click on a row edits it like the button; without a selection nothing opens.
    ''' </summary>
    Private Sub btEditUser_Click(sender As Object, e As EventArgs) Handles btEditUser.Click, GridEX2.DoubleClick
        Dim u As UsersTableReader = SelectedUsersTableEntry()
        If u Is Nothing Then Return
        EnsureWebService()
        Using f As New frmUserAddEdit
            f.Addmode = False
            ' The dialog gets an OofUser built from the table entry. The ID goes to Mail, and the
            ' user name goes to both the constructor and Login.
            f.SelectedUser = New OofUser(u.Username) With {.Mail = u.Usr_id, .Login = u.Username}
            f.tbUser.Text = u.Username
            f.ShowDialog(Me)
        End Using
        FillUsersGrid()
    End Sub

    Private Sub btDeleteUser_Click(sender As Object, e As EventArgs) Handles btDeleteUser.Click
        Dim u As UsersTableReader = SelectedUsersTableEntry()
        If u Is Nothing Then Return
        If MessageBox.Show(clr(gSettings.UserLanguage).ReturnLngString(clsLanguageStringContainer.LngString.sDeleteQuery), clr(gSettings.UserLanguage).ReturnLngString(clsLanguageStringContainer.LngString.MsgQuestion), MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.No Then Return
        ' The entry is removed from the local table first, and the whole table is written to the
        ' mailbox at once, not on OK. If that write fails, the local removal stays and the
        ' refreshed grid shows the entry gone.
        gSettings.hk.UsersTable.Remove(u)
        Try
            EnsureWebService()
            gSettings.cWS.Service_UsersTable_Create(gSettings.hk.UsersTable)
        Catch ex As Exception
            Log.Error(ex, "btDeleteUser")
            MessageBox.Show(ex.Message, clr(gSettings.UserLanguage).ReturnLngString(clsLanguageStringContainer.LngString.ErrorInfo), MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
        FillUsersGrid()
    End Sub

    Private Sub btExportingUser_Click(sender As Object, e As EventArgs) Handles btExportingUser.Click
        Using dlg As New SaveFileDialog With {.Filter = "XML|*.xml", .FileName = "galveno-oof-users.xml"}
            If dlg.ShowDialog(Me) <> DialogResult.OK Then Return
            ' Writes the in-memory table, including imports and deletions not yet saved.
            File.WriteAllText(dlg.FileName, xmlService_OofUsersToXml(gSettings.hk.UsersTable))
        End Using
    End Sub

    Private Sub btImportingUsers_Click(sender As Object, e As EventArgs) Handles btImportingUsers.Click
        Using dlg As New OpenFileDialog With {.Filter = "XML|*.xml"}
            If dlg.ShowDialog(Me) <> DialogResult.OK Then Return
            Try
                ' An import replaces the whole table, and SomeChanged makes OK write it to the
                ' mailbox. A read or parse error throws before the assignment, so the old table
                ' stays.
                gSettings.hk.UsersTable = xmlService_XmlToOofUsers(File.ReadAllText(dlg.FileName))
                SomeChanged = True
            Catch ex As Exception
                Log.Error(ex, "btImportingUsers")
                MessageBox.Show(ex.Message, clr(gSettings.UserLanguage).ReturnLngString(clsLanguageStringContainer.LngString.ErrorInfo), MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
        End Using
        FillUsersGrid()
    End Sub
#End Region

#Region "Other dialogs"
    Private Sub bnSubjectList_Click(sender As Object, e As EventArgs) Handles bnSubjectList.Click
        Using f As New frmSubject
            ' The subject list opens for the language in the combo box, which may not be saved
            ' yet.
            f.LngValue = cbLng.Text
            f.ReadSubjects(cbLng.Text)
            ' OK in the subject dialog marks the options as changed, so this dialog's OK saves.
            If f.ShowDialog(Me) = DialogResult.OK Then SomeChanged = True
        End Using
    End Sub

    Private Sub bcCmdlet_Click(sender As Object, e As EventArgs) Handles bcCmdlet.Click
        Using f As New frmCmdLet
            ' Only the user name as typed is passed on.
            f.UserName = tbUser.Text
            f.ShowDialog(Me)
        End Using
    End Sub

    Private Sub bcTemplates_Click(sender As Object, e As EventArgs) Handles bcTemplates.Click
        ' frmHandleTemplates reads the template list through gSettings.cWS as soon as it loads, so
        ' the service must exist first.
        EnsureWebService()
        Using f As New frmHandleTemplates
            f.ShowDialog(Me)
        End Using
    End Sub

    Private Sub bcGroupEdit_Click(sender As Object, e As EventArgs) Handles bcGroupEdit.Click
        ' The service is ensured before the group dialog opens, as for the templates.
        EnsureWebService()
        Using f As New frmGroups
            f.ShowDialog(Me)
        End Using
    End Sub

    ''' <summary>
    ''' Files every stored absence again in the public folder (or resource mailbox), within the
    ''' months the calendar loads before and after today.
    ''' </summary>
    Private Sub bnStartRecreate_Click(sender As Object, e As EventArgs) Handles bnStartRecreate.Click
        ' The button is disabled while the loop runs and re-enabled in Finally, so it is usable
        ' again after an error.
        Cursor = Cursors.WaitCursor
        bnStartRecreate.Enabled = False
        Try
            EnsureWebService()
            Dim OOFR As New clsOoFReplacement
            ' The range runs from today minus maxLoadBevoreMonth to today plus maxLoadAfterMonth
            ' months. For example, 2 and 3 cover five months around today.
            For Each app As UserPropertiesInfo In gSettings.cWS.Service_Appointments_Get_DayView(Today.AddMonths(-gSettings.hk.maxLoadBevoreMonth), Today.AddMonths(gSettings.hk.maxLoadAfterMonth))
                Dim user As OofUser = UserFromAnyWhere.Instance().GetUserBysAmAccountName(app.SAMAccountName)
                ' Appointments whose account name finds no user are skipped.
                If user Is Nothing Then Continue For
                ' The entry text is PublicText with the user's variables replaced, followed by the
                ' notes in brackets. For example, text "Out" and notes "Trip" give "Out [Trip]".
                Dim sText As String = OOFR.ReplaceTxTVariable(user, gSettings.hk.PublicText, True, gSettings.hk)
                Dim resource As New UserResource(user)
                resource.DateToPublicFolder2010(app.ExchangeID, app.From, app.To, sText & " [" & app.Notes & "]", app.OutOfOffice, Nothing, app.UserTimezone)
            Next
        Catch ex As Exception
            Log.Error(ex, "bnStartRecreate")
            MessageBox.Show(clr(gSettings.UserLanguage).ReturnLngString(clsLanguageStringContainer.LngString.CouldNotSetInPublic) & Environment.NewLine & ex.Message, clr(gSettings.UserLanguage).ReturnLngString(clsLanguageStringContainer.LngString.ErrorInfo), MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            bnStartRecreate.Enabled = True
            Cursor = Cursors.Default
        End Try
    End Sub
#End Region

#Region "Cloud portal"
    ''' <summary>
    ''' Asks the portal for the customer of the web code and customer ID; only an "ok" answer marks
    ''' the dialog as verified.
    ''' </summary>
    Private Sub ConnectPortal(sender As Object, e As EventArgs) Handles btConnectPortal.Click, btChangePortal.Click
        ' Sends the web code and customer ID as typed, not the stored values.
        Dim answer As RequestTypes.returnCustomer = New WebRequestPage(tbWebCode.Text, tbCustomerID.Text).GetCustomerId()
        lblResponce.Text = answer.responseValue
        ' The comparison is exact and case-sensitive, so "OK" or "Ok" leaves the box unchecked.
        cbIsCIPVerified.Checked = answer.responseState = "ok"
        ' Setting Checked in code raises no Click, so the change is marked here.
        SomeSettingChanged(sender, e)
    End Sub

    Private Sub cbLicenceFromCICloudPortal_Click(sender As Object, e As EventArgs) Handles cbLicenceFromCICloudPortal.Click
        ' Only switching the option on is checked with the portal; any answer other than "ok"
        ' switches it off again. Switching it off sends no request.
        If cbLicenceFromCICloudPortal.Checked Then
            Dim answer As RequestTypes.returnString = New WebRequestPage(tbWebCode.Text, tbCustomerID.Text).GetServiceStateAndLicences(RequestTypes.ServiceStates.stOutOfOfficeServiceState)
            lblResponce.Text = answer.responseValue
            If answer.responseState <> "ok" Then cbLicenceFromCICloudPortal.Checked = False
        End If
        ' Marks a change in both cases.
        SomeSettingChanged(sender, e)
    End Sub
#End Region

End Class
