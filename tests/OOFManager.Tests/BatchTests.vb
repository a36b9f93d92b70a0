Imports Independentsoft.Exchange

''' <summary>
''' The hidden batch run (/auto and its switches) over "Sales Team" with the group's template, against
''' the AD and Exchange stand-ins.
''' </summary>
Public Class BatchTests

    ''' <summary>
    ''' The flags and GroupsByParameter are shared program state that RunBatch reads. xUnit builds a
    ''' new instance for each test, so this resets them before every test and a switch set by one
    ''' test cannot leak into the next.
    ''' </summary>
    Public Sub New()
        Connect()
        ' Only "Sales Team" is configured, with the template, so a run with no /groups covers its
        ' five members.
        gSettings.hk.GroupInfoList = New List(Of GroupModel) From {New GroupModel With {.Groupname = "Sales Team", .OOFTemplate = TemplateName}}
        SetOOFState = False : OofStateAllOff = False : OofStateAllOn = False : SaveOOFState = False
        GroupsByParameter.Clear() : Letters = Nothing
    End Sub

    <Fact>
    Public Sub StoredAbsencesSwitchOofForwardingAndWorkLifeBalanceOnAndOff()
        ' Two stored absences are created. Anna's is full-day from yesterday to two days ahead,
        ' with forwarding to david.klein and work-life balance releasing on day three. Ben's is
        ' today only, with times 00:00 to 23:59.
        Dim ids As New List(Of String) From {
            gSettings.cWS.Service_Appointment_Create(New UserPropertiesInfo With {.eMail = "anna.berger@oof.local",
                .From = Today.AddDays(-1), .To = Today.AddDays(2), .Forward = "david.klein",
                .ToMeToo = True, .WLBActive = True, .WLBStart = Today, .WLBDeliver = Today.AddDays(3)}, Nothing),
            gSettings.cWS.Service_Appointment_Create(New UserPropertiesInfo With {.eMail = "ben.fischer@oof.local",
                .From = Today, .To = Today, .TFrom = "00:00", .TTo = "23:59"}, Nothing)}
        SetOOFState = True   ' /oof
        SaveOOFState = True  ' /oofstate
        RunBatch()

        Dim anna As New UserResource(UserFromAnyWhere.Instance.GetUserBysAmAccountName("anna.berger"))
        Dim oof As OutOfOffice = anna.GetOofSettings(False, gSettings.hk)
        Assert.Equal(OutOfOfficeState.Enabled, oof.State)
        ' Trial licence: the HTML template gets the names only.
        Assert.Equal("<html><body>Anna Berger ist abwesend bis @@oofto.</body></html>", oof.InternalReply.Message)
        ' A forward is shown as "Last, First [mail]" for the recipient's directory entry.
        Assert.Equal("Klein, David [david.klein@oof.local]", anna.GetForwardInfo().AltRecipient)
        ' A separate session opened on Anna's mailbox reads her work-life-balance rule. Its
        ' release date must equal the WLBDeliver of the stored absence.
        Dim annaWS As New clsWebService(gSettings.hk, False)
        annaWS.InitSession2010("anna.berger@oof.local")
        Assert.Equal(Today.AddDays(3), annaWS.GetWLBRule("anna.berger@oof.local").WLBReleaseDate)
        ' Ben's absence has times, and the test expects Scheduled for it rather than Enabled.
        Assert.Equal(OutOfOfficeState.Scheduled, OofOf("ben.fischer").State)
        ' Clara is in the group but has no stored absence, so the run must leave her OOF not
        ' enabled.
        Assert.NotEqual(OutOfOfficeState.Enabled, OofOf("clara.hoffmann").State)
        ' Because of /oofstate, the mailboxes switched on are stored under SaveOOFStateName. They
        ' are sorted because the stored order is not fixed.
        Assert.Equal({"anna.berger@oof.local", "ben.fischer@oof.local"}, gSettings.cWS.Service_CUS_Read(SaveOOFStateName).OrderBy(Function(m) m))
        ' "5 of 10" counts the five members of the one configured group.
        Assert.Contains("Licence-Information used 5 of 10", gSettings.cWS.Service_State_Read())

        ' With the absences deleted, a second run must switch off OOF, the forward and the
        ' work-life-balance rule that the first run set.
        ids.ForEach(Sub(id) gSettings.cWS.Service_Appointment_Delete(id))
        RunBatch()
        Assert.Equal(OutOfOfficeState.Disabled, anna.GetOofSettings(False, gSettings.hk).State)
        Assert.Equal("", anna.GetForwardInfo().AltRecipient)
        Assert.False(annaWS.GetWLBRule("anna.berger@oof.local").IsExist)
        Assert.Equal(OutOfOfficeState.Disabled, OofOf("ben.fischer").State)
    End Sub

    ''' <summary>
    ''' "Run Task" (BatchFormNew from the Task tab), Start over the group: the run in the dialog ends and its
    ''' log box holds the run's log.
    ''' </summary>
    <Fact>
    Public Sub RunTaskDialogRunsTheGroupToTheEnd()
        ' The group comes in only through GroupsByParameter, with the selected-groups switch off.
        SetJustSelectedGroups = False
        GroupsByParameter.Add("Sales Team")
        Using frm As New BatchFormNew
            frm.Show()
            frm.btOk.PerformClick()
            Dim started As Date = Now
            ' The test runs on the form's thread, so DoEvents is needed for the dialog to process
            ' its messages and write its log. The loop polls for "Process finished" for up to 60
            ' seconds; on a timeout, the licence assertion below fails.
            While Not frm.EditBox1.Text.Contains("Process finished") AndAlso (Now - started).TotalSeconds < 60
                System.Windows.Forms.Application.DoEvents()
                Threading.Thread.Sleep(50)
            End While
            Assert.Contains("Licence-Information used 5 of 10", frm.EditBox1.Text)
        End Using
    End Sub

    <Fact>
    Public Sub SetAllOffAndOnForSelectedGroupAndLetters()
        gSettings.hk.GroupInfoList.Add(New GroupModel With {.Groupname = "Engineering Team", .OOFTemplate = TemplateName})
        SelectedTemplate_in_Mainform = TemplateName  ' /template:Standard.htm
        GroupsByParameter.Add("Engineering Team")     ' /groups:Engineering Team
        ' Only logins whose first letter lies from f through h are taken. In the Engineering Team
        ' these are felix, greta and hans, while ida and eva (from Sales) fall outside.
        Letters = {"f", "h"}                          ' /letters:f-h
        OofStateAllOff = True                         ' /setalloff
        RunBatch()
        ' In this test /setalloff leaves each selected user with OOF Enabled, and /setallon below
        ' leaves them Disabled.
        Assert.Equal({OutOfOfficeState.Enabled, OutOfOfficeState.Enabled, OutOfOfficeState.Enabled},
                     {OofOf("felix.meyer").State, OofOf("greta.neumann").State, OofOf("hans.otto").State})
        ' The external reply also gets the template with only the names filled in.
        Assert.Equal("<html><body>Hans Otto ist abwesend bis @@oofto.</body></html>", OofOf("hans.otto").ExternalReply.Message)
        Assert.NotEqual(OutOfOfficeState.Enabled, OofOf("ida.peters").State)
        Assert.NotEqual(OutOfOfficeState.Enabled, OofOf("eva.lang").State)

        OofStateAllOff = False
        OofStateAllOn = True                          ' /setallon
        RunBatch()
        Assert.Equal(OutOfOfficeState.Disabled, OofOf("greta.neumann").State)
    End Sub
End Class
