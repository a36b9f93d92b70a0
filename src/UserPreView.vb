Imports System.Text.RegularExpressions
Imports Independentsoft.Exchange
Imports Janus.Windows.GridEX
Imports Janus.Windows.Ribbon

''' <summary>
''' Content view of one user (Item = OofUser): the current out-of-office state with its messages,
''' the forwarding and the stored absences. The messages are kept as HTML; the text boxes show them
''' as text, and text typed there replaces the HTML (SetOofSettings turns line breaks into HTML).
''' </summary>
Public Class UserPreView

    ''' <summary>
    ''' The user shown. Item sets it and LoadData reads it, so Item must be set before LoadData and
    ''' FillView run.
    ''' </summary>
    Private _user As OofUser
    Private _resource As UserResource
    Private _oof As OutOfOffice
    Private _forward As ForwardInfo
    Private _dates As List(Of UserPropertiesInfo)
    ''' <summary>
    ''' Template name passed to ReplaceTextVariables. It stays "NotDefinedEmpty" until a template is
    ''' picked in btLoadTemplate_Click.
    ''' </summary>
    Private _templateName As String = "NotDefinedEmpty"
    ''' <summary>
    ''' True while code writes the message boxes. The TextChanged handlers then leave _extHtml and
    ''' _intHtml alone, so the plain text shown does not overwrite the stored HTML.
    ''' </summary>
    Private _filling As Boolean
    ''' <summary>
    ''' The reply messages that SaveData writes back. They start as HTML from the mailbox or a
    ''' template, and typed text in the boxes replaces them.
    ''' </summary>
    Protected _extHtml As String = String.Empty
    Protected _intHtml As String = String.Empty

    Public Sub New()
        InitializeComponent()
    End Sub

    Public Overrides Property Item As Object
        Get
            Return _user
        End Get
        Set(value As Object)
            _user = CType(value, OofUser)
        End Set
    End Property

    Public Overrides ReadOnly Property Ribbon As Janus.Windows.Ribbon.Ribbon
        Get
            Return Ribbon1
        End Get
    End Property

    ''' <summary>
    ''' Name of the modLanguage key list of this view.
    ''' </summary>
    Protected Overridable ReadOnly Property LanguageKey As String
        Get
            Return "userpreview"
        End Get
    End Property

