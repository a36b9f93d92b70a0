Imports Independentsoft.Exchange

''' <summary>
''' Job 6, the single-user modes of the command line, and job 7, the AD -> contacts sync, as
''' EntryPoint and the Tools tab join them.
''' </summary>
Public Class ModesTests

    Public Sub New()
        Connect()
    End Sub

    ''' <summary>
    ''' /user:jonas.richter /manually /setstate:true, then /useroofreset (which switches the reply
    ''' off and on again, leaving it on).
    ''' </summary>
    <Fact>
    Public Sub ManuallySwitchesTheUserOnWithTheTemplate()
        UserDialog_User = "jonas.richter"
        ShowOnlyUserdialog = True : GlobalShowOnlyUserdialog = True
        SetManualOoFState = True
        SelectedTemplate_in_Mainform = TemplateName
        Try
            Using form As New MainForm
                form.Init()
                form.SetManualData()
            End Using
            Assert.Equal(OutOfOfficeState.Enabled, OofOf("jonas.richter").State)
            Assert.Equal("<html><body>Jonas Richter ist abwesend bis @@oofto.</body></html>", OofOf("jonas.richter").InternalReply.Message)
            Call New UserResource("jonas.richter").ResetOOF()
            Assert.Equal(OutOfOfficeState.Enabled, OofOf("jonas.richter").State)
        Finally
            ShowOnlyUserdialog = False : GlobalShowOnlyUserdialog = False
            SelectedTemplate_in_Mainform = ""
        End Try
    End Sub

    ''' <summary>
    ''' The login of /userselect (frmLogin with /lido:oof.local): a user's directory password passes, a wrong one
    ''' or a login the directory doesn't know does not.
    ''' </summary>
    <Fact>
    Public Sub UserSelectLoginChecksTheDirectoryPassword()
        Assert.True(AuthenticateUser("oof.local", "anna.berger", "Passw0rd!"))
        Assert.False(AuthenticateUser("oof.local", "anna.berger", "wrong"))
        Assert.False(AuthenticateUser("oof.local", "nobody", "Passw0rd!"))
    End Sub

    ''' <summary>
    ''' The list of the day that /ccs and /reccs read and that /reccs stores again without the users
    ''' back in office.
    ''' </summary>
    <Fact>
    Public Sub DayListOfAbsentUsersIsReadBack()
        Dim cus As String = Format(Now(), "ddMMyyyy") & "-modes.cus"
        Assert.True(gSettings.cWS.Service_CUS_Create(cus, New List(Of String) From {"jonas.richter", "oofadmin"}))
        Assert.Equal({"jonas.richter", "oofadmin"}, gSettings.cWS.Service_CUS_Read(cus))
        Assert.True(gSettings.cWS.Service_CUS_Create(cus, New List(Of String) From {"jonas.richter"}))
        Assert.Equal({"jonas.richter"}, gSettings.cWS.Service_CUS_Read(cus))
    End Sub

    ''' <summary>
    ''' AD2Contact lists the directory's users with DirectorySearcher.Sort, which Mono does not
    ''' implement (AdController.GetAllUsers logs it and returns no users); the contact of one of
    ''' those users is created as AD2Contact does it and read back by mail and by login.
    ''' </summary>
    <Fact>
    Public Sub DirectoryUserSyncedAsContactIsReadBack()
        Assert.True(AD2Contact())
        Dim user As OofUser = UserFromAnyWhere.Instance.GetUserBysAmAccountName("greta.neumann")
        Assert.True(CheckForAddUserWithoutExtensionAttribut(user))
        Assert.True(gSettings.cWS.Service_Contact_Create(user, False))
        Assert.True(gSettings.cWS.Service_Contact_Create(user, False))
        Dim contact As OofUser = gSettings.cWS.Service_Contact_Read("greta.neumann@oof.local")
        Assert.Equal("greta.neumann", contact.Login)
        Assert.Equal("Greta Neumann", contact.DisplayName)
        Assert.Equal("greta.neumann@oof.local", gSettings.cWS.Service_Contact_Read("greta.neumann").Mail)
        Assert.Single(gSettings.cWS.Service_Contact_Read_All().Where(Function(u) u.Login = "greta.neumann"))
    End Sub
End Class
