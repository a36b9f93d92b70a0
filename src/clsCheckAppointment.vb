''' <summary>
''' Time checks on a stored absence. An absence begins at From, or at the special time TFrom on
''' From's day, and ends at To, or at TTo on To's day. Without TTo a full-day absence
''' (OutOfOffice) lasts through To's day (ScheduleControlTo). Example: From 03.06. 00:00, To 05.06.
''' 00:00, full day: in time from 03.06. 00:00 until 06.06. 00:00.
''' </summary>
Public Class clsCheckAppointment

    ''' <summary>
    ''' True when checkTime lies in the absence. With useSwitchFrom the absence already counts from
    ''' its switch time (Switchfrom, when set), which may lie before the start.
    ''' </summary>
    Public Shared Function CheckIf_Appointment_IsInTime_WithDateTime(ByVal app As UserPropertiesInfo, ByVal checkTime As Date, ByVal useSwitchFrom As Boolean) As Boolean
        Dim startTime As Date = StartOf(app)
        If useSwitchFrom AndAlso app.Switchfrom > Date.MinValue Then startTime = app.Switchfrom
        Return startTime <= checkTime AndAlso checkTime < EndOf(app)
    End Function

    ''' <summary>
    ''' True while the absence's end (with TTo) has not passed at checkTime.
    ''' </summary>
    Public Shared Function CheckIf_Appointment_EndTime_IsInTime(ByVal app As UserPropertiesInfo, ByVal checkTime As Date) As Boolean
        Return checkTime < EndOf(app)
    End Function

    ''' <summary>
    ''' True when the absence covers part of checkTime's day from checkTime on: it starts before
    ''' the day is over and has not ended yet.
    ''' </summary>
    Public Shared Function CheckIf_Appointment_EndTime_IsInCurrentDay(ByVal app As UserPropertiesInfo, ByVal checkTime As Date) As Boolean
        Return StartOf(app) < checkTime.Date.AddDays(1) AndAlso checkTime < EndOf(app)
    End Function

    Private Shared Function StartOf(ByVal app As UserPropertiesInfo) As Date
        If String.IsNullOrEmpty(app.TFrom) Then Return app.From
        Return app.From.Date.Add(TimeSpan.Parse(app.TFrom))
    End Function

    Private Shared Function EndOf(ByVal app As UserPropertiesInfo) As Date
        If String.IsNullOrEmpty(app.TTo) Then Return app.ScheduleControlTo
        Return app.To.Date.Add(TimeSpan.Parse(app.TTo))
    End Function

End Class
