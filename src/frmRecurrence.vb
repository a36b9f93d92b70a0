Imports System.Globalization
Imports Ex = Independentsoft.Exchange

''' <summary>
''' Defines the recurrence of an absence (modSome.fRecurrence). OK sets globalRecurrence, Delete
''' clears it; the caller passes it on to Service_Appointment_Create.
''' </summary>
Public Class frmRecurrence

    ''' <summary>
    ''' Monday-first day order; index i here matches DayBoxes()(i) and the cboWeekDay item added at
    ''' position i in Init.
    ''' </summary>
    Private Shared ReadOnly WeekDays As Ex.DayOfWeek() = {Ex.DayOfWeek.Monday, Ex.DayOfWeek.Tuesday, Ex.DayOfWeek.Wednesday,
        Ex.DayOfWeek.Thursday, Ex.DayOfWeek.Friday, Ex.DayOfWeek.Saturday, Ex.DayOfWeek.Sunday}

    ''' <summary>
    ''' Builds a new array on each call, in the same Monday-first order as WeekDays, so one index
    ''' picks both a box and its day.
    ''' </summary>
    Private Function DayBoxes() As Janus.Windows.EditControls.UICheckBox()
        Return {chkMonday, chkTuesday, chkWednesday, chkThursday, chkFriday, chkSaturday, chkSunday}
    End Function

    Public Sub Init(start As Date)
        SetFormTexts(Me, "frmrecurrence")
        jsccStart.Value = start
        jsccEnd.Value = start.AddMonths(1)
        ' Date.DayOfWeek counts from Sunday = 0; adding 6 mod 7 makes Monday 0, e.g. Sunday 0
        ' gives 6 and Wednesday 3 gives 2.
        Dim dayIndex As Integer = (CInt(start.DayOfWeek) + 6) Mod 7
        DayBoxes()(dayIndex).Checked = True
        iudMonthDay.Value = start.Day
        ' The combo holds the enum names themselves, so btOk_Click can parse its Text straight
        ' back into Ex.DayOfWeekIndex.
        For Each name As String In [Enum].GetNames(GetType(Ex.DayOfWeekIndex))
            cboWeekIndex.Items.Add(name)
        Next
        For Each d As Ex.DayOfWeek In WeekDays
            cboWeekDay.Items.Add(d.ToString)
        Next
        cboWeekIndex.SelectedIndex = 0
        cboWeekDay.SelectedIndex = dayIndex
        rbMDay.Checked = True
        radioEndBy.Checked = True
    End Sub

    Private Sub btOk_Click(sender As Object, e As EventArgs) Handles btOk.Click
        Dim start As Date = jsccStart.Value.Date
        Dim pattern As Ex.RecurrencePattern
        ' The selected tab picks the pattern type: daily, weekly or monthly, and any other tab
        ' gives a yearly pattern.
        If UiTab1.SelectedTab Is UiTabPage1 Then
            pattern = New Ex.DailyRecurrencePattern With {.Interval = iudDays.Value}
        ElseIf UiTab1.SelectedTab Is UiTabPage2 Then
            Dim weekly As New Ex.WeeklyRecurrencePattern With {.Interval = iudWeeks.Value}
            For i As Integer = 0 To 6
                ' Only checked days are added; with no box checked, DaysOfWeek stays empty.
                If DayBoxes()(i).Checked Then weekly.DaysOfWeek.Add(WeekDays(i))
            Next
            pattern = weekly
        ElseIf UiTab1.SelectedTab Is UiTabPage3 Then
            If rbMDay.Checked Then
                pattern = New Ex.AbsoluteMonthlyRecurrencePattern With {.Interval = iudMonths.Value, .DayOfMonth = iudMonthDay.Value}
            Else
                pattern = New Ex.RelativeMonthlyRecurrencePattern With {.Interval = iudMonths.Value, .DayOfWeek = WeekDays(cboWeekDay.SelectedIndex),
                    .DayOfWeekIndex = CType([Enum].Parse(GetType(Ex.DayOfWeekIndex), cboWeekIndex.Text), Ex.DayOfWeekIndex)}
            End If
        Else
            ' The yearly pattern takes its day and month from the start date; the
            ' invariant-culture month name, e.g. "March", is parsed against the Ex.Month names.
            pattern = New Ex.AbsoluteYearlyRecurrencePattern With {.DayOfMonth = start.Day,
                .Month = CType([Enum].Parse(GetType(Ex.Month), start.ToString("MMMM", CultureInfo.InvariantCulture)), Ex.Month)}
        End If

        Dim range As Ex.RecurrenceRange
        If radioEndBy.Checked Then
            ' The end is held to the stated limit of eleven months after the start.
            Dim endDate As Date = jsccEnd.Value.Date
            ' For example, a start of 15 Jan and an end of 1 Mar the next year is cut to 15 Dec.
            If endDate > start.AddMonths(11) Then endDate = start.AddMonths(11)
            range = New Ex.EndDateRecurrenceRange With {.StartDate = start, .EndDate = endDate}
        Else
            range = New Ex.NumberedRecurrenceRange With {.StartDate = start, .NumberOfOccurrences = iudOccurrences.Value}
        End If

        ' Setting DialogResult closes the modal form, so globalRecurrence must already be
        ' assigned.
        globalRecurrence = New Ex.Recurrence With {.Pattern = pattern, .Range = range}
        DialogResult = DialogResult.OK
    End Sub

    Private Sub btDelete_Click(sender As Object, e As EventArgs) Handles btDelete.Click
        globalRecurrence = Nothing
        ' The caller gets Cancel here, just as when the form is closed without OK.
        DialogResult = DialogResult.Cancel
    End Sub

End Class
