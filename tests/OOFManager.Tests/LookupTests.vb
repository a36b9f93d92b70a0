''' <summary>
''' UserFromAnyWhere finds a user by login, mail and tree node text "Display [mail]": in the
''' directory while it is connected, otherwise through Exchange.
''' </summary>
Public Class LookupTests
    ''' <summary>
    ''' These are the three forms of one user the lookup must accept: login, mail, and tree node
    ''' text "Display [mail]".
    ''' </summary>
    Private Shared ReadOnly Names As String() = {"ben.fischer", "ben.fischer@oof.local", "Ben Fischer [ben.fischer@oof.local]"}

    <Fact>
    Public Sub FindsUserInTheDirectory()
        Connect()
        ' The lookup below must go through the directory, so this asserts that Connect left it
        ' connected.
        Assert.True(ADConnected)
        For Each name As String In Names
            Dim user As OofUser = UserFromAnyWhere.Instance.GetUserBysAmAccountName(name)
            Assert.True(user IsNot Nothing, name)
            Assert.Equal("ben.fischer", user.Login)
            Assert.Equal("ben.fischer@oof.local", user.Mail)
            ' The DN can differ in case from the seed, hence ignoreCase.
            Assert.Equal("CN=Ben Fischer,OU=Sales,DC=oof,DC=local", user.DistinguishedName, ignoreCase:=True)
        Next
    End Sub

    <Fact>
    Public Sub FindsUserThroughExchangeWithoutDirectory()
        Connect()
        ' ADConnected is shared state. It is turned off to force the Exchange path and restored in
        ' Finally, so a failing assertion cannot leave later tests without the directory.
        Dim connected As Boolean = ADConnected
        ADConnected = False
        Try
            For Each name As String In Names
                Dim user As OofUser = UserFromAnyWhere.Instance.GetUserBysAmAccountName(name)
                Assert.True(user IsNot Nothing, name)
                ' Without the directory, only the mail and display name are checked, not the login
                ' or DN.
                Assert.Equal("ben.fischer@oof.local", user.Mail)
                Assert.Equal("Ben Fischer", user.DisplayName)
            Next
            ' A name known neither to the directory nor to Exchange gives Nothing rather than an
            ' exception.
            Assert.Null(UserFromAnyWhere.Instance.GetUserBysAmAccountName("nobody.here"))
        Finally
            ADConnected = connected
        End Try
    End Sub
End Class