#Region "Load / Save"

    ''' <summary>
    ''' The order matters: the resource is built from the user, then the reply, forward and stored
    ''' absences are read. FillView uses all four fields and expects LoadData to have run first.
    ''' </summary>
    Public Overrides Sub LoadData(notifier As IProcessNotifier)
        If gSettings.cWS Is Nothing Then gSettings.cWS = New clsWebService(gSettings.hk, False)
        _resource = New UserResource(_user)
        _oof = _resource.GetOofSettings(False, gSettings.hk)
        _user.OofSettings = _oof ' the forward rule ends with the reply's schedule
        _forward = _resource.GetForwardInfo()
        _dates = gSettings.cWS.Service_Appointments_Get(_user.Mail)
    End Sub

    Public Overrides Sub FillView()
        ' This stays set for the whole fill, so events raised by setting checkboxes and text boxes
        ' do not replace the stored messages.
        _filling = True
        ' The language texts are matched by each command's and group's Key. A missing key, or no
        ' list at all, keeps the designer text.
        Dim texts As SortedList(Of String, String) = SetFormTexts(Me, LanguageKey)
        If texts IsNot Nothing Then
            For Each cmd As CommandBase In New CommandBase() {bcAppointment, bceMail, bcTask, bcDelegates}
                If texts.ContainsKey(cmd.Key) Then cmd.Text = texts(cmd.Key)
            Next
            For Each grp As RibbonGroup In New RibbonGroup() {RibbonGroup2, rgAccess, rgADRigths}
                If texts.ContainsKey(grp.Key) Then grp.Text = texts(grp.Key)
            Next
        End If
        bcAppointment.Visible = gSettings.hk.AllowCalendar
        bceMail.Visible = gSettings.hk.AllowEMailAccess
        bcTask.Visible = gSettings.hk.AllowTask
        bcDelegates.Visible = gSettings.hk.AllowDelegateAccess

        Text = _user.OurDisplayName
        lblUser.Text = _user.OurDisplayName

        ' State maps to the controls this way: Disabled checks the off radio; Enabled checks on
        ' without the schedule box; Scheduled checks on and ticks the schedule box.
        rbOofEnabled.Checked = _oof.State <> OutOfOfficeState.Disabled
        rbOofDisabled.Checked = Not rbOofEnabled.Checked
        cbOofSchedule.Checked = _oof.State = OutOfOfficeState.Scheduled
        ' With no stored duration, the fields show today 00:00 to tomorrow 00:00, because Today
        ' carries no time of day.
        If _oof.Duration IsNot Nothing Then
            SetDateTime(dtFrom, dtFromTime, _oof.Duration.StartTime)
            SetDateTime(dtTo, dtToTime, _oof.Duration.EndTime)
        Else
            SetDateTime(dtFrom, dtFromTime, Today)
            SetDateTime(dtTo, dtToTime, Today.AddDays(1))
        End If
        ' None unticks sending outside. Known selects the known-senders radio, and any other value
        ' selects send-to-all.
        cbSendOutside.Checked = _oof.ExternalAudience <> ExternalAudience.None
        rbSendJustKnown.Checked = _oof.ExternalAudience = ExternalAudience.Known
        rbSendAll.Checked = Not rbSendJustKnown.Checked

        _extHtml = _oof.ExternalReply.Message
        _intHtml = _oof.InternalReply.Message
        ' The two messages are compared as stored HTML. Only identical text ticks the
        ' shared-message box, and the internal box then shows the external text.
        cbUseSameMessage.Checked = _extHtml = _intHtml
        ShowMessages()

        ForwardUserControl1.SetForwardInfo(_forward)
        ' The forward control is disabled when the configured extension attribute holds the "x"
        ' marker.
        ForwardUserControl1.Enabled = _user.CanChangeForwarding(gSettings.hk.xtensionAttribut)

        FillDates()
        UpdateEnabled()
        _filling = False
    End Sub

    ''' <summary>
    ''' Writes state, audience and messages, then the forwarding when the user may change it (asked
    ''' of the user: the main window has disabled the view before it saves).
    ''' </summary>
    Public Overrides Sub SaveData(notifier As IProcessNotifier)
        ' Off takes precedence over everything else. The schedule box only counts when the reply
        ' is on, and only the scheduled case writes a new duration. Example: date 12.03 with time
        ' 08:30 gives a start of 12.03 08:30, taking the date from one box and the time from the
        ' other.
        If rbOofDisabled.Checked Then
            _oof.State = OutOfOfficeState.Disabled
        ElseIf cbOofSchedule.Checked Then
            _oof.State = OutOfOfficeState.Scheduled
            _oof.Duration = New TimeDuration(dtFrom.Value.Date + dtFromTime.Value.TimeOfDay, dtTo.Value.Date + dtToTime.Value.TimeOfDay)
        Else
            _oof.State = OutOfOfficeState.Enabled
        End If
        If Not cbSendOutside.Checked Then
            _oof.ExternalAudience = ExternalAudience.None
        ElseIf rbSendAll.Checked Then
            _oof.ExternalAudience = ExternalAudience.All
        Else
            _oof.ExternalAudience = ExternalAudience.Known
        End If
        _oof.ExternalReply.Message = _extHtml
        ' With the shared box ticked, the internal reply gets the external HTML whatever _intHtml
        ' holds.
        _oof.InternalReply.Message = If(cbUseSameMessage.Checked, _extHtml, _intHtml)
        _resource.SetOofSettings(_oof, gSettings.hk)

        If _user.CanChangeForwarding(gSettings.hk.xtensionAttribut) Then
            If Not ForwardUserControl1.Forward Then _user.AltRecipient = String.Empty ' unticked: the forward is removed
            Dim info As ForwardInfo = ForwardUserControl1.GetForwardInfo()
            _user.fwdInfoOnly = info.InfoOnly
            _user.DeliverAndRedirect = info.DeliverAndRedirect
            _resource.SetForwardInfo(info, gSettings.hk)
            If Not String.IsNullOrEmpty(info.AltRecipient) Then SaveSetting(My.Application.Info.AssemblyName, "Optionen", "LastDelegate", info.AltRecipient) ' read by the forward control's "last" link
        End If
    End Sub

#End Region

#Region "State and messages"

    ''' <summary>
    ''' Both boxes receive the full value; the date box keeps only the date. SaveData recombines the
    ''' date from the first box with the time of day from the second.
    ''' </summary>
    Private Shared Sub SetDateTime(dateBox As Janus.Windows.CalendarCombo.CalendarCombo, timeBox As Janus.Windows.CalendarCombo.CalendarCombo, value As Date)
        dateBox.Value = value.Date
        timeBox.Value = value
    End Sub

    ''' <summary>
    ''' Style and head blocks are dropped; breaks, paragraphs and divs become line breaks.
    ''' </summary>
    Friend Shared Function HtmlToText(html As String) As String
        ' The lazy match and the \1 back-reference remove each style or head block up to its own
        ' closing tag. So "<style>a</style>x<style>b</style>" leaves "x". Singleline lets a block
        ' span lines.
        Dim s As String = Regex.Replace(html, "<(style|head)[^>]*>.*?</\1>", String.Empty, RegexOptions.IgnoreCase Or RegexOptions.Singleline)
        s = Regex.Replace(s, "<br\s*/?>|</p>|</div>", Environment.NewLine, RegexOptions.IgnoreCase)
        ' Remaining tags go through cWS.RemoveHTMLTags before entities are decoded (for example
        ' "&amp;" becomes "&") and the ends are trimmed.
        Return Net.WebUtility.HtmlDecode(gSettings.cWS.RemoveHTMLTags(s)).Trim
    End Function

    Protected Sub ShowMessages()
        ' The previous flag is restored afterwards, so a call from FillView keeps it set. Without
        ' the flag, setting the text would fire TextChanged and store the plain text as the
        ' message.
        Dim wasFilling As Boolean = _filling
        _filling = True
        tbMessage.Text = HtmlToText(_extHtml)
        tbMessageInternal.Text = HtmlToText(If(cbUseSameMessage.Checked, _extHtml, _intHtml))
        _filling = wasFilling
    End Sub

    ''' <summary>
    ''' The schedule box needs the reply on. The date and time fields need it on and scheduled. The
    ''' audience radios need sending outside, and the internal box is off while the message is
    ''' shared.
    ''' </summary>
    Private Sub UpdateEnabled()
        cbOofSchedule.Enabled = rbOofEnabled.Checked
        Dim scheduled As Boolean = rbOofEnabled.Checked AndAlso cbOofSchedule.Checked
        dtFrom.Enabled = scheduled
        dtFromTime.Enabled = scheduled
        dtTo.Enabled = scheduled
        dtToTime.Enabled = scheduled
        rbSendAll.Enabled = cbSendOutside.Checked
        rbSendJustKnown.Enabled = cbSendOutside.Checked
        tbMessageInternal.Enabled = Not cbUseSameMessage.Checked
    End Sub

    Private Sub State_Changed(sender As Object, e As EventArgs) Handles rbOofEnabled.CheckedChanged, cbOofSchedule.CheckedChanged, cbSendOutside.CheckedChanged
        UpdateEnabled()
    End Sub

    ''' <summary>
    ''' Showing the messages again switches the internal box between the shared external text and
    ''' its own text.
    ''' </summary>
    Private Sub cbUseSameMessage_CheckedChanged(sender As Object, e As EventArgs) Handles cbUseSameMessage.CheckedChanged
        UpdateEnabled()
        ShowMessages()
    End Sub

    Private Sub tbMessage_TextChanged(sender As Object, e As EventArgs) Handles tbMessage.TextChanged
        ' Typed text is stored as it is, replacing the HTML the box was showing.
        If Not _filling Then _extHtml = tbMessage.Text
    End Sub

    Private Sub tbMessageInternal_TextChanged(sender As Object, e As EventArgs) Handles tbMessageInternal.TextChanged
        If Not _filling Then _intHtml = tbMessageInternal.Text
    End Sub

    Private Sub btLoadTemplate_Click(sender As Object, e As EventArgs) Handles btLoadTemplate.Click
        Dim f As New frmHandleTemplates
        ' Cancel or an empty selection leaves the messages and the template name unchanged.
        If f.ShowDialog(Me) = DialogResult.OK AndAlso Not String.IsNullOrEmpty(f.SelectedTemplate) Then
            _templateName = f.SelectedTemplate
            _extHtml = gSettings.cWS.Service_Template_Read(_templateName)
            ' A loaded template sets both messages to the same HTML.
            _intHtml = _extHtml
            ShowMessages()
        End If
    End Sub

    ''' <summary>
    ''' Fills the template variables of both messages for the absence shown in the schedule fields.
    ''' </summary>
    Private Sub btReplaceVar_Click(sender As Object, e As EventArgs) Handles btReplaceVar.Click
        ' From and To come from the schedule fields even when no schedule is set. Only the
        ' scheduled case marks OutOfOffice False and adds the times as "HH:mm", so 8:30 in the
        ' morning becomes "08:30".
        Dim info As New UserPropertiesInfo With {.From = dtFrom.Value.Date, .To = dtTo.Value.Date, .eMail = _user.Mail}
        If cbOofSchedule.Checked Then
            info.OutOfOffice = False
            info.TFrom = dtFromTime.Value.ToString("HH:mm")
            info.TTo = dtToTime.Value.ToString("HH:mm")
        End If
        Dim fwd As ForwardInfo = ForwardUserControl1.GetForwardInfo()
        Cursor = Cursors.WaitCursor
        _extHtml = _resource.ReplaceTextVariables(_templateName, _extHtml, _dates, fwd, info, True, gSettings.hk)
        ' The external text is replaced first. With a shared message, the internal text starts
        ' from that already replaced HTML. The last flag is True for the external reply and False
        ' for the internal one.
        _intHtml = _resource.ReplaceTextVariables(_templateName, If(cbUseSameMessage.Checked, _extHtml, _intHtml), _dates, fwd, info, False, gSettings.hk)
        Cursor = Cursors.Default
        ShowMessages()
    End Sub

    Private Sub btSave_Click(sender As Object, e As EventArgs) Handles btSave.Click
        OnSaveItem()
    End Sub

    Private Sub llDetails_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles llDetails.LinkClicked
        ' Asks the hosting MainForm to load the current item again, passing False.
        CType(FindForm(), MainForm).LoadCurrentItem(False)
    End Sub

#End Region

#Region "Stored absences"

    ''' <summary>
    ''' Rows are added in list order, so a grid row index is also the index into _dates;
    ''' SelectedDate depends on this.
    ''' </summary>
    Private Sub FillDates()
        gxDates.BoundMode = BoundMode.Unbound
        gxDates.ClearItems()
        For Each d As UserPropertiesInfo In _dates
            Dim r As GridEXRow = gxDates.AddItem()
            r.BeginEdit()
            r.Cells("From").Value = DateEditorForm.DateText(d.From)
            r.Cells("To").Value = DateEditorForm.DateText(d.To)
            r.Cells("Subject").Value = d.Notes
            r.EndEdit()
        Next
    End Sub

    Private Function SelectedDate() As UserPropertiesInfo
        ' Returns Nothing when no row is selected or the grid reports no current row.
        If gxDates.SelectedItems.Count = 0 OrElse gxDates.Row < 0 Then Return Nothing
        Return _dates(gxDates.Row)
    End Function

    Private Sub EditDate(info As UserPropertiesInfo)
        ' After a stored edit the list is read again from the service mailbox, so the grid shows
        ' what was saved. When the editor returns False, nothing changes.
        If DateEditorForm.EditAndStore(Me, _user, info, _dates) Then
            _dates = gSettings.cWS.Service_Appointments_Get(_user.Mail)
            FillDates()
        End If
    End Sub

    Private Sub btDateNew_Click(sender As Object, e As EventArgs) Handles btDateNew.Click
        ' A new entry covers today only, with today as its switch date.
        EditDate(New UserPropertiesInfo With {.eMail = _user.Mail, .SAMAccountName = _user.Login, .From = Today, .To = Today, .Switchfrom = Today})
    End Sub

    Private Sub btDateEdit_Click(sender As Object, e As EventArgs) Handles btDateEdit.Click, gxDates.DoubleClick
        Dim info As UserPropertiesInfo = SelectedDate()
        If info IsNot Nothing Then EditDate(info)
    End Sub

    Private Sub btDateDelete_Click(sender As Object, e As EventArgs) Handles btDateDelete.Click
        Dim info As UserPropertiesInfo = SelectedDate()
        If info Is Nothing Then Exit Sub
        ' Answering No cancels; otherwise the entry is deleted by its ExchangeID and the list is
        ' reloaded.
        If MessageBox.Show(clr(gSettings.UserLanguage).ReturnLngString(clsLanguageStringContainer.LngString.sDeleteQuery), clr(gSettings.UserLanguage).ReturnLngString(clsLanguageStringContainer.LngString.MsgQuestion), MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.No Then Exit Sub
        gSettings.cWS.Service_Appointment_Delete(info.ExchangeID)
        _dates = gSettings.cWS.Service_Appointments_Get(_user.Mail)
        FillDates()
    End Sub

#End Region

#Region "Ribbon"

    Private Sub bcAppointment_Click(sender As Object, e As CommandEventArgs) Handles bcAppointment.Click
        ' Unlike the mail and task forms, this one is initialised without the user.
        feApps = New AppointmentSearchForm
        feApps.Init()
        feApps.ShowDialog(Me)
    End Sub

    Private Sub bceMail_Click(sender As Object, e As CommandEventArgs) Handles bceMail.Click
        feMail = New MessageSearchForm
        feMail.Init(_user)
        feMail.ShowDialog(Me)
    End Sub

    Private Sub bcTask_Click(sender As Object, e As CommandEventArgs) Handles bcTask.Click
        feTask = New TaskSearchForm
        feTask.Init(_user)
        feTask.ShowDialog(Me)
    End Sub

    Private Sub bcDelegates_Click(sender As Object, e As CommandEventArgs) Handles bcDelegates.Click
        ' Both back-link lists are merged and shown one name per line. Distinct drops duplicates,
        ' and empty lists show an empty message box.
        Dim names As New List(Of String)(_user.delegateBL)
        names.AddRange(_user.publicDelegatesBL)
        MessageBox.Show(String.Join(Environment.NewLine, names.Distinct()), bcDelegates.Text, MessageBoxButtons.OK, MessageBoxIcon.Information)
    End Sub

#End Region

End Class
