Imports System.IO
Imports System.Threading
Imports NLog

''' <summary>
''' Starts the Windows Forms out-of-office tool and picks its run mode. Main finds the settings
''' folder, loads or creates the XML settings, override files and language strings, then reads the
''' command line once for run-mode switches; /import and /config finish on the spot. Next it opens
''' the shared gSettings.cWS web service, loads or seeds templates, groups and the users table, and
''' checks the licence. It then applies a full argument pass and the stored per-mode parameter
''' string through CheckCommandlineParameter and decides on login and Active Directory use. The
''' resulting shared flags select a batch run, a manual single-user update, an OOF reset, a
''' current-state check or the GUI, whose MainForm Application_Idle creates once the message loop
''' runs. All state lives in shared variables, so the order of steps in Main decides which value
''' wins.
''' </summary>
Friend Class EntryPoint
    ''' <summary>
    ''' The manual run creates this context to host MainForm without a message loop, and the hidden
    ''' tree build reuses it. The interactive path always replaces it with an empty context whose
    ''' MainForm Application_Idle fills in later.
    ''' </summary>
    Public Shared _context As ApplicationContext
    Private Shared ReadOnly Log As Logger = LogManager.GetCurrentClassLogger()

    ''' <summary>
    ''' Returning from Main before Application.Run ends the program, which is how every command-line
    ''' mode finishes. The outer Try turns any error that escapes the inner handlers into a log
    ''' entry and a message box.
    ''' </summary>
    Public Shared Sub Main()
        Try
            ' These locals hold the credentials typed into the admin dialog when the service
            ' mailbox cannot be opened. They are written back after Service_Settings_Read, so the
            ' values the read loads cannot replace what the user just entered.
            Dim blnAUTHchangedNow As Boolean = False
            Dim strDS_EWSMail As String = String.Empty
            Dim strDS_User As String = String.Empty
            Dim strDS_PW As String = String.Empty
            Dim strDS_Domain As String = String.Empty

            ' Must run before the first form or message box is created, or controls are drawn
            ' without visual styles.
            Application.EnableVisualStyles()
            Application.DoEvents()

            'Since Version 6.0.0.44
            Dim i, j As Integer
            ' Index 0 of the array is the program path, which is why both argument loops in Main
            ' start at 1.
            Dim words As String() = Environment.GetCommandLineArgs()
            ' The executable's folder is the default settings folder; a /lsf: argument replaces
            ' it.
            PathForOpen = Application.StartupPath
            Dim Item As String
            For i = 1 To words.GetUpperBound(0)
                Item = words(i)
                ' InStr is 1-based, and the search runs on the lower-cased text while Mid cuts the
                ' original, so the path keeps its case. For "/lsf:D:\Data", j is 1 and Mid(Item,
                ' 6) gives "D:\Data". If several /lsf: arguments are given, the last one wins.
                If InStr(Item.ToLower, "/lsf:", CompareMethod.Binary) > 0 Then
                    j = InStr(Item.ToLower, "/lsf:", CompareMethod.Binary)
                    PathForOpen = Mid(Item, j + 5)
                End If
            Next
            ' The trailing backslash is required because every later path is built by plain
            ' concatenation, as in PathForOpen & "newews.txt". Example: "D:\Data" becomes
            ' "D:\Data\".
            If Not PathForOpen.EndsWith("\") Then PathForOpen &= "\"

            ' This value is provisional: it gets replaced by INI_DatabasePath once the settings
            ' are read, and falls back to PathForOpen again if that value is empty.
            DBPath = PathForOpen
            IniFile = PathForOpen & "galveno-oof.xml"
            ' Only creates the global settings object when none exists yet, so any state already
            ' held in gSettings is kept.
            If gSettings Is Nothing Then gSettings = New GlobalSettings()
            'Here we go
            Dim blnSetToDefaultOptions As Boolean = False
            ' A missing settings file means a first run. Defaults are written so the reader below
            ' has a file to load, and the flag later sends Main into the options dialog and exit
            ' instead of a normal start.
            If Not File.Exists(IniFile) Then
                Try
                    blnSetToDefaultOptions = True
                    Dim oof As New clsCIOofSettings
                    clsOoFXML.XMLWriterOof(IniFile, oof)
                Catch ex As Exception
                    MessageBox.Show(ex.ToString, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                End Try
            End If
            'LOAD INI 

            mySettingsOof = clsOoFXML.XMLReaderOof(IniFile)
            ' An optional text file in the settings folder overrides the Exchange server in the
            ' shared settings. Trim removes the line break an editor usually leaves at the end of
            ' the file.
            If File.Exists(PathForOpen & "newexchange.txt") Then
                Dim strNewExchangeServer As String = File.ReadAllText(PathForOpen & "newexchange.txt")
                gSettings.hk.ExchangeServer = strNewExchangeServer.Trim
            End If

            ' The same override mechanism applies to the EWS endpoint URL, read from a second
            ' optional text file.
            If File.Exists(PathForOpen & "newews.txt") Then
                Dim strnewEWSUrl As String = File.ReadAllText(PathForOpen & "newews.txt")
                gSettings.hk.EWSServerUrl = strnewEWSUrl.Trim
            End If

            ' READ Signature Settings
            Dim strFileSignSettings As String = DBPath & "galveno-sign.xml"
            ' The reader may return Nothing for an unreadable file, so the object created just
            ' before it is not what guarantees a value. The check below it does.
            If File.Exists(strFileSignSettings) Then
                CISignSettings = New clsCISignSettings
                CISignSettings = clsCISignXML.XMLReaderCISign(strFileSignSettings)
            End If
            ' Whatever happened above, later code can rely on CISignSettings being non-null.
            If CISignSettings Is Nothing Then CISignSettings = New clsCISignSettings()

            'SEE VERSION -INI
            DebugMode = mySettingsOof.INI_DebugMode
            HideUserDialogLogin = mySettingsOof.INI_HideUserDialogLogin
            ' Ensures the language files for the startup language exist before its string
            ' container is built from them.
            CheckLngFiles(DBPath, "base", mySettingsOof.INI_StartUpLanguage)
            ' clr is a dictionary keyed by language code that every message lookup goes through.
            ' Dictionary.Add throws on a duplicate key, which is why the later additions in Main
            ' check ContainsKey first.
            clr.Add(mySettingsOof.INI_StartUpLanguage, New clsLanguageStringContainer(DBPath, mySettingsOof.INI_StartUpLanguage))
            gSettings.UserLanguage = mySettingsOof.INI_StartUpLanguage
            ' With no INIVersion in the settings, a converter executable is started if it exists.
            ' Because the path is relative, it is looked up in the current working directory; when
            ' it is found, Main ends here.
            If String.IsNullOrEmpty(mySettingsOof.INI_INIVersion) Then
                Try
                    If File.Exists("update4to5.exe") Then
                        Shell("update4to5.exe", vbNormalFocus)
                        Exit Sub
                    End If
                Catch ex As Exception
                    MessageBox.Show(ex.ToString, clr(gSettings.UserLanguage).ReturnLngString(clsLanguageStringContainer.LngString.ErrorInfo), MessageBoxButtons.OK, MessageBoxIcon.Error)
                End Try
            End If

            ' From here on, DBPath is the database folder from the settings. It may be empty; the
            ' splash step later falls back to PathForOpen.
            DBPath = mySettingsOof.INI_DatabasePath
            NoExchange = mySettingsOof.INI_NoExchange
            NoActiveDirectory = mySettingsOof.INI_NoActiveDirectory

            ' This flag only decides whether, in debug mode, the chosen log file path is shown in
            ' a message box.
            Dim ShowConfigurationAfterAuth As Boolean = False
            ' This first pass handles only run-mode switches and the two switches that finish
            ' immediately. The full parameter set is parsed later by CheckCommandlineParameter,
            ' after the licence check.
            For i = 1 To words.GetUpperBound(0)
                Item = words(i)
                ' Unattended run: no window, no manual mode, and the AD tree file is rebuilt
                ' unless it is fresh or /noxmltree follows.
                If Item.ToLower = "/auto" Then
                    myAppRunHidden = True
                    myAppRunManual = False
                    CreateNewXMLTree = True
                ElseIf Item.ToLower = "/azurelike" Then
                    myAppAzureLike = True
                    myAppRunHidden = True
                    myAppRunManual = False
                    CreateNewXMLTree = False
                    ReadOnStartup = False
                ElseIf Item.ToLower = "/setazuremode" Then
                    myAppAzureLike = True
                    CreateNewXMLTree = False
                    ReadOnStartup = False
                ElseIf Item.ToLower = "/azure" Then
                    myAppAzureMode = True
                    myAppRunHidden = True
                    myAppRunManual = False
                    CreateNewXMLTree = False
                    ReadOnStartup = False
                ElseIf Item.ToLower = "/check" Then
                    myAppAzureCheck = True
                ElseIf Item.ToLower = "/noxmltree" Then
                    CreateNewXMLTree = False
                ElseIf Item.ToLower = "/debug" Then
                    DebugMode = True
                ElseIf Item.ToLower = "/timeline" Then
                    ShowTimeLineDirect = True
                ElseIf Item.ToLower = "/islocal" Then
                    isLocal = True
                ElseIf Item.ToLower = "/spfl" Then
                    ShowConfigurationAfterAuth = True
                ElseIf Item.ToLower = "/nosplash" Then
                    NoSplash = True
                ElseIf Item.ToLower = "/manually" Then
                    ' Without an earlier /user: value, the Windows account becomes the target
                    ' user. If a /user: value was given, a login is required.
                    myAppRunManual = True
                    myAppRunHidden = False
                    If UserDialog_User = "" Then
                        UserDialog_User = System.Environment.UserName.ToString
                    Else
                        LogInRequired = True
                    End If
                    ShowOnlyUserdialog = True
                ElseIf Item.ToLower = "/ews" Then
                    WorkModeEWSOnly = True
                ElseIf Item.ToLower = "/noexchange" Then
                    NoExchange = True
                ElseIf Item.ToLower = "/import" Then
                    ' Logging is configured only if DebugMode is already on, from the INI or from
                    ' a /debug argument placed before /import. A /debug after /import comes too
                    ' late for this branch.
                    NoSplash = True
                    '### LOGGER
                    If DebugMode Then
                        ' Log Path
                        LogFilePath = PathForOpen
                        ' For cloud-hosted installs, the log goes to a parallel log folder instead
                        ' of the customer folder; a configured DBPath overrides both.
                        If mySettingsOof.INI_CloudAIC Then LogFilePath = LogFilePath.Replace("\Customers\", "\galveno-oof-log\")
                        If Not String.IsNullOrEmpty(DBPath) Then LogFilePath = DBPath

                        'Logging step #1: Capture where the log files should go and what they should be named
                        Dim Log_File As String = Path.Combine(LogFilePath, Format(Now(), "ddMMyyyyHHmmss") & "_debug.log")
                        'Logging step #2: Make sure that the folders we want exist, because NLog will not create these for us
                        EnsureDirectroyExist(LogFilePath)
                        'Logging step #3: Tell NLog where to place the log file(s)
                        OofLogger.ConfigureOOFLog(Log_File, False)
                    End If

                    ' The import needs the service-mailbox settings, so a failed read logs the
                    ' localized message and ends the program without importing.
                    If gSettings.cWS Is Nothing Then gSettings.cWS = New clsWebService(gSettings.hk, False)
                    If Not gSettings.cWS.Service_Settings_Read() Then
                        Log.Debug(clr(gSettings.UserLanguage).ReturnLngString(clsLanguageStringContainer.LngString.MainSettingsNotFound), clr(gSettings.UserLanguage).ReturnLngString(clsLanguageStringContainer.LngString.ErrorInfo))
                        Exit Sub
                    End If
                    ' After the import Main returns, so no other argument, login or GUI step runs
                    ' in this mode.
                    DoImport()
                    Exit Sub ' MÜSSEN AUCH ANDERE FUNKTIONEN PRÜfEN, AB HIER NICHTS MEHR AUSFÜHREN !
                ElseIf Item.ToLower = "/config" Then
                    ' Multi-server mode is switched off while the administrator authenticates and
                    ' restored only if the dialog returns OK. The mail field is fixed to the
                    ' configured service mailbox.
                    Dim blnMultiServerMode As Boolean = gSettings.hk.MultiServer
                    gSettings.hk.MultiServer = False
                    Dim frmAuth4Options As New frmAuthenticate4Options
                    frmAuth4Options.tbMail.Text = gSettings.hk.EWSMail
                    frmAuth4Options.tbMail.Enabled = False
                    If frmAuth4Options.ShowDialog = DialogResult.OK Then
                        If Not gSettings.cWS.Service_Settings_Read() Then
                            Log.Debug(clr(gSettings.UserLanguage).ReturnLngString(clsLanguageStringContainer.LngString.MainSettingsNotFound), clr(gSettings.UserLanguage).ReturnLngString(clsLanguageStringContainer.LngString.ErrorInfo))
                            MessageBox.Show(clr(gSettings.UserLanguage).ReturnLngString(clsLanguageStringContainer.LngString.MainSettingsNotFound), clr(gSettings.UserLanguage).ReturnLngString(clsLanguageStringContainer.LngString.ErrorInfo), MessageBoxButtons.OK, MessageBoxIcon.Error)
                        End If
                        gSettings.hk.MultiServer = blnMultiServerMode
                        ' The password typed in the dialog is kept in the shared settings so the
                        ' options form can use it. A failed settings read is reported but still
                        ' lets the options form open.
                        gSettings.hk.Password = frmAuth4Options.tbPassword.Text
                        Dim frmSettings As New frmOptions
                        frmSettings.Init()
                        frmSettings.ShowDialog()
                    End If
                    Exit Sub ' MÜSSEN AUCH ANDERE FUNKTIONEN PRÜfEN, AB HIER NICHTS MEHR AUSFÜHREN !
                End If
            Next

            ' These two cloud flags come from the INI each time. The licence check below may clear
            ' the verification flag again if WebCode or CustomerID is missing.
            gSettings.hk.IsCIPVerified = mySettingsOof.INI_CloudISV
            gSettings.hk.UseOauth = mySettingsOof.INI_CloudUAO

            ' Each debug start writes a new log file whose name is stamped to the second, as in
            ' ddMMyyyyHHmmss_debug.log, into DBPath if set, otherwise the settings folder.
            If DebugMode Then
                'Logging step #1: Capture where the log files should go and what they should be named
                ' Log Path
                LogFilePath = PathForOpen
                If Not String.IsNullOrEmpty(DBPath) Then LogFilePath = DBPath
                Dim Log_File As String = Path.Combine(LogFilePath, Format(Now(), "ddMMyyyyHHmmss") & "_debug.log")
                'Logging step #2: Make sure that the folders we want exist, because NLog will not create these for us
                EnsureDirectroyExist(LogFilePath)
                'Logging step #3: Tell NLog where to place the log file(s)
                OofLogger.ConfigureOOFLog(Log_File, False)
                ' Only shown when /spfl was passed, so an operator can find the debug file that
                ' was just chosen.
                If ShowConfigurationAfterAuth Then MessageBox.Show("Debug: " & Log_File, clr(gSettings.UserLanguage).ReturnLngString(clsLanguageStringContainer.LngString.MsgInformation), MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If

            Log.Info(String.Format("*** Application started *** Version (D): {0} - {1}", Application.ProductVersion.ToString, Environment.MachineName))
            Log.Info("*** " & IniFile)
            'Delete OLD DEBUG Files | Since 11.09.2018
            Try
                ' TimeSpan.Days counts whole days, so a file 7 days and 23 hours old (Days = 7) is
                ' kept and one 8 days old is deleted. An unusable LogFilePath or a locked file
                ' only produces a debug entry.
                Log.Debug("Delete DEBUG Files, older then 7 days")
                If Not String.IsNullOrEmpty(DBPath) Then LogFilePath = DBPath
                Dim di As New IO.DirectoryInfo(LogFilePath)
                Dim aryFi As IO.FileInfo() = di.GetFiles("*_debug.log")
                Dim fi As IO.FileInfo
                For Each fi In aryFi
                    Dim LDate As TimeSpan = Now - fi.CreationTime
                    If LDate.Days > 7 Then
                        fi.Delete()
                    End If
                Next
            Catch ex As Exception
                Log.Debug(String.Format("ERROR Exception in Delete DEBUG-Files: " & ex.ToString))
            End Try

            Log.Debug(String.Format("Step 0"))
            mySplash = New frmSplash
            ' The splash form is always created, because later code sets its label and closes it
            ' unconditionally. It is only shown for visible runs without /nosplash.
            If Not myAppRunHidden AndAlso Not NoSplash Then mySplash.Show()

            mySplash.Label1.Text = "Init..."
            Application.DoEvents()

            Log.Debug(String.Format("Step 1"))

            ' GetSetting reads the per-user Visual Basic registry area. A stored StartLanguage
            ' overrides the INI startup language before that value is cut to two letters further
            ' down.
            Dim strStartLanguage As String = GetSetting(My.Application.Info.AssemblyName, "Optionen", "StartLanguage", String.Empty)
            If Not String.IsNullOrEmpty(strStartLanguage) Then mySettingsOof.INI_StartUpLanguage = strStartLanguage
            ' This guarantees a non-empty DBPath ending in a backslash before the tree-file and
            ' marker-file paths are built from it.
            If DBPath = "" Then DBPath = PathForOpen
            If Not DBPath.EndsWith("\") Then DBPath &= "\"
            XMLTreeFile = DBPath & "ciooftree.xml"
            ' This marker file is written once startup has passed the licence check. When it
            ' exists, empty templates, groups or users tables are treated as a connection failure
            ' and end the program instead of being seeded with defaults.
            Dim strFileName As String = Path.Combine(DBPath, "galveno-oof.dat")
            ' In hidden runs, a tree file written within the last hour is reused. Example: last
            ' written at 10:30 and now 11:00 gives 11:30 > 11:00, so CreateNewXMLTree becomes
            ' False.
            If myAppRunHidden Then
                If File.Exists(XMLTreeFile) Then
                    Dim dtCreationTime As DateTime = File.GetLastWriteTime(XMLTreeFile)
                    Log.Debug(String.Format("Step 2"))
                    If dtCreationTime.AddHours(1) > Now Then CreateNewXMLTree = False
                End If
            End If
            Log.Debug(String.Format("Step 3"))
            ' When a settings URL is configured, the INI may be replaced by a downloaded copy. An
            ' error anywhere in this block leaves the current settings loaded.
            If Not String.IsNullOrEmpty(gSettings.hk.EWSSettingsUrl) Then
                Try
                    mySplash.Label1.Text = "Download..."
                    Log.Debug("Download settings from: " & gSettings.hk.EWSSettingsUrl)
                    ' The backup name is stamped to the minute. A second start within the same
                    ' minute makes File.Copy throw because the target exists, and that error is
                    ' ignored.
                    Dim strBakFileName As String = PathForOpen & "backup_" & Format(Now(), "ddMMyyyyHHmm") & "_ci-oof.xml"
                    Try
                        File.Copy(IniFile, strBakFileName)
                    Catch ex As Exception
                    End Try
                    Dim strDownLoadFileName As String = PathForOpen & "galveno-oof-Download.xml"
                    Try
                        ' Removing the old download first means the existence check below only
                        ' sees a file fetched in this run.
                        If File.Exists(strDownLoadFileName) Then Kill(strDownLoadFileName)
                        If DownloadSettingsFile(gSettings.hk.EWSSettingsUrl, strDownLoadFileName) Then
                            If File.Exists(strDownLoadFileName) Then
                                Try
                                    ' The download is parsed before it replaces the INI, so a file
                                    ' that cannot be read as settings throws here. The catch then
                                    ' reloads the existing INI, leaving it untouched.
                                    mySettingsOof = clsOoFXML.XMLReaderOof(strDownLoadFileName)
                                    File.Copy(strDownLoadFileName, IniFile, True)
                                    mySettingsOof = clsOoFXML.XMLReaderOof(IniFile)
                                Catch ex As Exception
                                    Log.Debug("DownloadFile Ex1 - Load Exist Settings: " & ex.Message)
                                    ' This fallback keeps the settings consistent even if the copy
                                    ' failed after the download had already been parsed.
                                    mySettingsOof = clsOoFXML.XMLReaderOof(IniFile)
                                End Try
                            End If
                        End If
                    Catch ex As Exception
                        Log.Error("Ex2: " & ex.Message)
                    End Try
                Catch ex As Exception
                    MessageBox.Show("ERROR ON READ SETTINGS FROM URL.", clr(gSettings.UserLanguage).ReturnLngString(clsLanguageStringContainer.LngString.ErrorInfo), MessageBoxButtons.OK, MessageBoxIcon.Error)
                End Try
            End If

            ' Read again because the download above may have replaced mySettingsOof with different
            ' values.
            NoExchange = mySettingsOof.INI_NoExchange
            NoActiveDirectory = mySettingsOof.INI_NoActiveDirectory
            Log.Debug(String.Format("Step 4 NoExchange NoActiveDirectory " & NoExchange & "-" & NoActiveDirectory))
            Try
                If Not String.IsNullOrEmpty(mySettingsOof.INI_StartUpLanguage) Then
                    ' Keeps only the two-letter language code: "de-DE" becomes "de". A
                    ' one-character value makes Substring throw, so the message box appears and
                    ' the value stays unchanged.
                    mySettingsOof.INI_StartUpLanguage = mySettingsOof.INI_StartUpLanguage.Substring(0, 2)
                End If
            Catch ex As Exception
                MessageBox.Show("INI-StartupLanguage:" & ex.ToString, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try

            ' On first run the administrator configures the new default settings, and the program
            ' ends after the options dialog closes.
            If blnSetToDefaultOptions Then
                Dim frmset As New frmOptions
                frmset.Init()
                frmset.ShowDialog()
                Exit Sub
            End If
            Try
                Log.Debug(String.Format("Step 5"))
                ' The web service is created from the shared settings the first time it is needed;
                ' the /import path may already have created it.
                If gSettings.cWS Is Nothing Then gSettings.cWS = New clsWebService(gSettings.hk, False)
                Try
                    '### AD WIRD HIER GELESEN
                    '### AND SO AUTH check
                    Log.Debug(String.Format("Step 6"))
                    If gSettings.cWS Is Nothing Then Log.Debug(String.Format("Step 6 - NOTHING"))
                    Log.Debug(String.Format("Step 6a"))
                    ' A False result is only reported; execution continues to the settings read,
                    ' which then decides whether to stop. An exception instead leads to the admin
                    ' authentication dialog in the catch.
                    If Not gSettings.cWS.InitServiceMailbox Then
                        Log.Debug(String.Format("Step 6b"))
                        mySplash.Close()
                        MessageBox.Show(clr(gSettings.UserLanguage).ReturnLngString(clsLanguageStringContainer.LngString.InitServiceMailboxError), clr(gSettings.UserLanguage).ReturnLngString(clsLanguageStringContainer.LngString.ErrorInfo), MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Else
                        Log.Debug(String.Format("Step 6b1"))
                        If Not gSettings Is Nothing AndAlso Not gSettings.hk Is Nothing Then
                            If String.IsNullOrEmpty(gSettings.hk.CustomerID) Then
                            End If
                        End If
                    End If
                    Log.Debug(String.Format("Step 6c"))
                Catch ex As Exception
                    Log.Debug(String.Format("Step ex6: " & ex.Message))
                    mySplash.Close()
                    Dim frmAuthAdmin As New frmAuthenticateAdmin
                    ' Cancelling the admin dialog ends the program. On OK, a new web service is
                    ' built with the typed credentials and its settings are read before the
                    ' mailbox is tried again.
                    If frmAuthAdmin.ShowDialog = DialogResult.OK Then
                        gSettings.hk.EWSMail = frmAuthAdmin.tbMail.Text
                        gSettings.hk.User = frmAuthAdmin.tbUser.Text
                        gSettings.hk.Password = frmAuthAdmin.tbPassword.Text
                        gSettings.hk.Domain = frmAuthAdmin.tbDomain.Text

                        gSettings.cWS = New clsWebService(gSettings.hk, False)
                        gSettings.cWS.Service_Settings_Read()
                        Try
                            If Not gSettings.cWS.InitServiceMailbox Then
                                MessageBox.Show(clr(gSettings.UserLanguage).ReturnLngString(clsLanguageStringContainer.LngString.InitServiceMailboxError), clr(gSettings.UserLanguage).ReturnLngString(clsLanguageStringContainer.LngString.ErrorInfo), MessageBoxButtons.OK, MessageBoxIcon.Error)
                            ElseIf ShowConfiguration Then
                                Dim frmSettings As New frmOptions
                                If gSettings.hk.DEFSubject_All_Languages.Count = 0 Then
                                    Dim objSubJect As clsSubject
                                    objSubJect = New clsSubject
                                    objSubJect.Recognition = "de"
                                    objSubJect.Subject = "Abwesend"
                                    objSubJect.Category = String.Empty
                                    gSettings.hk.DEFSubject_All_Languages.Add(objSubJect)
                                    objSubJect = New clsSubject
                                    objSubJect.Recognition = "de"
                                    objSubJect.Subject = "Schulung"
                                    objSubJect.Category = String.Empty
                                    gSettings.hk.DEFSubject_All_Languages.Add(objSubJect)
                                    objSubJect = New clsSubject
                                    objSubJect.Recognition = "de"
                                    objSubJect.Subject = "Urlaub"
                                    objSubJect.Category = String.Empty
                                    gSettings.hk.DEFSubject_All_Languages.Add(objSubJect)

                                    objSubJect = New clsSubject
                                    objSubJect.Recognition = "en"
                                    objSubJect.Subject = "Out of office"
                                    objSubJect.Category = String.Empty
                                    gSettings.hk.DEFSubject_All_Languages.Add(objSubJect)
                                    objSubJect = New clsSubject
                                    objSubJect.Recognition = "en"
                                    objSubJect.Subject = "On course"
                                    objSubJect.Category = String.Empty
                                    gSettings.hk.DEFSubject_All_Languages.Add(objSubJect)
                                    objSubJect = New clsSubject
                                    objSubJect.Recognition = "en"
                                    objSubJect.Subject = "On Holiday"
                                    objSubJect.Category = String.Empty
                                    gSettings.hk.DEFSubject_All_Languages.Add(objSubJect)
                                End If
                                frmSettings.Init()
                                frmSettings.ShowDialog()
                                Exit Sub
                            End If
                        Catch exi As Exception
                            MessageBox.Show(exi.ToString, clr(gSettings.UserLanguage).ReturnLngString(clsLanguageStringContainer.LngString.ErrorInfo), MessageBoxButtons.OK, MessageBoxIcon.Error)
                            Exit Sub
                        End Try
                        ' The flag makes the typed credentials get written back after the next
                        ' settings read.
                        blnAUTHchangedNow = True
                        strDS_EWSMail = gSettings.hk.EWSMail
                        strDS_User = gSettings.hk.User
                        strDS_PW = gSettings.hk.Password
                        strDS_Domain = gSettings.hk.Domain
                    Else
                        Exit Sub
                    End If
                End Try
                ' Without the main settings from the service mailbox nothing else can work, so
                ' this is a hard stop with a localized message.
                If Not gSettings.cWS.Service_Settings_Read() Then
                    MessageBox.Show(clr(gSettings.UserLanguage).ReturnLngString(clsLanguageStringContainer.LngString.MainSettingsNotFound), clr(gSettings.UserLanguage).ReturnLngString(clsLanguageStringContainer.LngString.ErrorInfo), MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Exit Sub
                End If
                If blnAUTHchangedNow Then
                    gSettings.hk.EWSMail = strDS_EWSMail
                    gSettings.hk.User = strDS_User
                    gSettings.hk.Password = strDS_PW
                    gSettings.hk.Domain = strDS_Domain
                End If

                ' When no default subjects exist, three German and three English entries with no
                ' category are seeded, the same set the configuration path above creates.
                If gSettings.hk.DEFSubject_All_Languages.Count = 0 Then
                    Dim objSubJect As clsSubject
                    objSubJect = New clsSubject
                    objSubJect.Recognition = "de"
                    objSubJect.Subject = "Abwesend"
                    objSubJect.Category = String.Empty
                    gSettings.hk.DEFSubject_All_Languages.Add(objSubJect)
                    objSubJect = New clsSubject
                    objSubJect.Recognition = "de"
                    objSubJect.Subject = "Schulung"
                    objSubJect.Category = String.Empty
                    gSettings.hk.DEFSubject_All_Languages.Add(objSubJect)
                    objSubJect = New clsSubject
                    objSubJect.Recognition = "de"
                    objSubJect.Subject = "Urlaub"
                    objSubJect.Category = String.Empty
                    gSettings.hk.DEFSubject_All_Languages.Add(objSubJect)

                    objSubJect = New clsSubject
                    objSubJect.Recognition = "en"
                    objSubJect.Subject = "Out of office"
                    objSubJect.Category = String.Empty
                    gSettings.hk.DEFSubject_All_Languages.Add(objSubJect)
                    objSubJect = New clsSubject
                    objSubJect.Recognition = "en"
                    objSubJect.Subject = "On course"
                    objSubJect.Category = String.Empty
                    gSettings.hk.DEFSubject_All_Languages.Add(objSubJect)
                    objSubJect = New clsSubject
                    objSubJect.Recognition = "en"
                    objSubJect.Subject = "On Holiday"
                    objSubJect.Category = String.Empty
                    gSettings.hk.DEFSubject_All_Languages.Add(objSubJect)
                End If
                ' A single German error text is built here and reused by all three empty-list
                ' checks below, with the marker-file path inserted.
                Dim strErrorMessage As String = ""
                strErrorMessage &= "Es besteht keine Netzwerkverbindung oder es sind sonstige Problem aufgetreten."
                strErrorMessage &= "Die Software wird beendet."
                strErrorMessage &= Environment.NewLine & Environment.NewLine
                strErrorMessage &= "Die Datei: " & strFileName & " existiert und zeigt damit auf, "
                strErrorMessage &= "das die Software bereits eingerichtet wurde."
                strErrorMessage &= Environment.NewLine & Environment.NewLine
                strErrorMessage &= "Es handelt sich ggf. um ein vorübergehendes Problem. Versuchen Sie es in ein paar Minuten erneut,"
                strErrorMessage &= "bzw. kontaktieren Sie Ihren zuständigen IT Service Desk."
                '#####################
                '### Configurable ###
                '#####################
                gSettings.hk.Templates = gSettings.cWS.Service_Template_List_All()
                Try
                    If gSettings.hk.Templates.Count = 0 Then
                        Log.Debug("Main Templates: " & gSettings.hk.Templates.Count)
                        Delay(1)
                        gSettings.hk.Templates = gSettings.cWS.Service_Template_List_All()
                        Log.Debug("Main Templates read again: " & gSettings.hk.Templates.Count)
                        If gSettings.hk.Templates.Count = 0 Then
                            Log.Info("Templates Count = 0")
                            ' An empty template list after setup has been completed means the
                            ' service is unreachable or broken, so a message is shown and the
                            ' program ends rather than writing defaults.
                            If File.Exists(strFileName) Then
                                MessageBox.Show(strErrorMessage, "CI-Out-of-Office Manager - Fehler")
                                Exit Sub
                            Else
                                ' The default template is HTML whose ## and @@ placeholders are
                                ' filled in elsewhere. After creating it, the list is re-read so
                                ' hk.Templates reflects what the service stored.
                                Dim sS As String = ""
                                sS &= "<font face=""Arial"" size=""2"">Ich werde vom ##ooffrom @@oofTimeFrom bis ##oofto @@oofTimeTo nicht im Büro sein.<br />" & Environment.NewLine         ' Verfügbar ab 23.03.2009 in Zukunft durch SubjektTage ersetzt: ##oofday
                                sS &= "Ich bin am ##oofat von @@oofTimeFrom bis ##oofTimeTo nicht im Büro.<br />" & Environment.NewLine ' Verfügbar ab 24.03.2010 wird nur für den ersten Tag angezogen, in Clausel at
                                sS &= "Ich bin am ##oofat nicht im Büro. ##oofNotTimeFrom.<br />" & Environment.NewLine
                                sS &= "Ich bin zurück am ##oofback.<br />" & Environment.NewLine
                                sS &= "<br />" & Environment.NewLine
                                sS &= "Text nur Extern##oofexternal<br />" & Environment.NewLine
                                sS &= "Zeile 2 extern##oofexternal<br />" & Environment.NewLine
                                sS &= "Text nur intern##oofinternal<br />" & Environment.NewLine
                                sS &= "Zeile 2 intern##oofinternal<br />" & Environment.NewLine
                                sS &= "<br />" & Environment.NewLine
                                sS &= "Ihre Mails werden @@oofforwardornot weitergeleitet.<br />" & Environment.NewLine
                                sS &= "In dringenden Fällen wenden Sie sich an ##oofforwarduser,  (Vorname: @@oofforwardgivenName, Nachname: @@oofforwardsn)<br />" & Environment.NewLine
                                sS &= "E-Mail: ##oofforwardmail<br />" & Environment.NewLine
                                sS &= "Telefon: ##oofforwardtelephoneNumber<br />" & Environment.NewLine
                                sS &= "Fax: ##oofforwardfacsimileTelephoneNumber<br />" & Environment.NewLine
                                sS &= "<br />" & Environment.NewLine
                                sS &= "Viele Grüße<br />" & Environment.NewLine
                                sS &= "@@givenName @@sn<br />" & Environment.NewLine
                                sS &= "</font>"
                                gSettings.cWS.Service_Template_Create("Standard.htm", sS)
                                Delay(1)
                                gSettings.hk.Templates = gSettings.cWS.Service_Template_List_All()
                            End If
                        End If
                    End If
                Catch ex As Exception
                    Log.Error("Exception X0: " & ex.ToString)
                End Try
                ' Convert older Templates *.txt to new *.htm Format
                ConvertTemplatesFromTxtToHtm()
                ' Groups follow the same read, retry and seed pattern. The seeded group covers the
                ' all-users group from the INI, uses the default template and has priority 0.
                gSettings.hk.GroupInfoList = gSettings.cWS.Service_Group_Read_All()
                Try
                    If gSettings.hk.GroupInfoList.Count = 0 Then
                        Log.Debug("Main GroupInfoList: " & gSettings.hk.GroupInfoList.Count)
                        Delay(1)
                        gSettings.hk.GroupInfoList = gSettings.cWS.Service_Group_Read_All()
                        Log.Debug("Main GroupInfoList read again: " & gSettings.hk.GroupInfoList.Count)
                        If gSettings.hk.GroupInfoList.Count = 0 Then
                            Log.Info("GroupInfoList Count = 0")
                            If File.Exists(strFileName) Then
                                MessageBox.Show(strErrorMessage, "CI-Out-of-Office Manager - Fehler")
                                Exit Sub
                            Else
                                Dim GM As New GroupModel
                                GM.Groupname = mySettingsOof.INI_AllUsersGroup
                                GM.Id = mySettingsOof.INI_AllUsersGroup
                                GM.OOFTemplate = "Standard.htm"
                                GM.Priority = 0
                                gSettings.hk.GroupInfoList.Add(GM)
                                gSettings.cWS.Service_Group_Create(gSettings.hk.GroupInfoList)
                                Delay(1)
                                gSettings.hk.GroupInfoList = gSettings.cWS.Service_Group_Read_All()
                            End If
                        End If
                    End If
                Catch ex As Exception
                    Log.Error("Exception X1: " & ex.ToString)
                End Try
                ' Group Convert *.txt to *.htm
                Dim blnTemplateChanged As Boolean = False
                ' Each group still pointing at a .txt template gets the .htm name. The whole group
                ' list is written back after each change, with a half-second pause before every
                ' write.
                For k As Integer = 0 To gSettings.hk.GroupInfoList.Count - 1
                    Dim GM As GroupModel = gSettings.hk.GroupInfoList(k)
                    If GM.OOFTemplate.ToLower.EndsWith(".txt") Then
                        blnTemplateChanged = True
                        ' The regex removes every ".txt" regardless of case before ".htm" is
                        ' appended. "Urlaub.TXT" becomes "Urlaub.htm", and "a.txt.txt" becomes
                        ' "a.htm".
                        GM.OOFTemplate = System.Text.RegularExpressions.Regex.Replace(GM.OOFTemplate, "\.txt", "", System.Text.RegularExpressions.RegexOptions.IgnoreCase) & ".htm"
                        Thread.Sleep(500)
                        gSettings.cWS.Service_Group_Create(gSettings.hk.GroupInfoList)
                    End If
                Next
                ' Groups without any template are dropped and the remaining list is saved.
                ' Re-reading afterwards makes hk hold what the service actually stored.
                If gSettings.hk.GroupInfoList.Exists(Function(GroupModel) GroupModel.OOFTemplate = "") Then
                    gSettings.hk.GroupInfoList.RemoveAll(Function(GroupModel) GroupModel.OOFTemplate = "")
                    Thread.Sleep(500)
                    gSettings.cWS.Service_Group_Create(gSettings.hk.GroupInfoList)
                    blnTemplateChanged = True
                End If
                If blnTemplateChanged Then
                    gSettings.hk.GroupInfoList = gSettings.cWS.Service_Group_Read_All()
                End If
                ' The users table follows the same pattern. The seeded row is an Administrator
                ' entry in German with the forward panel shown and no group restriction.
                gSettings.hk.UsersTable = gSettings.cWS.Service_UsersTable_Read_All()
                Try
                    If gSettings.hk.UsersTable.Count = 0 Then
                        Log.Debug("Main UsersTable: " & gSettings.hk.UsersTable.Count)
                        Delay(1)
                        gSettings.hk.UsersTable = gSettings.cWS.Service_UsersTable_Read_All()
                        Log.Debug("Main UsersTable read again: " & gSettings.hk.UsersTable.Count)
                        If gSettings.hk.UsersTable.Count = 0 Then
                            Log.Info("UsersTable Count = 0")
                            If File.Exists(strFileName) Then
                                MessageBox.Show(strErrorMessage, "CI-Out-of-Office Manager - Fehler")
                                Exit Sub
                            Else
                                Log.Debug("Main UsersTable on second read: " & gSettings.hk.UsersTable.Count)
                                Dim objUsrTable As New UsersTableReader
                                objUsrTable.Language = "DE"
                                objUsrTable.Usr_id = "Administrator"
                                objUsrTable.Username = "Administrator"
                                objUsrTable.UserAlias = "Administrator"
                                objUsrTable.ShowForwardPanel = True
                                objUsrTable.ShowOnlyThisGrp = ""
                                gSettings.hk.UsersTable.Add(objUsrTable)
                                gSettings.cWS.Service_UsersTable_Create(gSettings.hk.UsersTable)
                                gSettings.hk.UsersTable = gSettings.cWS.Service_UsersTable_Read_All()
                            End If
                        End If
                    End If
                Catch ex As Exception
                    Log.Error("Exception X2: " & ex.ToString)
                End Try
            Catch uridex As UriFormatException
                Log.Error("UriFormatException: " & uridex.ToString)
                Dim frmSettings As New frmOptions
                frmSettings.Init()
                frmSettings.ShowDialog()
                Exit Sub
            Catch ex As Exception
                ' On an HTTP 401 the INI is renamed to .bak, so the next start finds no settings
                ' and takes the first-run path. If a .bak already exists, File.Move throws into
                ' Main's outer handler.
                If ex.Message.Contains("401") Then
                    Log.Error("401 Main: " & ex.ToString)
                    File.Move(IniFile, IniFile & ".bak")
                End If
                Log.Error("MBox Main 3: " & ex.ToString)
                Exit Sub
            End Try

            ' CHECK SERIAL
            With gSettings
                Dim PWC As New CryptEncrypt()
                Dim WCCode As String = PWC.PassWord_EnCrypt(mySettingsOof.INI_CloudWCC)
                Dim WCIDX As String = PWC.PassWord_EnCrypt(mySettingsOof.INI_CloudWCI)

                ' Cloud verification needs both a WebCode and a CustomerID. If either is empty,
                ' the flag is cleared in the shared settings as well, so later code sees the
                ' unverified state.
                Dim blnIsCIPVerfied As Boolean = .hk.IsCIPVerified
                If blnIsCIPVerfied Then
                    If String.IsNullOrEmpty(.hk.WebCode) Then
                        blnIsCIPVerfied = False
                        .hk.IsCIPVerified = False
                    End If
                End If

                If blnIsCIPVerfied Then
                    If String.IsNullOrEmpty(.hk.CustomerID) Then
                        blnIsCIPVerfied = False
                        .hk.IsCIPVerified = False
                    End If
                End If

                ' A cloud-portal licence is queried at most once per process; once CIOoFAbo is
                ' set, it skips the query and the key comparison.
                If .hk.IsCIPVerified AndAlso .hk.LicenceFromCICloudPortal Then
                    If Not CIOoFAbo Then
                        Log.Debug("Connect Done...")
                        Dim CloudPortalServer As New WebRequestPage(WCCode, WCIDX)

                        Dim strValues As RequestTypes.returnString = CloudPortalServer.GetServiceStateAndLicences(RequestTypes.ServiceStates.stOutOfOfficeServiceState)
                        If strValues.responseState.ToLower = "error" Then
                            Log.Error("CheckSerial ERROR in Responce: " & strValues.responseValue)
                            CIOoFAbo = True
                        Else
                            ' The response value is pipe-separated, with the state first and the
                            ' quantity second. For "3|25", state 3 is within 1 to 8, so CIOoFAbo
                            ' becomes True and INI_Quantity 25. A non-numeric state makes CInt
                            ' throw into Main's outer handler.
                            Dim vv() As String = strValues.returnValue.Split(CChar("|"))
                            Dim intWCState As Integer = CInt(vv(0))
                            If intWCState >= 1 And intWCState <= 8 Then
                                CIOoFAbo = True
                                .hk.INI_Quantity = CInt(vv(1))
                            End If
                        End If
                    End If
                    If CIOoFAbo Then
                        .hk.INI_Username = "CI-Cloud-Portal Abonnement"
                        Date_MaintenanceDate = Today
                        Demoversion = False
                        ' A subscription skips the serial comparison and the "(vt" expiry check
                        ' entirely, jumping straight to the post-licence setup.
                        GoTo SerialChecked
                    End If
                End If
                ' Two keys are derived from the same licence fields with different generators. The
                ' serial is accepted if it matches either one.
                Dim strNew As String = KeyGen(.hk.INI_Username & CStr(.hk.INI_Quantity) & .hk.INI_MaintenanceDate & CStr(.hk.INI_MaintenanceDuration), 708, 506, 901, 424)
                Dim strNewer As String = KeyGen2018(.hk.INI_Username, .hk.INI_Quantity.ToString, .hk.INI_MaintenanceDate, .hk.INI_MaintenanceDuration.ToString, 708, 506, 901, 424)
                Try
                    ' The maintenance date is stored as dd.MM.yyyy: Substring(6, 4) is the year,
                    ' (3, 2) the month and (0, 2) the day. If parsing fails, Date_MaintenanceDate
                    ' keeps its previous value.
                    Date_MaintenanceDate = DateSerial(CInt(.hk.INI_MaintenanceDate.Substring(6, 4)), CInt(.hk.INI_MaintenanceDate.Substring(3, 2)), CInt(.hk.INI_MaintenanceDate.Substring(0, 2)))
                Catch ex As Exception
                End Try
                Try
                    Dim dtMaintenance As Date
                    If .hk.INI_Serial = strNew Or .hk.INI_Serial = strNewer Then
                        Demoversion = False
                        Dim strMaxVersion As String = String.Empty
                        ' The maintenance period ends INI_MaintenanceDuration years after the
                        ' maintenance date. Only after that date is the running version compared
                        ' against the last version released inside the period.
                        dtMaintenance = DateAdd(Microsoft.VisualBasic.DateInterval.Year, CDbl(.hk.INI_MaintenanceDuration), Date_MaintenanceDate)
                        If Today > dtMaintenance Then
                            Dim intProduct As Long = Convert.ToInt64(Application.ProductVersion.Replace(".", ""))
                            If intProduct = 6000 Then intProduct = 600000
                            If intProduct = 6001 Then intProduct = 600001
                            If intProduct = 6002 Then intProduct = 600002
                            If intProduct = 6003 Then intProduct = 600003
                            If intProduct = 6004 Then intProduct = 600004
                            If intProduct = 6005 Then intProduct = 600005
                            If intProduct = 6006 Then intProduct = 600006
                            If intProduct = 6007 Then intProduct = 600007
                            If intProduct = 6008 Then intProduct = 600008
                            If intProduct = 6009 Then intProduct = 600009

                            ' Versionen holds rows of version and release date in dd.MM.yyyy. The
                            ' loop stops at the first release after maintenance ended, so it
                            ' relies on the rows being in date order.
                            For i = 0 To Versionen.GetLength(0) - 1
                                Dim dtVersion As Date = DateSerial(CInt(Versionen(i, 1).Substring(6, 4)), CInt(Versionen(i, 1).Substring(3, 2)), CInt(Versionen(i, 1).Substring(0, 2)))
                                If dtVersion > dtMaintenance Then
                                    Exit For
                                Else
                                    strMaxVersion = Versionen(i, 0)
                                End If
                            Next
                            ' If even the first release falls after maintenance ended,
                            ' strMaxVersion is still empty and Convert.ToInt64 throws. The catch
                            ' then switches to demo mode.
                            Dim intCurrentVersion As Long = Convert.ToInt64(strMaxVersion.Replace(".", ""))
                            If intCurrentVersion = 6000 Then intCurrentVersion = 600000
                            If intCurrentVersion = 6001 Then intCurrentVersion = 600001
                            If intCurrentVersion = 6002 Then intCurrentVersion = 600002
                            If intCurrentVersion = 6003 Then intCurrentVersion = 600003
                            If intCurrentVersion = 6004 Then intCurrentVersion = 600004
                            If intCurrentVersion = 6005 Then intCurrentVersion = 600005
                            If intCurrentVersion = 6006 Then intCurrentVersion = 600006
                            If intCurrentVersion = 6007 Then intCurrentVersion = 600007
                            If intCurrentVersion = 6008 Then intCurrentVersion = 600008
                            If intCurrentVersion = 6009 Then intCurrentVersion = 600009
                            ' A running version newer than the last one covered by maintenance
                            ' shows the expiry notice and switches to demo mode, but the program
                            ' still starts.
                            If intProduct > intCurrentVersion Then
                                Log.Debug("MBox Main 6")
                                MessageBox.Show(clr(gSettings.UserLanguage).ReturnLngString(clsLanguageStringContainer.LngString.LicenceExpired0) & Environment.NewLine & Environment.NewLine & clr(gSettings.UserLanguage).ReturnLngString(clsLanguageStringContainer.LngString.LicenceVaildto) & " " & strMaxVersion & "." & Environment.NewLine & clr(gSettings.UserLanguage).ReturnLngString(clsLanguageStringContainer.LngString.thisIsVersion) & " " & Application.ProductVersion & "." & Environment.NewLine & Environment.NewLine & clr(gSettings.UserLanguage).ReturnLngString(clsLanguageStringContainer.LngString.backToVersion) & Environment.NewLine & clr(gSettings.UserLanguage).ReturnLngString(clsLanguageStringContainer.LngString.contact), clr(gSettings.UserLanguage).ReturnLngString(clsLanguageStringContainer.LngString.Info), MessageBoxButtons.OK, MessageBoxIcon.Information)
                                Demoversion = True
                            End If
                        End If
                    Else
                        ' A serial matching neither key puts the shared settings into trial mode
                        ' with quantity 10 and a placeholder serial.
                        Demoversion = True
                        .hk.INI_Username = "Trial User"
                        .hk.INI_Quantity = 10
                        .hk.INI_Serial = "@@@@@-@@@@@-@@@@@-@@@@@"
                    End If

                Catch ex As Exception
                    Log.Debug("Main 1 ERROR EX (set to demoversion): " & ex.Message)
                    Demoversion = True
                End Try
                If Demoversion = False Then
                    ' A licensed user name may carry "(vt" followed by a dd.MM.yyyy date and ")".
                    ' Mid takes the text between them, which is parsed like the maintenance date.
                    ' A missing ")" makes Mid's length negative, and it throws into Main's outer
                    ' handler.
                    i = InStr(.hk.INI_Username, "(vt")
                    If i > 0 Then
                        j = InStr(i, .hk.INI_Username, ")")
                        Dim sB As String = Mid(.hk.INI_Username, i + 3, (j - (i + 3)))
                        Dim dVt As Date = DateSerial(CInt(sB.Substring(6, 4)), CInt(sB.Substring(3, 2)), CInt(sB.Substring(0, 2)))
                        If Today > dVt Then
                            ' Once that date has passed, an existing Reset.txt is deleted and the
                            ' user name becomes DEMO so startup continues; without Reset.txt the
                            ' program ends after a message.
                            If File.Exists(PathForOpen & "Reset.txt") Then
                                File.Delete(PathForOpen & "Reset.txt")
                                gSettings.hk.INI_Username = "DEMO" ' WG. NICHTS MEHR VORHANDEN > RESET.TXT ===> DELETE AND SAVE RESET
                            Else
                                Log.Debug("MBox Main 7")
                                MessageBox.Show(clr(gSettings.UserLanguage).ReturnLngString(clsLanguageStringContainer.LngString.LicenceX1) & Environment.NewLine & clr(gSettings.UserLanguage).ReturnLngString(clsLanguageStringContainer.LngString.LicenceX2), clr(gSettings.UserLanguage).ReturnLngString(clsLanguageStringContainer.LngString.Info), MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                                Exit Sub
                            End If
                        End If
                    End If
                End If
            End With
            'END SERIAL
SerialChecked:
            ' The Windows account is the default logged-in user. /user: in the argument pass that
            ' follows can replace it.
            strLoggedInUser = Environment.UserName.ToString

            Try
                ' The marker is written only after licensing succeeds, so from the next start on,
                ' empty service lists are treated as errors rather than as a fresh installation.
                If Not File.Exists(strFileName) Then File.WriteAllText(strFileName, "Nicht löschen.")
            Catch ex As Exception
                Log.Error(ex, "Can't create galveno-oof.dat")
            End Try

            ' This overwrites any ReadOnStartup value set in the first argument pass. Only /nros
            ' in the full pass below can still turn it off.
            ReadOnStartup = Not gSettings.hk.NoReadOnStartup
            'Commandline PARAMETER
            words = Environment.GetCommandLineArgs()
            ' This second, full pass sees every argument again, including the run-mode switches. A
            ' False result, from /syncad, /syncfull, a bad /setstate, /sdate or /edate value, or a
            ' cancelled /userselect, ends the program.
            If Not CheckCommandlineParameter(words) Then Exit Sub
            ' Assigned after the argument pass, so the INI value replaces a /lido given on the
            ' command line. Only a /lido in the stored parameter string applied below still takes
            ' effect.
            OtherLoginDomain = mySettingsOof.INI_otherLoginDomain
            ' Names the current day's state list, in ddMMyyyy.cus form, that /reccs reads from and
            ' writes back to the service.
            SaveOOFStateName = Format(Now(), "ddMMyyyy") & ".cus"

            ' Later assignments win: hidden and user-dialog runs skip the login, LogInRequired
            ' forces it back, and a manual run or /ccs skips it again. The AD checks below can
            ' also clear it.
            Dim blnCheckLogin As Boolean = True
            If myAppRunHidden Then blnCheckLogin = False
            If ShowOnlyUserdialog Then blnCheckLogin = False

            If LogInRequired Then blnCheckLogin = True
            If myAppRunManual Then blnCheckLogin = False

            If CheckCurrentState Then blnCheckLogin = False

            Try
                If Not gSettings Is Nothing Then
                    Log.Debug("Checksettings")
                    ' Settings.CheckSettings runs before the AD decision. An exception here, as
                    ' anywhere in this block, falls back to EWS-only user-dialog mode without a
                    ' login.
                    Settings.CheckSettings()
                    Log.Debug("Checksettings done")
                    ' Cloud-hosted installs never connect to Active Directory but keep their other
                    ' modes. Without AD, or without an AD configuration entry, the program
                    ' switches to EWS-only user-dialog mode and skips the login.
                    If mySettingsOof.INI_CloudAIC Then
                        ADConnected = False
                    Else
                        If NoActiveDirectory Then
                            ADConnected = False
                            WorkModeEWSOnly = True
                            ShowOnlyUserdialog = True
                            blnCheckLogin = False
                        Else
                            If myADcontroller.ConfigurationAdEntry Is Nothing Then
                                ADConnected = False
                                WorkModeEWSOnly = True
                                ShowOnlyUserdialog = True
                                blnCheckLogin = False
                            Else
                                mySplash.Label1.Text = "Connect to Active Directory..."
                                Application.DoEvents()
                                ADConnected = True
                            End If
                        End If
                    End If
                Else
                    Exit Sub
                End If
            Catch ex As Exception
                ADConnected = False
                WorkModeEWSOnly = True
                ShowOnlyUserdialog = True
                blnCheckLogin = False
            End Try
            ' Both splash forms are hidden before any login, batch or dialog step. The interactive
            ' path shows Splasher again while MainForm initialises.
            mySplash.Close()
            Splasher.Hide()

            If blnCheckLogin Then
                Log.Debug("Show Logindialog")
                Dim blnStartUseDialog As Boolean
                Try
                    ' CBool("") throws when the registry value is missing, so the absence of
                    ' StartInUserdialog means the normal login dialog.
                    blnStartUseDialog = CBool(GetSetting(My.Application.Info.AssemblyName, "Optionen", "StartInUserdialog", ""))
                Catch ex As Exception
                    blnStartUseDialog = False
                End Try
                If blnStartUseDialog Then
                    JustShowUserdialog()
                Else
                    Dim frmLogin As New frmLogin
                    frmLogin.Init()
                    frmLogin.ShowDialog()
                    frmLogin.Close()
                End If
                Log.Debug("Show Logindialog done")
            Else
                ' Skipping the login counts as authenticated, but never as administrator.
                blnAuthenticated = True
                bUsrAdmin = False
            End If

            If Not ShowOnlyUserdialog Then
                ' The admin interface requires a completed login; the user dialog does not.
                If Not blnAuthenticated Then Exit Sub
            End If

            GlobalShowOnlyUserdialog = ShowOnlyUserdialog

            If Not ShowOnlyUserdialog Then
                If Not AdminLogin Then
                    ' Non-admin users outside the user dialog must pass CheckNormalUser. Otherwise
                    ' a localized message naming the configured contact is shown and the program
                    ' ends.
                    If Not bUsrAdmin AndAlso Not CheckNormalUser(strLoggedInUser) Then
                        Dim strUserAccessMessage As String = clr(gSettings.UserLanguage).ReturnLngString(clsLanguageStringContainer.LngString.UserHasNoAccess)
                        strUserAccessMessage &= Environment.NewLine & Environment.NewLine
                        strUserAccessMessage &= clr(gSettings.UserLanguage).ReturnLngString(clsLanguageStringContainer.LngString.UserHasNoAccess1) & " " & gSettings.hk.Name & Environment.NewLine
                        strUserAccessMessage &= clr(gSettings.UserLanguage).ReturnLngString(clsLanguageStringContainer.LngString.UserHasNoAccess2) & " " & gSettings.hk.EMail & Environment.NewLine
                        strUserAccessMessage &= clr(gSettings.UserLanguage).ReturnLngString(clsLanguageStringContainer.LngString.UserHasNoAccess3) & Environment.NewLine & Environment.NewLine
                        strUserAccessMessage &= clr(gSettings.UserLanguage).ReturnLngString(clsLanguageStringContainer.LngString.UserHasNoAccess4) & Environment.NewLine
                        Log.Debug("MBox Main 12")
                        MessageBox.Show(strUserAccessMessage, clr(gSettings.UserLanguage).ReturnLngString(clsLanguageStringContainer.LngString.Info), MessageBoxButtons.OK, MessageBoxIcon.Error)
                        Exit Sub ' Only for Members
                    End If
                End If
            End If
            '################################
            ' View available for User with DISO
            If strViewForUser <> "" Then CheckUserView(strViewForUser)
            Dim strClp As String = String.Empty
            ' The settings hold one stored parameter string for the user dialog and one for the
            ' admin interface. They are applied after the real command line, so their switches
            ' override it.
            If ShowOnlyUserdialog Then
                strClp = gSettings.hk.ClpUser.Trim
            Else
                strClp = gSettings.hk.ClpAdmin.Trim
                ' The admin string is lower-cased as a whole, which also lower-cases any values it
                ' carries, such as template names or paths, before /userdialog is removed.
                strClp = strClp.ToLower.Replace("/userdialog", "")
            End If
            ' Replace is case-sensitive, so only these two spellings of /auto are removed from a
            ' stored string. A stored string can therefore never turn an interactive start into an
            ' unattended run.
            strClp = strClp.Replace("/auto", "")
            strClp = strClp.Replace("/Auto", "")
            If Not String.IsNullOrEmpty(strClp) Then
                ' Splitting on semicolons also splits a /groups: or /skipgroups: list carried in
                ' the stored string. Only the first group stays attached to its switch; the rest
                ' become unknown tokens and are ignored.
                If Not CheckCommandlineParameter(strClp.Split(";"c)) Then Exit Sub
            End If

            GlobalForwardRequired = ForwardRequired

            ' Azure-style hidden runs hand all work to the batch processor. The loop pumps
            ' messages and polls once a second until it reports completion, then ends the program.
            If myAppRunHidden AndAlso (myAppAzureMode Or myAppAzureLike) Then
                Dim batch As New BatchUserProcessorNew()
                batch.Start()
                While batch.bgwProcessCompleted = False
                    Application.DoEvents()
                    Thread.Sleep(1000)
                End While
                Exit Sub
            End If

            If myAppRunManual Then
                ' A manual run initialises MainForm without showing it or starting a message loop,
                ' applies the manual data while the form is disabled, then closes it and ends.
                If _context Is Nothing Then _context = New ApplicationContext(New MainForm)
                CType(_context.MainForm, MainForm).Init()
                _context.MainForm.Enabled = False
                CType(_context.MainForm, MainForm).SetManualData()
                _context.MainForm.Enabled = True
                _context.MainForm.Close()
                Exit Sub
            End If

            If myAppRunHidden Then
                ''### AUTO RUN: SYNC AD to Contacts (once a day, in Automatic or manual via Commandline)
                If gSettings.hk.AutoSyncAd2Contact AndAlso Not IgnoreSyncADAutomatic Then
                    Log.Debug("SyncAD - Start in automatic")
                    If SyncAD2ContactFromSpecDate(DateSerial(CInt(gSettings.hk.AD2ContactLastSyncDate.Substring(6, 4)), CInt(gSettings.hk.AD2ContactLastSyncDate.Substring(3, 2)), CInt(gSettings.hk.AD2ContactLastSyncDate.Substring(0, 2)))) Then
                        'Update LASTDATE
                        Dim dt As Date = Today()
                        Dim strYear As String = dt.ToString("yyyy")
                        Dim strMonth As String = dt.ToString("MM")
                        Dim strDay As String = dt.ToString("dd")
                        gSettings.hk.AD2ContactLastSyncDate = strDay & "." & strMonth & "." & strYear
                        ' The updated settings are written to the backup service mailbox first and
                        ' then to the primary one, so both hold the new last-sync date.
                        gSettings.cWS.Service_Settings_Create("_ci-oof-service_backup@defaultdomain.com")
                        gSettings.cWS.Service_Settings_Create("_ci-oof-service@defaultdomain.com")
                    End If
                    Log.Debug("SyncAD - End in automatic")
                Else
                    Log.Debug("IgnoreSyncADAutomatic is active")
                End If

                ' The hidden run processes all users through the batch processor, pumping messages
                ' and logging once a second while it is busy.
                Dim UserProcessor As New BatchUserProcessorNew()
                UserProcessor.Start()
                While UserProcessor.IsBusy = True
                    Application.DoEvents()
                    Log.Debug("Loop...")
                    Thread.Sleep(1000)
                End While
                ' The AD tree is rebuilt after the batch work unless it is under an hour old or
                ' /noxmltree was given. A failure is only logged, so the report below is still
                ' sent.
                If myAppRunHidden AndAlso CreateNewXMLTree Then
                    Log.Debug("CreateNewXMLTree is active")
                    Try
                        If _context Is Nothing Then
                            _context = New ApplicationContext
                            _context.MainForm = New MainForm
                        End If
                        CType(_context.MainForm, MainForm).BindActiveDirectory(False, True)
                        Log.Debug("CreateNewXMLTree is done")
                    Catch ex As Exception
                        Log.Error(ex, "CreateNewXMLTree")
                    End Try
                End If
                If gSettings.hk.MailLogsOverMail Then
                    Dim sendMail As Boolean = True
                    ' With SendLogJustOnError set and no collected errors, no mail is sent.
                    ' Otherwise each error becomes one line, or "No Errors" is written if the list
                    ' is empty.
                    If gSettings.hk.SendLogJustOnError AndAlso gSettings.ErrorMessages.Count = 0 Then sendMail = False
                    If sendMail Then
                        Dim strReportMail As String = "Automatic Report" & Environment.NewLine
                        For i = 0 To gSettings.ErrorMessages.Count - 1
                            strReportMail &= gSettings.ErrorMessages(i) & Environment.NewLine
                        Next
                        If gSettings.ErrorMessages.Count = 0 Then strReportMail &= "No Errors" & Environment.NewLine
                        strReportMail &= CopyRight & "---" & Now.ToString
                        EndWithSendEMailReport(strReportMail, gSettings.hk)
                    End If
                End If
                Exit Sub
            End If

            'MANUAL RUN
            If myAppHiddenUserReset Then
                ' The user OOF reset always writes a debug log, whatever DebugMode says, and
                ' builds its AD controller from the service credentials before resetting
                ' UserDialog_User.
                LogFilePath = PathForOpen
                If mySettingsOof.INI_CloudAIC Then LogFilePath = LogFilePath.Replace("\Customers\", "\galveno-oof-log\")
                If Not String.IsNullOrEmpty(DBPath) Then LogFilePath = DBPath
                'Logging step #1: Capture where the log files should go and what they should be named
                Dim Log_File As String = Path.Combine(LogFilePath, Format(Now(), "ddMMyyyyHHmmss") & "_debug.log")
                'Logging step #2: Make sure that the folders we want exist, because NLog will not create these for us
                EnsureDirectroyExist(LogFilePath)
                'Logging step #3: Tell NLog where to place the log file(s)
                OofLogger.ConfigureOOFLog(Log_File, False)
                myADcontroller = New AdController(gSettings.hk.Domain, gSettings.hk.User, gSettings.hk.Password, gSettings.hk.ExchangeServer, "")
                ResetUserOOF(UserDialog_User)
                Exit Sub
            End If
            If Not NoSplash Then
                ' Single-user modes name the target user in the splash text, falling back to the
                ' logged-in user; the admin interface gets a mailbox-reading message instead.
                If ShowOnlyUserdialog OrElse CheckCurrentState Then
                    Log.Debug("TLine1")
                    Dim strUser As String = UserDialog_User
                    If strUser = String.Empty Then strUser = strLoggedInUser
                    '### ONLY TO SHOW value
                    ShowSplasher(clr(gSettings.UserLanguage).ReturnLngString(clsLanguageStringContainer.LngString.ReadUserData).ToString & " [" & strUser & "]", "")
                    Log.Debug("TLine2")
                Else
                    ShowSplasher(clr(gSettings.UserLanguage).ReturnLngString(clsLanguageStringContainer.LngString.ReadMailboxes).ToString, "")
                End If
                Application.DoEvents()
            End If
            If CheckCurrentState Then
                Try
                    Dim fi As New ForwardInfo
                    myADcontroller = New AdController(gSettings.hk.Domain, gSettings.hk.User, gSettings.hk.Password, gSettings.hk.ExchangeServer, "")
                    ' /ccs checks only the logged-in account, looked up by sAMAccountName, and
                    ' always ends the program afterwards. A user without a mail address is just
                    ' logged.
                    Dim operUser As OofUser = UserFromAnyWhere.Instance().GetUserBysAmAccountName(strLoggedInUser)
                    gSettings.mySelected_user = operUser
                    Dim ur As New UserResource(operUser)
                    If Not String.IsNullOrEmpty(operUser.Mail) Then
                        operUser.OofSettings = ur.GetOofSettings(True, gSettings.hk)
                        ' When OOF is already off, it is written as off again and forwarding is
                        ' reset if allowed. That is skipped when CheckforIgnore excludes the user
                        ' or no forwarding recipient is set.
                        If operUser.OofSettings.State = False Then
                            ' Check for Exceptions
                            Dim IgnoreScheduledMessaged As Boolean = CheckforIgnore(operUser, gSettings.hk.GroupInfoList)
                            fi = ur.GetForwardInfo
                            If Not fi Is Nothing AndAlso String.IsNullOrEmpty(fi.AltRecipient) Then IgnoreScheduledMessaged = True
                            If Not IgnoreScheduledMessaged Then
                                Log.Debug(String.Format("CCS - RESET Forwardinfo / State while no schedule State and userstate is disabled --- switch back..."))
                                operUser.OofSettings.State = False
                                ur.SetOofSettings(operUser.OofSettings, gSettings.hk)
                                If operUser.CanChangeForwarding(gSettings.hk.xtensionAttribut) Then
                                    ur.ResetForwardInfo()
                                End If
                            Else
                                Log.Debug(String.Format("CCS - Not set to In Office, While xData15 = -, i or s (ignored) or no forwarding..."))
                            End If
                        Else
                            ' While OOF is on, the user is asked whether they are back. OK turns
                            ' it off, and unless the extension attribute holds "x" in any case,
                            ' forwarding is either reset or set from the ForwardInfo.
                            Splasher.Close()
                            Dim frmCurrState As New frmCurrentState
                            If frmCurrState.ShowDialog = Windows.Forms.DialogResult.OK Then
                                operUser.OofSettings.State = False
                                ur.SetOofSettings(operUser.OofSettings, gSettings.hk)
                                If String.Compare(operUser.xData(gSettings.hk.xtensionAttribut), "x", True) <> 0 Then
                                    If fi.InfoOnly Then
                                        ur.ResetForwardInfo()
                                    Else
                                        ur.SetForwardInfo(fi, gSettings.hk)
                                    End If
                                End If
                            End If
                        End If
                    Else
                        Log.Debug(String.Format("User Mail is empty: " & operUser.Login))
                    End If
                    Exit Sub
                Catch ex As Exception
                    Log.Debug("MBox Main 14")
                    MessageBox.Show(ex.ToString)
                    Exit Sub
                End Try
            End If
            If Re_CheckCurrentState Then
                Try
                    Dim strReportMail As String = "Start RE-CCS - " & Now.ToString & Environment.NewLine
                    Splasher.Close()
                    ' /reccs re-checks every user on today's state list. Users whose OOF is
                    ' already off are switched off again, their forwarding is reset unless marked
                    ' "x", and they are tagged for removal.
                    Dim lstOofUsers As List(Of String) = gSettings.cWS.Service_CUS_Read(SaveOOFStateName)
                    For i = 0 To lstOofUsers.Count - 1
                        Dim fi As New ForwardInfo
                        myADcontroller = New AdController(gSettings.hk.Domain, gSettings.hk.User, gSettings.hk.Password, gSettings.hk.ExchangeServer, "")
                        Dim operUser As OofUser = UserFromAnyWhere.Instance().GetUserBysAmAccountName(lstOofUsers(i))
                        gSettings.mySelected_user = operUser
                        Dim ur As New UserResource(operUser)
                        operUser.OofSettings = ur.GetOofSettings(True, gSettings.hk)
                        If operUser.OofSettings.State = False Then
                            Log.Debug("Re_CheckCurrentState change required for: " & lstOofUsers(i).ToString)
                            strReportMail &= "Re-CCS change required for: " & lstOofUsers(i).ToString & Environment.NewLine
                            operUser.OofSettings.State = False
                            ur.SetOofSettings(operUser.OofSettings, gSettings.hk)
                            If String.Compare(operUser.xData(gSettings.hk.xtensionAttribut), "x", True) <> 0 Then
                                ur.ResetForwardInfo()
                            End If
                            'Mark to Kill
                            lstOofUsers(i) = "oofdeleteme!-" & lstOofUsers(i)
                        Else
                            Log.Debug("Re_CheckCurrentState No change required: " & lstOofUsers(i))
                            strReportMail &= "Re-CCS NO change required for: " & lstOofUsers(i).ToString & Environment.NewLine
                        End If
                    Next
                    ' Users tagged with the delete prefix are left out before the list is saved
                    ' under the same name. With [a, b] and only a already off, [b] is saved and
                    ' reported by mail.
                    Dim newlstUsers As New List(Of String)
                    For Each UserID As String In lstOofUsers
                        If Not UserID.ToString.StartsWith("oofdeleteme!-") Then newlstUsers.Add(UserID)
                    Next
                    gSettings.cWS.Service_CUS_Create(SaveOOFStateName, newlstUsers)
                    strReportMail &= "Re-CCS Complete" & Now.ToString & Environment.NewLine
                    EndWithSendEMailReport(strReportMail, gSettings.hk)
                    Exit Sub
                Catch ex As Exception
                    Log.Debug("RE_Checkcurrentstate: " & ex.ToString)
                    Exit Sub
                End Try
            End If

            ' The interactive run starts with an empty context. Application_Idle creates MainForm
            ' after the message loop starts, and assigning it to the context ends the loop when
            ' that form closes.
            _context = New ApplicationContext()
            If Not clr.ContainsKey(mySettingsOof.INI_StartUpLanguage) Then clr.Add(mySettingsOof.INI_StartUpLanguage, New clsLanguageStringContainer(DBPath, mySettingsOof.INI_StartUpLanguage))
            ' German installs fall back to "de" when no StartLanguage is stored in the registry,
            ' and all others to "en". Each language is added to clr only if it is missing.
            If mySettingsOof.INI_StartUpLanguage.StartsWith("de", StringComparison.InvariantCultureIgnoreCase) Then 'DE
                gSettings.UserLanguage = GetSetting(My.Application.Info.AssemblyName, "Optionen", "StartLanguage", "de")
                If Not clr.ContainsKey(gSettings.UserLanguage) Then clr.Add(gSettings.UserLanguage, New clsLanguageStringContainer(DBPath, gSettings.UserLanguage))
            Else
                gSettings.UserLanguage = GetSetting(My.Application.Info.AssemblyName, "Optionen", "StartLanguage", "en")
                If Not clr.ContainsKey(gSettings.UserLanguage) Then clr.Add(gSettings.UserLanguage, New clsLanguageStringContainer(DBPath, gSettings.UserLanguage))
            End If
            AddHandler Application.Idle, AddressOf Application_Idle
            Application.DoEvents()
            Try
                ' Runs the message loop until the context exits. An exception escaping it is
                ' logged and shown with the localized error caption.
                Application.Run(_context)
            Catch ex As Exception
                Log.Error("WE2", ex.Message.ToString)
                Log.Debug("MBox Main 17")
                MessageBox.Show(ex.ToString, clr(gSettings.UserLanguage).ReturnLngString(clsLanguageStringContainer.LngString.ErrorInfo), MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
        Catch ex As Exception
            ' The message box is itself guarded, because the localized caption lookup can fail as
            ' well, for example if gSettings or the language container is missing.
            Log.Error("MBox Main 18: " & ex.Message.ToString)
            Try
                MessageBox.Show(ex.ToString, clr(gSettings.UserLanguage).ReturnLngString(clsLanguageStringContainer.LngString.ErrorInfo), MessageBoxButtons.OK, MessageBoxIcon.Error)
            Catch
            End Try
        End Try
    End Sub
    'Since Verison 6.0.0.36
    Public Shared Function EnsureDirectroyExist(ByVal sDir As String) As Boolean
        ' Returns True at once for an existing folder. Otherwise it makes up to six attempts, each
        ' creating the folder and checking it again.
        If Directory.Exists(sDir) Then Return True
        ' <-- Create timeout...save us from infinite loops
        For I As Integer = 0 To 5
            Try
                ' <-- User could have better permissions than process
                Directory.CreateDirectory(sDir)
                ' A creation that reported success is re-checked, with a half-second pause before
                ' the next attempt if the folder is not there yet. An exception skips the pause,
                ' so failing attempts retry immediately.
                If Directory.Exists(sDir) Then Return True
                Thread.Sleep(500)
            Catch ex As Exception
                ' <-- Permissions, bad path, drive not present, etc.
            End Try
        Next I
        'Not created!
        Return False
    End Function

    ''' <summary>
    ''' Used only by /import. It builds a connection string from the INI, or falls back to an Access
    ''' database file in DBPath, connects and finishes the import; every failure is only logged.
    ''' </summary>
    Private Shared Sub DoImport()
        Log.Debug("Starting Import")
        Try
            ' An empty SQL connection in the INI selects the Access database. If that file is
            ' missing, nothing is imported.
            If mySettingsOof.INI_SQLConnection = String.Empty Then
                If DBPath = "" Then DBPath = PathForOpen
                If Not DBPath.EndsWith("\") Then DBPath &= "\"
                If File.Exists(DBPath & "CI-OoF-Import.mdb") Then
                    conStr = "Data Source=" & DBPath & "CI-OoF-Import.mdb;User ID=Admin; OLE DB Services = -4;Provider=Microsoft.Jet.OLEDB.4.0;"
                Else
                    Log.Debug("ERROR. Database not Found. Exit")
                    Exit Sub
                End If
            Else
                conStr = mySettingsOof.INI_SQLConnection
            End If
            ' The same connection string opens the import database and sets the shared connection
            ' provider before FinishImport runs.
            OofDb.ConnectDb(conStr)
            connProvider = New AccessDBConnectionProvider(conStr)
            OofDb.FinishImport()
            Log.Debug("Import done")
        Catch ex As Exception
            Log.Debug("ERROR: " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Resets the OOF state of the given account through its UserResource; /useroofreset calls it
    ''' for UserDialog_User.
    ''' </summary>
    Private Shared Sub ResetUserOOF(samAccountname As String)
        Dim ur As New UserResource(samAccountname)
        ur.ResetOOF()
    End Sub

    ''' <summary>
    ''' Runs on every idle cycle until MainForm exists. The handler is removed before the form is
    ''' built, because Init may pump messages, and a second Idle event would otherwise create
    ''' another form.
    ''' </summary>
    Private Shared Sub Application_Idle(sender As Object, e As EventArgs)
        If _context.MainForm Is Nothing Then
            RemoveHandler Application.Idle, AddressOf Application_Idle
            ' The exception handler is attached only once the GUI starts. From then on, unhandled
            ' UI-thread exceptions are just logged instead of reaching Windows Forms' default
            ' dialog.
            AddHandler Application.ThreadException, AddressOf Application_ThreadException
            Log.Trace("Xline1")
            _context.MainForm = New MainForm
            Log.Trace("Xline2")
            Splasher.Show()
            Log.Trace("Xline3")
            ' Init runs while Splasher is visible; the form is shown and focused only after Init
            ' returns.
            CType(_context.MainForm, MainForm).Init()
            Log.Trace("Xline4")
            Splasher.Hide()
            _context.MainForm.Show()
            _context.MainForm.Focus()
        End If
    End Sub

    ''' <summary>
    ''' Logs only the message. The UI thread keeps running after the exception.
    ''' </summary>
    Private Shared Sub Application_ThreadException(sender As Object, e As Threading.ThreadExceptionEventArgs)
        Log.Error("Application_ThreadException WE3: " & e.Exception.Message)
    End Sub

    ''' <summary>
    ''' Applies one switch per token to the shared flags, from either the real argument array or a
    ''' semicolon-split stored string. It returns False when the caller must end the program.
    ''' </summary>
    Private Shared Function CheckCommandlineParameter(s() As String) As Boolean
        Dim ZP As String
        Dim i, j As Integer
        For i = 0 To s.Length - 1
            ZP = s(i).Trim
            ' Empty tokens come from stray semicolons in stored strings. The first token is
            ' skipped only if it ends in .exe, because a stored string has no program path at
            ' index 0.
            If String.IsNullOrEmpty(ZP) Then Continue For
            If i = 0 And ZP.ToLower.EndsWith(".exe") Then Continue For
            ' Exact switches are compared after lower-casing, so "/AUTO" and "/auto" act alike.
            ' Earlier branches win, which makes the repeated /senttome and /senttoorccme branches
            ' further down unreachable.
            If ZP.ToLower = "/auto" Then
                myAppRunHidden = True
                myAppRunManual = False
                CreateNewXMLTree = True
            ElseIf ZP.ToLower = "/noxmltree" Then
                CreateNewXMLTree = False
            ElseIf ZP.ToLower = "/reorg" Then
                myAppRunReorganisation = True
            ElseIf ZP.ToLower = "/senttoorccme" Then
                SentToOrCcMe = True
            ElseIf ZP.ToLower = "/senttome" Then
                SentToMe = True
            ElseIf ZP.ToLower = "/ignoreprivate" Then
                IgnorePrivate = True
            ElseIf ZP.ToLower = "/deleteforwarduser" Then
                DeleteForwardUser = True
                PreselectMessageToRecipientTooAndDisable = False
                UnCheckMessageToRecipientTooAndDisable = True
            ElseIf ZP.ToLower = "/redirect" Then
                RedirectInsteadOfForward = True
            ElseIf ZP.ToLower = "/tls12" Then
                UseTLS12 = True
            ElseIf ZP.ToLower = "/ignoremeetingrequest" Then
                IgnoreMeetingRequest = True
            ElseIf ZP.ToLower = "/sendtoorccme" Then
                SentToOrCcMe = True
            ElseIf ZP.ToLower = "/sendtome" Then
                SentToMe = True
            ElseIf ZP.ToLower = "/senttoorccme" Then
                SentToOrCcMe = True
            ElseIf ZP.ToLower = "/senttome" Then
                SentToMe = True
            ElseIf ZP.ToLower = "/manually" Then
                myAppRunManual = True
                myAppRunHidden = False
                If UserDialog_User = "" Then
                    UserDialog_User = System.Environment.UserName.ToString
                Else
                    LogInRequired = True
                End If
                ShowOnlyUserdialog = True
            ElseIf ZP.ToLower = "/oof" Then
                SetOOFState = True
            ElseIf ZP.ToLower = "/iau" Then
                IgnoreAbsenceUsers = True
            ElseIf ZP.ToLower = "/oofreset" Then
                ResetOOFState = True
            ElseIf ZP.ToLower = "/oofstate" Then
                SaveOOFState = True
            ElseIf ZP.ToLower = "/oofinit" Then
                InitOOFState = True
            ElseIf ZP.ToLower = "/setalloff" Then
                OofStateAllOff = True
            ElseIf ZP.ToLower = "/setallon" Then
                OofStateAllOn = True
            ElseIf ZP.ToLower = "/userselect" Then
                ' Shows the login dialog and cancels startup unless it returns OK. The target user
                ' then becomes whatever strLoggedInUser holds after the dialog.
                Dim frmLoginX As New frmLogin
                frmLoginX.Init()
                frmLoginX.ShowDialog()
                If frmLoginX.DialogResult <> DialogResult.OK Then Return False
                frmLoginX.Close()
                frmLoginX = Nothing
                UserDialog_User = strLoggedInUser
            ElseIf ZP.ToLower = "/userdialog" Then
                ' A login is required only when the dialog target differs from the logged-in
                ' account. For example, /user:alice followed by /userdialog sets both to alice, so
                ' no login is needed.
                If UserDialog_User = "" Then
                    UserDialog_User = System.Environment.UserName.ToString
                    If strLoggedInUser = UserDialog_User Then
                        LogInRequired = False
                    Else
                        LogInRequired = True
                    End If
                Else
                    If strLoggedInUser = UserDialog_User Then
                        LogInRequired = False
                    Else
                        LogInRequired = True
                    End If
                End If
                ShowOnlyUserdialog = True
            ElseIf ZP.ToLower = "/useroofreset" Then
                ' Without a preset target, the Windows account is reset without a login. Main then
                ' performs the reset after the licence and login steps and ends.
                If UserDialog_User = "" Then
                    UserDialog_User = System.Environment.UserName.ToString
                    LogInRequired = False
                End If
                myAppHiddenUserReset = True
                ShowOnlyUserdialog = True
            ElseIf InStr(ZP.ToLower, "/template:", CompareMethod.Binary) > 0 Then
                j = InStr(ZP.ToLower, "/template:", CompareMethod.Binary)
                SelectedTemplate_in_Mainform = Mid(ZP, j + 10)
            ElseIf InStr(ZP.ToLower, "/server:", CompareMethod.Binary) > 0 Then
                j = InStr(ZP.ToLower, "/server:", CompareMethod.Binary)
                OtherServer = Mid(ZP, j + 8)
                Log.Debug("OtherServer= " & OtherServer)
            ElseIf InStr(ZP.ToLower, "/delay:", CompareMethod.Binary) > 0 Then
                j = InStr(ZP.ToLower, "/delay:", CompareMethod.Binary)
                ' CInt throws on a non-numeric delay. That error is not caught here and ends in
                ' Main's outer handler.
                DelayTime = CInt(Mid(ZP, j + 7))
            ElseIf InStr(ZP.ToLower, "/user:", CompareMethod.Binary) > 0 Then
                j = InStr(ZP.ToLower, "/user:", CompareMethod.Binary)
                ' Sets both the logged-in and the dialog user, so a later /userdialog treats the
                ' two as the same person.
                strLoggedInUser = Mid(ZP, j + 6)
                UserDialog_User = Mid(ZP, j + 6)
            ElseIf InStr(ZP.ToLower, "/ldap:", CompareMethod.Binary) > 0 Then
                j = InStr(ZP.ToLower, "/ldap:", CompareMethod.Binary)
                UseOtherLdap = Mid(ZP, j + 6)
                ' An LDAP path starting with "ou" gets its own tree file, named after the path, in
                ' DBPath.
                If UseOtherLdap.ToLower.StartsWith("ou") Then
                    XMLTreeFile = DBPath & UseOtherLdap & "_ciooftree.xml"
                End If
            ElseIf InStr(ZP.ToLower, "/lgal:", CompareMethod.Binary) > 0 Then
                j = InStr(ZP.ToLower, "/lgal:", CompareMethod.Binary)
                UseOtherLdapforGAL = Mid(ZP, j + 6)
            ElseIf InStr(ZP.ToLower, "/edap:", CompareMethod.Binary) > 0 Then
                j = InStr(ZP.ToLower, "/edap:", CompareMethod.Binary)
                UseOnlyThisExchange = Mid(ZP, j + 6)
            ElseIf InStr(ZP.ToLower, "/redu:", CompareMethod.Binary) > 0 Then
                j = InStr(ZP.ToLower, "/redu:", CompareMethod.Binary)
                OtherRedemptionUser = Mid(ZP, j + 6)
            ElseIf InStr(ZP.ToLower, "/esrv:", CompareMethod.Binary) > 0 Then
                j = InStr(ZP.ToLower, "/esrv:", CompareMethod.Binary)
                OnlyAddThisExchange = Mid(ZP, j + 6)
            ElseIf InStr(ZP.ToLower, "/lido:", CompareMethod.Binary) > 0 Then
                j = InStr(ZP.ToLower, "/lido:", CompareMethod.Binary)
                OtherLoginDomain = Mid(ZP, j + 6)
            ElseIf InStr(ZP.ToLower, "/defg:", CompareMethod.Binary) > 0 Then
                j = InStr(ZP.ToLower, "/defg:", CompareMethod.Binary)
                MyDefinedGroups = Mid(ZP, j + 6)
            ElseIf InStr(ZP.ToLower, "/view:", CompareMethod.Binary) > 0 Then
                j = InStr(ZP.ToLower, "/view:", CompareMethod.Binary)
                strViewForUser = Mid(ZP, j + 6)
            ElseIf InStr(ZP.ToLower, "/admin:", CompareMethod.Binary) > 0 Then
                j = InStr(ZP.ToLower, "/admin:", CompareMethod.Binary)
                ' The admin password is compared exactly, with case preserved. A match grants
                ' admin login without the login dialog; a mismatch is silently ignored.
                If Mid(ZP, j + 7) = gSettings.hk.AdminPass Then
                    AdminLogin = True
                    LogInRequired = False
                End If
            ElseIf InStr(ZP.ToLower, "/setstate:", CompareMethod.Binary) > 0 Then
                j = InStr(ZP.ToLower, "/setstate:", CompareMethod.Binary)
                Try
                    ' Convert.ToBoolean accepts only "true" or "false" in any case. Anything else
                    ' logs the error and ends the program.
                    SetManualOoFState = Convert.ToBoolean(Mid(ZP, j + 10))
                Catch ex As Exception
                    Log.Error("- setstate MBox Main 8 " & ex.ToString)
                    Return False
                End Try
            ElseIf InStr(ZP.ToLower, "/sdate:", CompareMethod.Binary) > 0 Then
                j = InStr(ZP.ToLower, "/sdate:", CompareMethod.Binary)
                Dim strDatum As String = Mid(ZP, j + 7)
                Try
                    ' Dates use dd.MM.yyyy: year from Substring(6, 4), month from (3, 2), day from
                    ' (0, 2). A malformed date shows the exception and ends the program.
                    SetManualStartDate = DateSerial(CInt(strDatum.Substring(6, 4)), CInt(strDatum.Substring(3, 2)), CInt(strDatum.Substring(0, 2)))
                Catch ex As Exception
                    Log.Debug("MBox Main 9")
                    MessageBox.Show(ex.ToString)
                    Return False
                End Try
            ElseIf InStr(ZP.ToLower, "/edate:", CompareMethod.Binary) > 0 Then
                j = InStr(ZP.ToLower, "/edate:", CompareMethod.Binary)
                Dim strDatum As String = Mid(ZP, j + 7)
                Try
                    SetManualEndDate = DateSerial(CInt(strDatum.Substring(6, 4)), CInt(strDatum.Substring(3, 2)), CInt(strDatum.Substring(0, 2)))
                Catch ex As Exception
                    Log.Debug("MBox Main 10")
                    MessageBox.Show(ex.ToString)
                    Return False
                End Try
            ElseIf InStr(ZP.ToLower, "/mca:", CompareMethod.Binary) > 0 Then
                ' Set Subject as Parameter
                ' used in MANUAL > User SELF-CONTROL PANEL Run
                ' Blanks auto replaced by ##astkey### > see app.conf at userdialog
                j = InStr(ZP.ToLower, "/mca:", CompareMethod.Binary)
                ' The subject text is kept exactly as given after the key.
                myAppManualCreateAppointmentSubject = Mid(ZP, j + 5)
            ElseIf ZP.ToLower = "/debug" Then
                DebugMode = True
            ElseIf InStr(ZP.ToLower, "/groups:", CompareMethod.Binary) > 0 Then
                j = InStr(ZP.ToLower, "/groups:", CompareMethod.Binary)
                Dim GroupStrings As String = Mid(ZP, j + 8)
                ' Each semicolon-separated name, empty ones included, is appended to the shared
                ' list, so repeated /groups: switches accumulate.
                Dim arrStr() As String = GroupStrings.Split(";"c)
                For k As Integer = 0 To arrStr.Length - 1
                    GroupsByParameter.Add(arrStr(k))
                Next
            ElseIf InStr(ZP.ToLower, "/skipgroups:", CompareMethod.Binary) > 0 Then
                j = InStr(ZP.ToLower, "/skipgroups:", CompareMethod.Binary)
                Dim SkipGroupStrings As String = Mid(ZP, j + 12)
                Dim arrSkipStr() As String = SkipGroupStrings.Split(";"c)
                For k As Integer = 0 To arrSkipStr.Length - 1
                    SkipGroupsByParameter.Add(arrSkipStr(k))
                Next
            ElseIf ZP.ToLower = "/osl" Then
                UseOtherSelectionList = True
            ElseIf ZP.ToLower = "/nodatecheck" Then
                blnNoCheckDateConflicts = True
            ElseIf InStr(ZP.ToLower, "/oofforwardornotol:", CompareMethod.Binary) > 0 Then
                j = InStr(ZP.ToLower, "/oofforwardornotol:", CompareMethod.Binary)
                str_isMailForwardStandardOL = Mid(ZP, j + 19)
            ElseIf InStr(ZP.ToLower, "/log:", CompareMethod.Binary) > 0 Then
                j = InStr(ZP.ToLower, "/log:", CompareMethod.Binary)
                LogFilePath = Mid(ZP, j + 5)
            ElseIf InStr(ZP.ToLower, "/pfs:", CompareMethod.Binary) > 0 Then
                j = InStr(ZP.ToLower, "/pfs:", CompareMethod.Binary)
                PublicFolderServer = Mid(ZP, j + 5)
            ElseIf ZP.ToLower = "/dmf" Then
                DisableMessageField = True
            ElseIf ZP.ToLower = "/usm" Then
                usesamemessage = True
            ElseIf ZP.ToLower = "/cso" Then
                CheckScheduledMessage = True
            ElseIf ZP.ToLower = "/adt" Then
                AllowDateTemplateParam = True
            ElseIf ZP.ToLower = "/nrd" Then
                NoReadDelegate = True
            ElseIf ZP.ToLower = "/hud" Then
                HideUserDialogLogin = True
                'OOF STATE AS PARAMETER (BEGIN)
            ElseIf ZP.ToLower = "/uso" Then
                UnCheckScheduledMessage = True
            ElseIf ZP.ToLower = "/cio" Then
                CheckInfoOnlyAndDisable = True
            ElseIf ZP.ToLower = "/cip" Then
                CheckInfoPreSelect = True
                'OOF STATE AS PARAMETER (END)
            ElseIf ZP.ToLower = "/uio" Then
                UnCheckInfoOnlyAndDisable = True
            ElseIf ZP.ToLower = "/cmr" Then
                CheckMessageToRecipientTooAndDisable = True
            ElseIf ZP.ToLower = "/umr" Then
                UnCheckMessageToRecipientTooAndDisable = True
            ElseIf ZP.ToLower = "/pmr" Then
                PreselectMessageToRecipientTooAndDisable = True
            ElseIf ZP.ToLower = "/dfp" Then
                DisableForwardPanel = True
            ElseIf ZP.ToLower = "/dfs" Then
                DisableFullDayAppointmentCheckfield = True
            ElseIf ZP.ToLower = "/dtl" Then
                DisableTimeLineButton = True
            ElseIf ZP.ToLower = "/htb" Then
                HideTemplateButton = True
            ElseIf ZP.ToLower = "/hrb" Then
                HideReplaceButton = True
            ElseIf ZP.ToLower = "/hob" Then
                HideOptionButtons = True
            ElseIf ZP.ToLower = "/dob" Then
                DisableOptionButtons = True
            ElseIf ZP.ToLower = "/hdp" Then
                HideDatePickers = True
            ElseIf ZP.ToLower = "/hnl" Then
                HideNoteLine = True
            ElseIf ZP.ToLower = "/nmc" Then
                NoMessageChange = True
            ElseIf ZP.ToLower = "/ccs" Then
                ' /ccs and /reccs imply a user-dialog run without a login; Main handles them
                ' before the GUI would start.
                CheckCurrentState = True
                ShowOnlyUserdialog = True
                LogInRequired = False
            ElseIf ZP.ToLower = "/reccs" Then
                Re_CheckCurrentState = True
                ShowOnlyUserdialog = True
                LogInRequired = False
            ElseIf ZP.ToLower = "/setback" Then
                SetBack = True '20211029
            ElseIf ZP.ToLower = "/nosplash" Then
                NoSplash = True
            ElseIf ZP.ToLower = "/notempdate" Then
                TempDatesAllowed = False
            ElseIf ZP.ToLower = "/ncp" Then
                NoControlPanel = True
            ElseIf ZP.ToLower = "/scp" Then
                NoControlPanel = False
            ElseIf ZP.ToLower = "/cpi" Then
                ControlPanelInfoOnly = True
            ElseIf ZP.ToLower = "/fwdv1" Then
                ForwardView1 = True
            ElseIf ZP.ToLower = "/sgi" Then
                ShowGraphicalInfo = True
            ElseIf ZP.ToLower = "/rgm" Then
                RibbonGroupMinimized = True
            ElseIf ZP.ToLower = "/sgi" Then
                ShowGraphicalInfo = True
            ElseIf ZP.ToLower = "/onlyunread" Then
                ShowOnlyUnreadMessages = True
            ElseIf ZP.ToLower = "/fwr" Then
                ForwardRequired = True
            ElseIf ZP.ToLower = "/nros" Then
                ReadOnStartup = False
            ElseIf ZP.ToLower = "/sar" Then
                SetSendAutomaticReply = True
            ElseIf ZP.ToLower = "/nosar" Then
                SetNoSendAutomaticReply = True
            ElseIf ZP.ToLower = "/sjr" Then
                SetSendJustToRecipient = True
            ElseIf ZP.ToLower = "/sta" Then
                SetSendtoall = True
            ElseIf ZP.ToLower = "/dtz" Then
                DisableTimezone = True
            ElseIf ZP.ToLower = "/htz" Then
                HideTimezone = True
            ElseIf ZP.ToLower = "/iev" Then
                IgnoreExchangeVisibility = True
            ElseIf InStr(ZP.ToLower, "/letters:", CompareMethod.Binary) > 0 Then
                j = InStr(ZP.ToLower, "/letters:", CompareMethod.Binary)
                ' Exactly two parts are required: "/letters:A-M" gives {"A", "M"}, while "A-M-Z"
                ' or "A" clears Letters to Nothing.
                Letters = Split(Mid(ZP, j + 9), "-")
                If Letters.Length <> 2 Then Letters = Nothing
            ElseIf InStr(ZP.ToLower, "/csstr:", CompareMethod.Binary) > 0 Then
                j = InStr(ZP.ToLower, "/csstr:", CompareMethod.Binary)
                ContainsSenderStrings = Mid(ZP, j + 7).Trim
            ElseIf ZP.ToLower = "/doems" Then
                ' These two switches override the multi-server setting loaded from the service for
                ' this run only.
                gSettings.hk.MultiServer = True
            ElseIf ZP.ToLower = "/noems" Then
                gSettings.hk.MultiServer = False
            ElseIf ZP.ToLower = "/nosyncad" Then
                IgnoreSyncADAutomatic = True
            ElseIf ZP.ToLower = "/chc" Then
                CheckHopsCount = True
            ElseIf ZP.ToLower = "/resetdate" Then
                'Update LASTDATE
                Dim dt As Date = DateSerial(2000, 1, 1)
                ' Moves the last-sync date back to a fixed early day in dd.MM.yyyy form, so a
                ' later /syncad in the same call covers everything since then. The new value is
                ' not saved here.
                Dim strYear As String = dt.ToString("yyyy")
                Dim strMonth As String = dt.ToString("MM")
                Dim strDay As String = dt.ToString("dd")
                gSettings.hk.AD2ContactLastSyncDate = strDay & "." & strMonth & "." & strYear
            ElseIf ZP.ToLower = "/forcecontact" Then
                bForceContactCreateNew = True
            ElseIf ZP.ToLower = "/syncad" Then
                Log.Debug("--- Syncad START ---")
                ' Syncs AD to contacts from the stored last-sync date and saves today's date to
                ' both service mailboxes on success. It returns False either way, so no further
                ' parameters are applied and the program ends.
                If SyncAD2ContactFromSpecDate(DateSerial(CInt(gSettings.hk.AD2ContactLastSyncDate.Substring(6, 4)), CInt(gSettings.hk.AD2ContactLastSyncDate.Substring(3, 2)), CInt(gSettings.hk.AD2ContactLastSyncDate.Substring(0, 2)))) Then
                    'Update LASTDATE
                    Dim dt As Date = Today()
                    Dim strYear As String = dt.ToString("yyyy")
                    Dim strMonth As String = dt.ToString("MM")
                    Dim strDay As String = dt.ToString("dd")
                    gSettings.hk.AD2ContactLastSyncDate = strDay & "." & strMonth & "." & strYear
                    gSettings.cWS.Service_Settings_Create("_ci-oof-service_backup@defaultdomain.com")
                    gSettings.cWS.Service_Settings_Create("_ci-oof-service@defaultdomain.com")
                End If
                Log.Debug("--- Syncad END - EXIT Software ---")
                Return False
            ElseIf ZP.ToLower = "/syncfull" Then
                ' A full sync ignores the last-sync date, records today on success and, like
                ' /syncad, always ends the program.
                If AD2Contact() Then
                    'Update LASTDATE
                    Dim dt As Date = Today()
                    Dim strYear As String = dt.ToString("yyyy")
                    Dim strMonth As String = dt.ToString("MM")
                    Dim strDay As String = dt.ToString("dd")
                    gSettings.hk.AD2ContactLastSyncDate = strDay & "." & strMonth & "." & strYear
                    gSettings.cWS.Service_Settings_Create("_ci-oof-service_backup@defaultdomain.com")
                    gSettings.cWS.Service_Settings_Create("_ci-oof-service@defaultdomain.com")
                End If
                Return False
            End If
        Next
        ' Reached only when no token asked to stop, so Main continues its startup.
        Return True
    End Function

End Class
