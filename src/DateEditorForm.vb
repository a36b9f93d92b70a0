Imports System.Globalization

''' <summary>
''' Creates or edits one stored absence (modSome.fDateEdit). Init gets the user (Nothing lets the
''' user be picked here), the absence and the user's other absences for the preview.
''' </summary>
Public Class DateEditorForm

    ''' <summary>
    ''' Stays Nothing until a user is given to Init or picked. Preview and OK both refuse to work
    ''' without it, because ReadControls reads its mail and login.
    ''' </summary>
    Private _user As OofUser
    ''' <summary>
    ''' The user's other absences, used only by the preview. They are cleared when another user is
    ''' picked and then reloaded on the next preview.
    ''' </summary>
    Private _dates As List(Of UserPropertiesInfo)

    ''' <summary>
    ''' A clone of the absence passed to Init, overwritten only on OK. Cancelling therefore leaves
    ''' the caller's object untouched.
    ''' </summary>
    Public Property Info As UserPropertiesInfo

    ''' <summary>
    ''' Shows the editor; on OK a changed absence replaces the stored one (the old item is deleted,
    ''' the edited copy created with globalRecurrence). Returns whether anything was stored. The
    ''' lists of Service_Appointments_Get carry few fields, so a stored absence is read whole by its id.
    ''' </summary>
    Public Shared Function EditAndStore(owner As IWin32Window, user As OofUser, info As UserPropertiesInfo, dates As List(Of UserPropertiesInfo)) As Boolean
        ' The editor is kept in the module field while it is open and released after it closes.
        fDateEdit = New DateEditorForm
        ' A new absence has no ExchangeID and is edited as given. A stored one is read again by
        ' its id so that all its fields are present.
        fDateEdit.Init(user, If(String.IsNullOrEmpty(info.ExchangeID), info, gSettings.cWS.Service_Appointment_GetByExchangeID(info.ExchangeID)), dates)
        Dim stored As Boolean = fDateEdit.ShowDialog(owner) = DialogResult.OK
        If stored Then
            ' Replacing an absence means deleting the old item first and then creating the edited
            ' copy. A new absence skips the delete.
            If Not String.IsNullOrEmpty(info.ExchangeID) Then gSettings.cWS.Service_Appointment_Delete(info.ExchangeID)
            gSettings.cWS.Service_Appointment_Create(fDateEdit.Info, globalRecurrence)
        End If
        fDateEdit = Nothing
        Return stored
    End Function

    Public Sub Init(user As OofUser, info As UserPropertiesInfo, dates As List(Of UserPropertiesInfo))
        _user = user
        _dates = dates
        ' Init still fills the controls from the original, which holds the same values as the
        ' clone.
        Me.Info = CType(info.Clone(), UserPropertiesInfo)
        ' Clearing the recurrence here stops a value left over from an earlier dialog from being
        ' stored with this absence.
        globalRecurrence = Nothing
        SetFormTexts(Me, "dateeditorform")

        tbUser.Text = If(user Is Nothing, String.Empty, user.OurDisplayName)
        ' The user field can only be edited, through its picker button, when no user was given.
        tbUser.Enabled = user Is Nothing
        tbForward.Text = info.Forward
        jcbOOF.Checked = info.OutOfOffice
        jcbSched.Checked = Not info.OutOfOffice
        jsccStartDate.Value = info.From.Date
        jsccEndDate.Value = info.To.Date
        ' A stored "HH:mm" text wins. A whole-day absence has none, so the time of From is used,
        ' which is midnight for a date-only value.
        jsccStartTime.Value = TimeOf(info.TFrom, info.From)
        jsccEndTime.Value = TimeOf(info.TTo, info.To)
        ' Date.MinValue means no switch time was stored, so the switch starts at the beginning of
        ' the absence.
        Dim switchAt As Date = If(info.Switchfrom = Date.MinValue, info.From, info.Switchfrom)
        jsccSwitchDate.Value = switchAt.Date
        jsccSwitchTime.Value = switchAt

        ' The timezone list is optional. The stored timezone text is shown even when it is not in
        ' the list.
        If gSettings.myServiceServerTimezones IsNot Nothing Then
            For Each tz In gSettings.myServiceServerTimezones
                cboTimezone.Items.Add(tz.Id)
            Next
        End If
        cboTimezone.Text = info.UserTimezone
        ' Only subjects of the startup language are offered, and subjects without a category add
        ' no category.
        For Each s As clsSubject In gSettings.hk.DEFSubject_All_Languages
            If s.Recognition.ToLower = mySettingsOof.INI_StartUpLanguage.ToLower Then
                cboNotes.Items.Add(s.Subject)
                If Not String.IsNullOrEmpty(s.Category) Then cboCategory.Items.Add(s.Category)
            End If
        Next
        cboNotes.Text = info.Notes
        cboCategory.Text = info.Category
        For Each t As String In gSettings.hk.Templates
            cboTemplate.Items.Add(t)
        Next
        cboTemplate.Text = info.Template
        tbnotesXtnd.Text = info.NoteXtnd

        ' For a type other than 0, 1 or 2, no button is checked, and ReadControls then stores 0.
        rbAppointmenttype0.Checked = info.AppointmentType = 0
        rbAppointmenttype1.Checked = info.AppointmentType = 1
        rbAppointmenttype2.Checked = info.AppointmentType = 2
        ' ExtSend 0 means nothing is sent outside, 1 only to known senders and 2 to all. With 0,
        ' rbSendAll is checked but disabled by UpdateEnabled.
        cbSendOutside.Checked = info.ExtSend <> 0
        rbSendJustKnown.Checked = info.ExtSend = 1
        rbSendAll.Checked = Not rbSendJustKnown.Checked
        ' The dialog always starts with one shared message, so the internal preview is hidden
        ' until this box is unchecked.
        cbUseSameMessage.Checked = True
        btRecurrence.Visible = gSettings.hk.AllowRecurrenceApps
        jcbSched.Enabled = gSettings.hk.AllowScheduled
        cboTemplate.Enabled = gSettings.hk.AllowDateTemplate OrElse AllowDateTemplateParam
        If gSettings.hk.SubjectOnlyFromList Then cboNotes.ComboStyle = Janus.Windows.EditControls.ComboStyle.DropDownList
        ' This runs after every control is set, so the enabled and visible states match the loaded
        ' values.
        UpdateEnabled()
    End Sub

    ''' <summary>
    ''' A date, with its time when it has one (absences scheduled by the hour).
    ''' </summary>
    Friend Shared Function DateText(value As Date) As String
        ' A value at exactly 00:00 shows only its date, and one at 14:00 shows the short date and
        ' time.
        Return If(value.TimeOfDay = TimeSpan.Zero, value.ToShortDateString, value.ToString("g"))
    End Function

    ''' <summary>
    ''' "HH:mm" on today's date, or the given time when the text is empty.
    ''' </summary>
    Private Shared Function TimeOf(hhmm As String, fallback As Date) As Date
        If String.IsNullOrEmpty(hhmm) Then Return fallback
        ' Only the time of day of the result is used later, so anchoring it on today does no harm.
        ' Text that is not a valid time throws here.
        Return Today + TimeSpan.Parse(hhmm, CultureInfo.InvariantCulture)
    End Function

    Private Sub ReadControls(target As UserPropertiesInfo)
        With target
            .eMail = _user.Mail
            .SAMAccountName = _user.Login
            .OutOfOffice = jcbOOF.Checked
            ' An out-of-office absence covers whole days and clears the time texts. Otherwise the
            ' date of each date picker is combined with the time of its time picker. For example,
            ' start time 08:30 gives From at 08:30 and TFrom "08:30".
            If .OutOfOffice Then
                .From = jsccStartDate.Value.Date
                .To = jsccEndDate.Value.Date
                .TFrom = String.Empty
                .TTo = String.Empty
            Else
                .From = jsccStartDate.Value.Date + jsccStartTime.Value.TimeOfDay
                .To = jsccEndDate.Value.Date + jsccEndTime.Value.TimeOfDay
                .TFrom = jsccStartTime.Value.ToString("HH:mm")
                .TTo = jsccEndTime.Value.ToString("HH:mm")
            End If
            ' The switch moment is built the same way, from the date of one picker and the time of
            ' day of the other.
            .Switchfrom = jsccSwitchDate.Value.Date + jsccSwitchTime.Value.TimeOfDay
            .UserTimezone = cboTimezone.Text
            .Notes = cboNotes.Text
            .Category = cboCategory.Text
            .Template = cboTemplate.Text
            .NoteXtnd = tbnotesXtnd.Text
            .Forward = tbForward.Text
            ' Falls back to type 0 when neither button 1 nor button 2 is checked, mirroring Init.
            .AppointmentType = If(rbAppointmenttype1.Checked, 1, If(rbAppointmenttype2.Checked, 2, 0))
            ' Reverses the mapping in Init: unchecked gives 0, known senders only gives 1, and all
            ' gives 2.
            .ExtSend = If(Not cbSendOutside.Checked, 0, If(rbSendJustKnown.Checked, 1, 2))
        End With
    End Sub

    Private Sub UpdateEnabled()
        jsccStartTime.Enabled = jcbSched.Checked
        jsccEndTime.Enabled = jcbSched.Checked
        rbSendAll.Enabled = cbSendOutside.Checked
        rbSendJustKnown.Enabled = cbSendOutside.Checked
        lbMessageInternal.Visible = Not cbUseSameMessage.Checked
        tbPreviewInternal.Visible = Not cbUseSameMessage.Checked
    End Sub

    Private Sub Options_Changed(sender As Object, e As EventArgs) Handles jcbSched.CheckedChanged, cbSendOutside.CheckedChanged, cbUseSameMessage.CheckedChanged
        UpdateEnabled()
    End Sub

    ''' <summary>
    ''' A subject from the list brings its category along.
    ''' </summary>
    Private Sub cboNotes_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboNotes.SelectedIndexChanged
        ' The first subject of the startup language whose text equals the choice sets the
        ' category. Typed text that matches no subject leaves the category unchanged.
        For Each s As clsSubject In gSettings.hk.DEFSubject_All_Languages
            If s.Recognition.ToLower = mySettingsOof.INI_StartUpLanguage.ToLower AndAlso s.Subject = cboNotes.Text Then
                cboCategory.Text = s.Category
                Exit For
            End If
        Next
    End Sub

    Private Sub uiSwitchOnNow_Click(sender As Object, e As EventArgs) Handles uiSwitchOnNow.Click
        jsccSwitchDate.Value = Today
        ' Only the time of day of this value is combined with the switch date in ReadControls.
        jsccSwitchTime.Value = Now
    End Sub

    Private Sub bnUseFromTime_Click(sender As Object, e As EventArgs) Handles bnUseFromTime.Click
        jsccSwitchDate.Value = jsccStartDate.Value
        ' A scheduled absence switches at its start time; otherwise it switches at midnight of the
        ' start date.
        jsccSwitchTime.Value = If(jcbSched.Checked, jsccStartTime.Value, jsccStartDate.Value.Date)
    End Sub

    Private Sub btRecurrence_Click(sender As Object, e As EventArgs) Handles btRecurrence.Click
        fRecurrence = New frmRecurrence
        ' The recurrence dialog is seeded with the start date, and its result is not read here.
        fRecurrence.Init(jsccStartDate.Value.Date)
        fRecurrence.ShowDialog(Me)
        fRecurrence = Nothing
    End Sub

    Private Sub tbUser_ButtonClick(sender As Object, e As EventArgs) Handles tbUser.ButtonClick
        Dim u As OofUser = AdressList.PickUser(Me)
        If u IsNot Nothing Then
            _user = u
            ' Dropping the absences makes the next preview load those of the newly picked user.
            _dates = Nothing
            tbUser.Text = u.OurDisplayName
        End If
    End Sub

    Private Sub tbForward_ButtonClick(sender As Object, e As EventArgs) Handles tbForward.ButtonClick
        Dim u As OofUser = AdressList.PickUser(Me)
        ' The forward field receives the display name, not the mail address.
        If u IsNot Nothing Then tbForward.Text = u.OurDisplayName
    End Sub

    ''' <summary>
    ''' Fills the template's variables for the absence as entered, without storing anything.
    ''' </summary>
    Private Sub btPreview_Click(sender As Object, e As EventArgs) Handles btPreview.Click
        If _user Is Nothing OrElse String.IsNullOrEmpty(cboTemplate.Text) Then Exit Sub
        Cursor = Cursors.WaitCursor
        ' The preview works on a clone, so Info changes only on OK.
        Dim a As UserPropertiesInfo = CType(Info.Clone(), UserPropertiesInfo)
        ReadControls(a)
        If _dates Is Nothing Then _dates = gSettings.cWS.Service_Appointments_Get(_user.Mail)
        Dim html As String = gSettings.cWS.Service_Template_Read(cboTemplate.Text)
        Dim res As New UserResource(_user)
        ' ReadControls sets Forward but not ForwardInfoOnly or ToMeToo, so those two keep the
        ' values of the absence as loaded.
        Dim fwd As New ForwardInfo With {.AltRecipient = a.Forward, .InfoOnly = a.ForwardInfoOnly, .DeliverAndRedirect = a.ToMeToo}
        tbPreview.Text = UserPreView.HtmlToText(res.ReplaceTextVariables(cboTemplate.Text, html, _dates, fwd, a, True, gSettings.hk))
        ' This call differs from the one above only in the boolean argument. Its text goes to the
        ' internal preview, which is visible only when cbUseSameMessage is off.
        tbPreviewInternal.Text = UserPreView.HtmlToText(res.ReplaceTextVariables(cboTemplate.Text, html, _dates, fwd, a, False, gSettings.hk))
        Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' The user and the subject are required; without them the dialog stays open.
    ''' </summary>
    Private Sub btOk_Click(sender As Object, e As EventArgs) Handles btOk.Click
        If _user Is Nothing OrElse String.IsNullOrEmpty(cboNotes.Text) Then Exit Sub
        ReadControls(Info)
        DialogResult = DialogResult.OK
    End Sub

    Private Sub DateEditorForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Required inputs share the colour of the "input required" label.
        tbUser.BackColor = modSome.RColor
        cboNotes.BackColor = modSome.RColor
        lblInputRequired.BackColor = modSome.RColor
    End Sub

End Class
