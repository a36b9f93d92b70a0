''' <summary>
''' The steps of EntryPoint.Main that run without a window: the directory connection
''' (Settings.CheckSettings) and the main settings in the service mailbox of a new Exchange store.
''' </summary>
Public Class StartupTests

    <Fact>
    Public Sub CheckSettingsConnectsTheDirectory()
        Connect()
        myADcontroller = Nothing
        Assert.True(Settings.CheckSettings())
        Assert.NotNull(myADcontroller.ConfigurationAdEntry)
        Assert.Equal("LDAP://localhost/DC=oof,DC=local", myADcontroller.GetDirectoryObject().Path, ignoreCase:=True)
    End Sub

    <Fact>
    Public Sub MainSettingsAreFoundOnceCreated()
        Connect()
        Dim store As String = Environment.GetEnvironmentVariable("OOF_EXCHANGE_STORE")
        Dim fresh As String = Path.Combine(Path.GetTempPath(), "oof-store-" & Guid.NewGuid.ToString("N"))
        Environment.SetEnvironmentVariable("OOF_EXCHANGE_STORE", fresh)
        Try
            Assert.False(gSettings.cWS.Service_Settings_Read())
            Assert.True(gSettings.cWS.Service_Settings_Create("_ci-oof-service@defaultdomain.com"))
            Assert.True(gSettings.cWS.Service_Settings_Read())
        Finally
            Environment.SetEnvironmentVariable("OOF_EXCHANGE_STORE", store)
            Directory.Delete(fresh, True)
        End Try
    End Sub
End Class
