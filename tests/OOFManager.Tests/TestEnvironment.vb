''' <summary>
''' Shared setup of the tests that run the program's jobs against the stand-ins (slapd from stubs/ldap,
''' the Exchange stand-in's store in OOF_EXCHANGE_STORE): the globals that EntryPoint fills from the
''' settings file, the service mailbox and the licence check (trial: no key).
''' </summary>
Friend Module TestEnvironment
    Friend Const TemplateName As String = "Standard.htm"
    Private ready As Boolean

    Friend Sub Connect()
        If ready Then Return
        If Environment.GetEnvironmentVariable("OOF_TEST_LOG") IsNot Nothing Then
            Dim cfg As New NLog.Config.LoggingConfiguration
            cfg.AddRuleForAllLevels(New NLog.Targets.FileTarget("f") With {.FileName = Environment.GetEnvironmentVariable("OOF_TEST_LOG")})
            NLog.LogManager.Configuration = cfg
        End If
        mySettingsOof = New clsCIOofSettings With {.INI_ADController = "localhost"}
        CISignSettings = New clsCISignSettings
        gSettings = New GlobalSettings
        DBPath = Path.Combine(Path.GetTempPath(), "oof-tests") & "/"
        Directory.CreateDirectory(DBPath)
        CheckLngFiles(DBPath, "base", mySettingsOof.INI_StartUpLanguage)
        clr(mySettingsOof.INI_StartUpLanguage) = New clsLanguageStringContainer(DBPath, mySettingsOof.INI_StartUpLanguage)
        gSettings.UserLanguage = mySettingsOof.INI_StartUpLanguage
        With gSettings.hk
            .Domain = "oof.local"
            .User = "CN=OOF Service,OU=IT,DC=oof,DC=local"
            .Password = "Passw0rd!"
            .ExchangeServer = "localhost"
            .EWSMail = "oofservice@oof.local"
            .INI_Username = "Trial User"
            .INI_Quantity = 10
        End With
        Demoversion = True
        gSettings.cWS = New clsWebService(gSettings.hk, False)
        gSettings.cWS.InitServiceMailbox()
        CheckMySettings()
        ADConnected = myADcontroller.ConfigurationAdEntry IsNot Nothing
        ready = True
    End Sub
End Module
