''' <summary>
''' The two places the settings live: galveno-oof.xml (clsOoFXML) and the encrypted contact in the
''' service mailbox (clsWebService.Service_Settings_Create / Service_Settings_Read).
''' </summary>
Public Class SettingsTests

    <Fact>
    Public Sub SettingsFileKeepsItsValues()
        Connect()
        ' The file goes into the same oof-tests directory that Connect creates, so Connect has to
        ' run first.
        Dim file As String = Path.Combine(Path.GetTempPath(), "oof-tests", "galveno-oof.xml")
        Dim written As New clsCIOofSettings With {.INI_DatabasePath = "/srv/oof/", .INI_AllUsersGroup = "Alle Mitarbeiter",
            .INI_StartUpLanguage = "en", .INI_NoActiveDirectory = True, .INI_Loglevel = 4, .INI_FixExchangeVersion = 3,
            .INI_ProxyPort = "8080", .INI_CloudMode = True, .INI_CloudServerDomain = "cloud.oof.local", .INI_CloudGroup = "Cloud"}
        written.INI_DefineLanguage.Add(New clsLanguage With {.Recognition = "de", .Description = "Deutsch"})
        written.INI_DefineLanguage.Add(New clsLanguage With {.Recognition = "fr", .Description = "Français"})
        ' After writing, the password is cleared in memory. The read passes only if XMLReaderOof
        ' puts the saved password back into gSettings.hk instead of into the returned object.
        Dim password As String = gSettings.hk.Password
        Assert.True(clsOoFXML.XMLWriterOof(file, written))
        gSettings.hk.Password = ""
        Dim read As clsCIOofSettings, readPassword As String
        Try
            read = clsOoFXML.XMLReaderOof(file)
            readPassword = gSettings.hk.Password
        Finally
            gSettings.hk.Password = password
        End Try
        Assert.Equal(password, readPassword)
        Assert.Equal("/srv/oof/", read.INI_DatabasePath)
        Assert.Equal("Alle Mitarbeiter", read.INI_AllUsersGroup)
        Assert.Equal("en", read.INI_StartUpLanguage)
        Assert.True(read.INI_NoActiveDirectory)
        Assert.Equal(4, read.INI_Loglevel)
        Assert.Equal(3, read.INI_FixExchangeVersion)
        Assert.Equal("8080", read.INI_ProxyPort)
        Assert.True(read.INI_CloudMode)
        Assert.Equal("cloud.oof.local", read.INI_CloudServerDomain)
        Assert.Equal("Cloud", read.INI_CloudGroup)
        ' Languages are joined as "recognition;description" with "|" between them, which also
        ' checks that their order is kept.
        Assert.Equal("de;Deutsch|fr;Français", String.Join("|", read.INI_DefineLanguage.Select(Function(l) l.Recognition & ";" & l.Description)))
    End Sub

    <Fact>
    Public Sub MainSettingsSurviveTheServiceMailbox()
        Connect()
        Dim hk As Settings = gSettings.hk
        ' The tuple saves every field the test changes, so Finally can put them back.
        Dim before = (hk.AdminPass, hk.MailPass, hk.HourMode, hk.WLBActive, hk.xtensionAttribut, hk.INI_MaintenanceDate, hk.DEFSubject)
        Try
            ' The "<&>" characters in AdminPass must survive markup escaping on their way through
            ' the mailbox.
            hk.AdminPass = "Adm!n <&> 1" : hk.MailPass = "smtp-pw" : hk.HourMode = 15 : hk.WLBActive = True
            hk.xtensionAttribut = 7 : hk.INI_MaintenanceDate = "01.02.2025"
            hk.DEFSubject = New List(Of clsSubject) From {New clsSubject With {.Recognition = "de", .Subject = "Urlaub", .Category = "Abwesend"}}
            Assert.True(gSettings.cWS.Service_Settings_Create("_ci-oof-service@defaultdomain.com"))

            ' Every field is set to a value different from the one written, so each assertion
            ' below can only pass if Service_Settings_Read restored it.
            hk.AdminPass = "" : hk.MailPass = "" : hk.HourMode = 30 : hk.WLBActive = False
            hk.xtensionAttribut = 0 : hk.INI_MaintenanceDate = "" : hk.DEFSubject = New List(Of clsSubject)
            Assert.True(gSettings.cWS.Service_Settings_Read())

            Assert.Equal("Adm!n <&> 1", hk.AdminPass)
            Assert.Equal("smtp-pw", hk.MailPass)
            Assert.Equal(15, hk.HourMode)
            Assert.True(hk.WLBActive)
            Assert.Equal(7, hk.xtensionAttribut)
            Assert.Equal("01.02.2025", hk.INI_MaintenanceDate)
            ' The single subject is checked as "de;Urlaub;Abwesend".
            Assert.Equal("de;Urlaub;Abwesend", String.Join("|", hk.DEFSubject.Select(Function(s) s.Recognition & ";" & s.Subject & ";" & s.Category)))
        Finally
            hk.AdminPass = before.AdminPass : hk.MailPass = before.MailPass : hk.HourMode = before.HourMode : hk.WLBActive = before.WLBActive
            hk.xtensionAttribut = before.xtensionAttribut : hk.INI_MaintenanceDate = before.INI_MaintenanceDate : hk.DEFSubject = before.DEFSubject
            ' The restored values are written back to the mailbox so later tests read the original
            ' settings; the result of this call is not checked.
            gSettings.cWS.Service_Settings_Create("_ci-oof-service@defaultdomain.com")
        End Try
    End Sub
End Class
