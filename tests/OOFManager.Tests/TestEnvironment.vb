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
        Splasher.Close()
        ADConnected = myADcontroller.ConfigurationAdEntry IsNot Nothing
        gSettings.cWS.Service_Template_Create(TemplateName, "<html><body>@@givenName @@sn ist abwesend bis @@oofto.</body></html>")
        gSettings.hk.Templates = gSettings.cWS.Service_Template_List_All()
        ready = True
    End Sub

    ''' <summary>
    ''' EntryPoint's hidden run after its switch parsing, waiting for the end while pumping messages
    ''' as EntryPoint does. Each run is a process of its own there: /groups: has not yet switched the
    ''' selected-group mode on, and no user is selected.
    ''' </summary>
    Friend Function RunBatch() As BatchUserProcessorNew
        SetJustSelectedGroups = False
        gSettings.mySelected_user = Nothing
        gSettings.ErrorMessages.Clear()
        SaveOOFStateName = Format(Now(), "ddMMyyyy") & ".cus"
        Dim batch As New BatchUserProcessorNew()
        batch.Start()
        While Not batch.bgwProcessCompleted
            System.Windows.Forms.Application.DoEvents()
            Threading.Thread.Sleep(50)
        End While
        Return batch
    End Function

    Friend Function OofOf(login As String) As Independentsoft.Exchange.OutOfOffice
        Return New UserResource(UserFromAnyWhere.Instance.GetUserBysAmAccountName(login)).GetOofSettings(False, gSettings.hk)
    End Function
End Module
