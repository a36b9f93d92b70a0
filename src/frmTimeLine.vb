Imports Janus.Windows.GridEX

''' <summary>
''' All stored absences of all users, filtered: all, currently out of office, or touching a time
''' range. New, Edit and Delete go through DateEditorForm. The list's SAMAccountName holds the
''' mail address the absence is stored under.
''' </summary>
Public Class frmTimeLine

    ''' <summary>
    ''' Every absence from the last Reload; it stays Nothing until then, and Filter_Changed checks
    ''' that to skip filtering during Load.
    ''' </summary>
    Private _all As List(Of UserPropertiesInfo)
    ''' <summary>
    ''' The filtered entries in the order their rows were added, so SelectedDate maps a grid row
    ''' index straight into this list.
    ''' </summary>
    Private _shown As New List(Of UserPropertiesInfo)

    Private Sub frmTimeLine_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        SetFormTexts(Me, "frmTimeLine")
        ' Setting the dates and rbAll raises Filter_Changed, which skips while _all is still
        ' Nothing; Reload then fills the grid once.
        dtFrom.Value = Today
        dtTo.Value = Today.AddMonths(1)
        rbAll.Checked = True
        Reload()
    End Sub

    Private Sub Reload()
        Cursor = Cursors.WaitCursor
        If gSettings.cWS Is Nothing Then gSettings.cWS = New clsWebService(gSettings.hk, False)
        _all = gSettings.cWS.Service_Appointments_Get("")
        ShowFiltered()
        Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' An all-day absence lasts to the end of its last day (ScheduleControlTo).
    ''' </summary>
    Private Sub ShowFiltered()
        _shown.Clear()
        For Each d As UserPropertiesInfo In _all
            ' Half-open span From <= Now < ScheduleControlTo: with From 09:00 and
            ' ScheduleControlTo 17:00 the entry shows from 09:00 and disappears at 17:00.
            If rbOOF.Checked AndAlso Not (d.From <= Now AndAlso Now < d.ScheduleControlTo) Then Continue For
            ' Overlap with the range from the start of dtFrom's day to the start of the day after
            ' dtTo: for 3 to 5 March the range ends 6 March 00:00, so an absence starting 5 March
            ' 14:00 is kept and one ending 3 March 00:00 is not.
            If rbTimeRange.Checked AndAlso Not (d.From < dtTo.Value.Date.AddDays(1) AndAlso d.ScheduleControlTo > dtFrom.Value.Date) Then Continue For
            _shown.Add(d)
        Next
        TimeLine1.BoundMode = BoundMode.Unbound
        TimeLine1.ClearItems()
        For Each d As UserPropertiesInfo In _shown
            Dim r As GridEXRow = TimeLine1.AddItem()
            r.BeginEdit()
            r.Cells("User").Value = d.SAMAccountName
            r.Cells("From").Value = DateEditorForm.DateText(d.From)
            r.Cells("To").Value = DateEditorForm.DateText(d.To)
            r.Cells("Subject").Value = d.Notes
            r.EndEdit()
        Next
    End Sub

    Private Sub Filter_Changed(sender As Object, e As EventArgs) Handles rbAll.CheckedChanged, rbOOF.CheckedChanged, rbTimeRange.CheckedChanged, dtFrom.ValueChanged, dtTo.ValueChanged
        If _all IsNot Nothing Then ShowFiltered()
    End Sub

    Private Function SelectedDate() As UserPropertiesInfo
        ' Nothing without a selection; otherwise the grid row index is used as the index into
        ' _shown.
        If TimeLine1.SelectedItems.Count = 0 OrElse TimeLine1.Row < 0 Then Return Nothing
        Return _shown(TimeLine1.Row)
    End Function

    Private Sub btNew_Click(sender As Object, e As EventArgs) Handles btNew.Click
        ' A new absence starts today for From, To and Switchfrom, with no user and no list of
        ' other absences.
        If DateEditorForm.EditAndStore(Me, Nothing, New UserPropertiesInfo With {.From = Today, .To = Today, .Switchfrom = Today}, Nothing) Then Reload()
    End Sub

    Private Sub btOpen_Click(sender As Object, e As EventArgs) Handles btOpen.Click, TimeLine1.DoubleClick
        Dim d As UserPropertiesInfo = SelectedDate()
        If d Is Nothing Then Exit Sub
        Dim user As OofUser = UserFromAnyWhere.Instance.GetUserBysAmAccountName(d.SAMAccountName)
        If user Is Nothing Then Exit Sub
        ' The editor gets every absence with the same SAMAccountName from the unfiltered _all, not
        ' only those the filter shows.
        If DateEditorForm.EditAndStore(Me, user, d, _all.FindAll(Function(x) x.SAMAccountName = d.SAMAccountName)) Then Reload()
    End Sub

    Private Sub btDelete_Click(sender As Object, e As EventArgs) Handles btDelete.Click
        Dim d As UserPropertiesInfo = SelectedDate()
        If d Is Nothing Then Exit Sub
        If MessageBox.Show(clr(gSettings.UserLanguage).ReturnLngString(clsLanguageStringContainer.LngString.sDeleteQuery), clr(gSettings.UserLanguage).ReturnLngString(clsLanguageStringContainer.LngString.MsgQuestion), MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.No Then Exit Sub
        gSettings.cWS.Service_Appointment_Delete(d.ExchangeID)
        Reload()
    End Sub

    Private Sub btGroup_Click(sender As Object, e As EventArgs) Handles btGroup.Click
        TimeLine1.GroupByBoxVisible = Not TimeLine1.GroupByBoxVisible
    End Sub

End Class