''' <summary>
''' clsCheckAppointment: when a stored absence counts as running. A full-day absence lasts through
''' its last day; one with times from TFrom on its first day to TTo on its last.
''' </summary>
Public Class AbsenceTimeTests
    ''' <summary>
    ''' A fixed date keeps the results independent of the day the tests run.
    ''' </summary>
    Private Shared ReadOnly D As New Date(2025, 6, 3)

    <Fact>
    Public Sub FullDayAbsenceRunsThroughItsLastDay()
        Dim app As New UserPropertiesInfo With {.From = D, .To = D.AddDays(2)}
        ' The absence runs from D through D+2, full-day. One minute before D is outside, D itself
        ' is inside, 23:00 on D+2 is still inside, and D+3 at midnight is outside.
        Assert.False(clsCheckAppointment.CheckIf_Appointment_IsInTime_WithDateTime(app, D.AddMinutes(-1), True))
        Assert.True(clsCheckAppointment.CheckIf_Appointment_IsInTime_WithDateTime(app, D, True))
        Assert.True(clsCheckAppointment.CheckIf_Appointment_IsInTime_WithDateTime(app, D.AddDays(2).AddHours(23), True))
        Assert.False(clsCheckAppointment.CheckIf_Appointment_IsInTime_WithDateTime(app, D.AddDays(3), True))
        Assert.True(clsCheckAppointment.CheckIf_Appointment_EndTime_IsInTime(app, D.AddDays(2).AddHours(23)))
        Assert.False(clsCheckAppointment.CheckIf_Appointment_EndTime_IsInTime(app, D.AddDays(3)))
        ' With OutOfOffice set to False, a time inside the range no longer counts as running.
        app.OutOfOffice = False
        Assert.False(clsCheckAppointment.CheckIf_Appointment_IsInTime_WithDateTime(app, D.AddDays(2).AddHours(1), True))
    End Sub

    <Fact>
    Public Sub AbsenceWithTimesRunsFromTFromToTTo()
        Dim app As New UserPropertiesInfo With {.From = D, .To = D.AddDays(2), .TFrom = "08:00", .TTo = "17:30"}
        ' 7.99 hours is 07:59:24, just before TFrom 08:00, so the start counts only from 08:00 on
        ' the first day.
        Assert.False(clsCheckAppointment.CheckIf_Appointment_IsInTime_WithDateTime(app, D.AddHours(7.99), True))
        Assert.True(clsCheckAppointment.CheckIf_Appointment_IsInTime_WithDateTime(app, D.AddHours(8), True))
        Assert.True(clsCheckAppointment.CheckIf_Appointment_IsInTime_WithDateTime(app, D.AddDays(2).AddHours(17.4), True))
        ' 17.5 hours is exactly 17:30 on the last day. It already counts as ended, while 17:24
        ' (17.4 hours) still runs, so TTo is exclusive.
        Assert.False(clsCheckAppointment.CheckIf_Appointment_IsInTime_WithDateTime(app, D.AddDays(2).AddHours(17.5), True))
        Assert.True(clsCheckAppointment.CheckIf_Appointment_EndTime_IsInTime(app, D.AddDays(2).AddHours(17.4)))
        Assert.False(clsCheckAppointment.CheckIf_Appointment_EndTime_IsInTime(app, D.AddDays(2).AddHours(17.5)))
    End Sub

    <Fact>
    Public Sub SwitchTimeCountsOnlyWhenAsked()
        ' Switchfrom is six hours before From, so at one hour before From the absence counts only
        ' when the last argument is True.
        Dim app As New UserPropertiesInfo With {.From = D, .To = D, .Switchfrom = D.AddHours(-6)}
        Assert.True(clsCheckAppointment.CheckIf_Appointment_IsInTime_WithDateTime(app, D.AddHours(-1), True))
        Assert.False(clsCheckAppointment.CheckIf_Appointment_IsInTime_WithDateTime(app, D.AddHours(-1), False))
    End Sub

    <Fact>
    Public Sub CurrentDayRuleTakesAbsencesLaterTodayButNotEndedOrTomorrow()
        Dim now As Date = D.AddHours(10)
        Dim laterToday As New UserPropertiesInfo With {.From = D, .To = D, .TFrom = "15:00", .TTo = "18:00"}
        ' At 10:00, an absence from 15:00 to 18:00 today counts for the current day although it is
        ' not yet running.
        Assert.True(clsCheckAppointment.CheckIf_Appointment_EndTime_IsInCurrentDay(laterToday, now))
        Assert.False(clsCheckAppointment.CheckIf_Appointment_IsInTime_WithDateTime(laterToday, now, True))
        Dim endedToday As New UserPropertiesInfo With {.From = D.AddDays(-2), .To = D, .TFrom = "08:00", .TTo = "09:00"}
        ' An absence that ended at 09:00 today no longer counts at 10:00, but at 08:30 it still
        ' does.
        Assert.False(clsCheckAppointment.CheckIf_Appointment_EndTime_IsInCurrentDay(endedToday, now))
        Assert.True(clsCheckAppointment.CheckIf_Appointment_EndTime_IsInCurrentDay(endedToday, D.AddHours(8.5)))
        Dim tomorrow As New UserPropertiesInfo With {.From = D.AddDays(1), .To = D.AddDays(1)}
        ' An absence starting tomorrow does not count for today.
        Assert.False(clsCheckAppointment.CheckIf_Appointment_EndTime_IsInCurrentDay(tomorrow, now))
    End Sub
End Class
