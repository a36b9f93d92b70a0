' Hosts a Janus schedule control as an appointment calendar: buttons switch between day, seven-day
' and five-day views, add an appointment over the selected days, or delete the selected one. The
' constructor opens the schedule on today, while Init, which callers must call separately, sets
' working hours and picks English or German captions. A side calendar drives the schedule's shown
' date, and schedule selection events keep the New and Delete buttons mutually exclusive.
' Appointments exposes the schedule's own collection, so changes made here and by callers act on
' the same list.
Imports Janus.Windows.Schedule

Public Class frmUserCalendar

    Private Sub SetLanguage()
        ' Any setting beginning with "en" in any letter case, such as "en-US", gives English
        ' captions; every other value falls to German.
        If mySettingsOof.INI_StartUpLanguage.ToLower.StartsWith("en", StringComparison.InvariantCultureIgnoreCase) Then

            btDel.Text = "Delete Appointment"
            btNew.Text = "New Appointment"

            Button1.Text = "Dayview"

            Button2.Text = "Weekview (7)"

            Button3.Text = "Workweek (5)"

        Else

            btDel.Text = "Lösche Termin"
            btNew.Text = "Neuer Termin"

            Button1.Text = "Tagesansicht"

            Button2.Text = "Wochenansicht (7)"

            Button3.Text = "Arbeitswoche (5)"

        End If
    End Sub

    Public Sub Init()

        ' Hours are offsets from midnight, so the working day runs from 8:00 to 17:00.
        Schedule1.WorkStartTime = TimeSpan.FromHours(8)

        Schedule1.WorkEndTime = TimeSpan.FromHours(17)
        SetLanguage()

    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, _
        ByVal e As System.EventArgs) Handles Button1.Click

        Schedule1.View = ScheduleView.DayView
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, _
        ByVal e As System.EventArgs) Handles Button2.Click

        Schedule1.View = ScheduleView.WeekView
    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, _
        ByVal e As System.EventArgs) Handles Button3.Click

        Schedule1.View = ScheduleView.WorkWeekView
    End Sub

    Private Sub SetStartDate(ByVal value As Date)
        Schedule1.Date = value
    End Sub

    Public Sub New()
        InitializeComponent()
        SetStartDate(Date.Today)

    End Sub

    Private Sub btNew_Click(ByVal sender As System.Object, _
            ByVal e As System.EventArgs) Handles btNew.Click

        ' The new appointment spans the whole selected day range, from its start to its end.
        Dim app As New ScheduleAppointment _
            (Schedule1.SelectedDays.Start, Schedule1.SelectedDays.End)
        app.BorderColor = Color.Red

        Me.Appointments.Add(app)
    End Sub

    Public ReadOnly Property Appointments() As ScheduleAppointmentCollection
        Get
            Return Schedule1.Appointments
        End Get
    End Property

    Private Sub btDel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btDel.Click

        ' Only the first selected appointment is removed, even when several are selected.
        If Schedule1.SelectedAppointments.Count > 0 Then

            Dim app As ScheduleAppointment = _
            Schedule1.SelectedAppointments(0)

            If Me.Appointments.Contains(app) Then
                Me.Appointments.Remove(app)
            End If

        End If
    End Sub

    Private Sub Calendar1_CurrentDateChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Calendar1.CurrentDateChanged
        ' Moves the schedule to the first day of the calendar's selection.
        SetStartDate(Calendar1.SelectionRange.Start)
    End Sub

    Private Sub Schedule1_SelectedAppointmentsChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Schedule1.SelectedAppointmentsChanged
        UpdateButtons()
    End Sub

    Private Sub Schedule1_SelectedDaysChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Schedule1.SelectedDaysChanged
        UpdateButtons()
    End Sub

    ''' <summary>
    ''' Runs only on selection changes, so until the first change the buttons keep their designer
    ''' state.
    ''' </summary>
    Private Sub UpdateButtons()
        If Schedule1.SelectedAppointments.Count = 0 Then
            btNew.Enabled = True
            btDel.Enabled = False
        Else
            btNew.Enabled = False
            btDel.Enabled = True
        End If
    End Sub

    Private Sub Calendar1_DatesChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Calendar1.DatesChanged

    End Sub

    Private Sub frmUserCalendar_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub


End Class
