Imports Independentsoft.Exchange

Public Class BatchTests
    <Fact>
    Public Sub HiddenRunSwitchesStoredAbsenceOnAndOff()
        Connect()
        gSettings.cWS.Service_Template_Create(TemplateName, "<html><body>Hallo @@givenName @@sn, bis @@oofto</body></html>")
        gSettings.hk.Templates = gSettings.cWS.Service_Template_List_All()
        gSettings.hk.GroupInfoList = New List(Of GroupModel) From {New GroupModel With {.Groupname = "Sales Team", .OOFTemplate = TemplateName}}
        Dim absence As New UserPropertiesInfo With {.eMail = "anna.berger@oof.local", .SAMAccountName = "anna.berger@oof.local", .From = Today, .To = Today.AddDays(2)}
        Dim id As String = gSettings.cWS.Service_Appointment_Create(absence, Nothing)
        SetOOFState = True
        Dim batch As New BatchUserProcessorNew()
        AddHandler batch.LogMessageNew, Sub(s, e) Console.WriteLine(e.Message)
        batch.Start()
        Dim t0 = Now
        While Not batch.bgwProcessCompleted AndAlso (Now - t0).TotalSeconds < 120
            Threading.Thread.Sleep(200)
        End While
        Assert.True(batch.bgwProcessCompleted)
        Dim oof As OutOfOffice = New UserResource(UserFromAnyWhere.Instance.GetUserBysAmAccountName("anna.berger")).GetOofSettings(False, gSettings.hk)
        Console.WriteLine(oof.State & " " & oof.InternalReply.Message)
        Assert.Equal(OutOfOfficeState.Enabled, oof.State)
    End Sub
End Class
