' Drives one mailbox user's out-of-office settings, forwarding and stored absence appointments,
' talking to the mailbox through gSettings.cWS and a UserResource. HandleOoFState is the main
' path: it gathers the user's stored appointments, takes the first one that is in time, builds the
' reply texts from a template, sets the period, state, audience and forwarding, and writes only
' what changed. When no appointment applies, it clears the out-of-office state instead. The other
' methods force a state for every user, write initial replies, re-apply an active state by
' switching it off and on, or move stored appointments from one mail address to another. All of
' them share the UserAppointments field and global settings such as SelectedTemplate_in_Mainform,
' so each call refills or clears that list before using it.
Imports NLog
Imports Independentsoft
Imports System.Net.Mail

Public Class clsHandleUser

#Region "Variables"

    ''' <summary>
    ''' One logger is shared by every instance. Only HandleOoFState puts the per-user process id
    ''' into its messages; the other methods name the user directly.
    ''' </summary>
    Private Shared Log As Logger = LogManager.GetCurrentClassLogger()

    ''' <summary>
    ''' Working list reused by every method of the instance. Most methods clear or replace it before
    ''' use. HandleOoFInit passes it on unchanged, so it holds whatever an earlier call on this
    ''' instance left in it. Clear before a reassignment empties the list object held until then,
    ''' not the new one.
    ''' </summary>
    Private UserAppointments As List(Of UserPropertiesInfo) = New List(Of UserPropertiesInfo)

    Private _user As OofUser
    ''' <summary>
    ''' Read only in HandleOoFState, to fetch the OWA signature; every other call goes to the
    ''' resource passed in as an argument.
    ''' </summary>
    Private _resource As UserResource
    ''' <summary>
    ''' Set by the constructor to the given process id, a dash and the user's mail, e.g. "P7" and
    ''' "a@x" give "P7-a@x". Only HandleOoFState logs it.
    ''' </summary>
    Private _processId As String

#End Region

#Region "Constructor"

#End Region

#Region "Get-Requests"

    ''' <summary>
    ''' user must not be Nothing, because its Mail is read at once to build the process id. The
    ''' stored user and resource do not replace the arguments that the public methods take.
    ''' </summary>
    Public Sub New(user As OofUser, resource As UserResource, ProcessId As String)
        _user = user
        _resource = resource
        _processId = ProcessId & "-" & user.Mail
    End Sub

#End Region

#Region "Change Appointment"

    ''' <summary>
    ''' Category following appointments
    ''' </summary>
    ''' <param name="user">User which should be checked</param>
    ''' <remarks></remarks>
    Public Sub CategoryAppointments(user As OofUser)
        ' For each appointment from GetAppointmentsFromMailbox (called with 360) whose Categories
        ' contains SelectedCategory_in_Mainform, the item is fetched by id and then updated. A
        ' failure on one item is logged and the loop goes on, so the final count is the number of
        ' updates that returned without an exception.
        Log.Debug($"Check User {user.OurDisplayName}. Category: {SelectedCategory_in_Mainform}.")

        Dim AppointmentList As List(Of clsAppointmentReturn) = gSettings.cWS.GetAppointmentsFromMailbox(user.Mail, 360)
        Log.Debug($"Check User {user.OurDisplayName}. Appointment count: {AppointmentList.Count - 1}.")

        Dim iCount As Integer = 0
        For i As Integer = 0 To AppointmentList.Count - 1
            If AppointmentList(i).Categories.Contains(SelectedCategory_in_Mainform) Then

                Try
                    ' Fetched only to supply the subject and start time for the log line. If this
                    ' call throws, the update below is skipped for this item.
                    Dim Appointment As Independentsoft.Exchange.Appointment = gSettings.cWS.ewsService.GetAppointment(AppointmentList(i).ItemID)

                    Dim prop As Exchange.Property = New Exchange.Property(Independentsoft.Exchange.AppointmentPropertyPath.BusyStatus, ChangeCategory_to_in_Mainform)
                    gSettings.cWS.ewsService.UpdateItem(AppointmentList(i).ItemID, prop)
                    ' Counted after the update, so failed updates are not counted.
                    iCount += 1
                    Log.Debug($"Changed User {user.OurDisplayName}. Appointment subject: {Appointment.Subject} Starttime: {Appointment.StartTime}.")
                Catch ex As Exception
                    Log.Error($"ERROR changing appointment for user {user.OurDisplayName}: {ex.Message}")
                End Try
            End If
        Next
        Log.Debug($"User {user.OurDisplayName}. Appointments changed: {iCount}.")
    End Sub

    ''' <summary>
    ''' Initiate the change of appointments
    ''' </summary>
    ''' <param name="user">User which should be checked fro reorganisation</param>
    ''' <remarks></remarks>
    Public Sub ReorganizeAppointments(user As OofUser)
        ' SelectedTemplate_in_Mainform holds a command here. "/replacemail:from;to" moves the
        ' stored appointments of one address to the other. "/replacemailx:old;new" derives both
        ' addresses from the user's mail. "/resave" re-creates the user's own appointments. Every
        ' branch that does not exit early ends in the reload loop at the end of the method, and so
        ' does a command that matches no prefix.
        If String.IsNullOrEmpty(SelectedTemplate_in_Mainform) Then
            Log.Debug("Replace-Mail: Error - Wrong number of arguments. No action taken.")
            Exit Sub
        End If

        ' The prefix test is case-sensitive. The mail test ignores case and only looks for the
        ' user's mail anywhere in the command; the exact from/to check below then decides. A user
        ' whose mail is not found falls through the other prefixes, which cannot match, so only
        ' the final reload runs.
        If SelectedTemplate_in_Mainform.StartsWith("/replacemail:") AndAlso SelectedTemplate_in_Mainform.ToLower.Contains(user.Mail.ToLower) Then
            ' Mid counts from 1, so position 14 starts right after the 13-character
            ' "/replacemail:". For example, "/replacemail:a@x;b@x" gives {"a@x", "b@x"}.
            Dim aCalendarChange() As String = Mid(SelectedTemplate_in_Mainform, 14).Split(";")
            ' Exactly two parts are required. A command with no ";" or with two of them goes to
            ' the else branch, which logs and exits without the final reload.
            If aCalendarChange.Length = 2 Then
                Dim sfromMail As String = aCalendarChange(0)
                Dim stoMail As String = aCalendarChange(1)
                ' The comparison ignores case. The user must be either the source or the target;
                ' otherwise nothing is rewritten, but the final reload still runs.
                If sfromMail.ToLower = user.Mail.ToLower Or stoMail.ToLower = user.Mail.ToLower Then

                    Log.Debug($"Replace-Mail for {user.OurDisplayName} -- from: {sfromMail} to: {stoMail}")

                    UserAppointments.Clear()
                    ' Only the appointments stored under the source address are read and rewritten
                    ' in this branch.
                    UserAppointments = gSettings.cWS.Service_Appointments_Get(sfromMail)

                    ' A non-empty ChangeKey marks an entry that is treated as part of a recurring
                    ' series. A key is recorded only after its master has been re-created, so
                    ' later entries with the same key are just logged as skipped.
                    Dim ChangeKeyList As List(Of String) = New List(Of String)
                    For i As Integer = 0 To UserAppointments.Count - 1
                        Dim appointment As UserPropertiesInfo = UserAppointments(i)

                        ' Prefix of the per-entry log line. For example, the third of ten entries
                        ' gives "Replace-Mail: Appointment 3 from 10 (date …) -- ". The outcome
                        ' text is appended to it, and the line is logged once per entry.
                        Dim sHinzu As String = String.Format("Replace-Mail: Appointment {0} from {1} (date {2} - {3}) -- ", i + 1, UserAppointments.Count, appointment.From.ToShortDateString, appointment.To.ToShortDateString)

                        Try
                            If Not String.IsNullOrEmpty(appointment.ChangeKey) Then
                                If Not ChangeKeyList.Contains(appointment.ChangeKey) Then
                                    Try
                                        ' The entry's ExchangeID and ChangeKey build a
                                        ' recurring-master id. Its Recurrence is kept and handed
                                        ' to Service_Appointment_Create together with the
                                        ' rewritten record.
                                        Dim recAppointmentMasterID As Exchange.RecurringMasterItemId = New Exchange.RecurringMasterItemId(appointment.ExchangeID, appointment.ChangeKey)
                                        Dim recAppointment As Exchange.Appointment = gSettings.cWS.myServiceService.GetAppointment(recAppointmentMasterID)
                                        Dim recLastTimes As Exchange.Recurrence = recAppointment.Recurrence
                                        ' The stored record is looked up by the master's own item
                                        ' id, not by the entry's id, so the delete and the create
                                        ' below act on the series record.
                                        Dim SavedAppointment As UserPropertiesInfo = gSettings.cWS.Service_Appointment_GetByExchangeID(recAppointment.ItemId.Id)

                                        SavedAppointment.SAMAccountName = stoMail
                                        SavedAppointment.eMail = stoMail
                                        ' The delete comes first, then a 500 ms pause, then the
                                        ' create. If the create throws after the delete, the old
                                        ' record is gone and only the error text is logged.
                                        gSettings.cWS.Service_Appointment_Delete(recAppointment.ItemId.Id)
                                        Threading.Thread.Sleep(500)

                                        gSettings.cWS.Service_Appointment_Create(SavedAppointment, recLastTimes)

                                        ' The key is recorded only on success. A
                                        ' ServiceRequestException from any step above is caught
                                        ' silently: the key stays unrecorded, so a later entry
                                        ' with the same key tries again, and the log line has no
                                        ' outcome text.
                                        ChangeKeyList.Add(appointment.ChangeKey)
                                        sHinzu += "OK (recurring master item)"

                                    Catch e2 As Exchange.ServiceRequestException
                                        ' Do nothing
                                    Catch ex As Exception
                                        sHinzu += "ERROR in recurring item - " & ex.ToString
                                    End Try
                                Else
                                    sHinzu += "Skipped - recurring master already processed."
                                End If
                            Else
                                Try
                                    ' An entry without a change key is handled as a single
                                    ' appointment. The stored record replaces the list entry, gets
                                    ' the target mail as both SAMAccountName and eMail, and is
                                    ' then deleted and created again with no recurrence.
                                    Dim SavedAppointment As UserPropertiesInfo = gSettings.cWS.Service_Appointment_GetByExchangeID(appointment.ExchangeID)
                                    appointment = SavedAppointment

                                    appointment.SAMAccountName = stoMail
                                    appointment.eMail = stoMail
                                    gSettings.cWS.Service_Appointment_Delete(appointment.ExchangeID)
                                    Threading.Thread.Sleep(500)

                                    gSettings.cWS.Service_Appointment_Create(appointment, Nothing)

                                    sHinzu += "OK (single item)"
                                Catch ex As Exception
                                    sHinzu += "ERROR in single item - " & ex.ToString
                                End Try
                            End If
                        Catch ex As Exception
                            ' This catch only sees failures outside the inner try blocks, such as
                            ' the empty-key or ChangeKeyList checks.
                            sHinzu += "ERROR - " & ex.ToString
                        End Try

                        ' Logged at Info level here. The /replacemailx, /resave and in-code
                        ' variants log the same kind of line at Error level whatever the outcome.
                        Log.Info("ReorganizeAppointments: " & sHinzu)
                    Next

                End If
            Else
                ' Reached when the split does not give exactly two parts. The method ends before
                ' the final reload.
                Log.Debug("Replace-Mail: Error - Wrong number of arguments. No action taken.")
                Exit Sub
            End If

        ElseIf SelectedTemplate_in_Mainform.StartsWith("/replacemailx:") Then
            ' Position 15 skips the 14-character prefix "/replacemailx:". The two parts are
            ' address fragments, not full addresses.
            Dim aCalendarChange() As String = Mid(SelectedTemplate_in_Mainform, 15).Split(";")
            If aCalendarChange.Length = 2 Then
                Dim aCalendarChange_Var As New clsOoFReplacement
                ' Each fragment goes through ReplaceTxTVariable for this user before use. If
                ' either result is empty, the method ends without logging and without the final
                ' reload.
                aCalendarChange(0) = aCalendarChange_Var.ReplaceTxTVariable(user, aCalendarChange(0), False, gSettings.hk)
                aCalendarChange(1) = aCalendarChange_Var.ReplaceTxTVariable(user, aCalendarChange(1), False, gSettings.hk)

                If Not String.IsNullOrEmpty(aCalendarChange(0)) AndAlso Not String.IsNullOrEmpty(aCalendarChange(1)) Then
                    ' If the user's mail is a@new and the parts are "old" and "new", then
                    ' sfromMail is a@old and stoMail stays a@new. A mail holding neither
                    ' fragment gives sfromMail = stoMail = user.Mail and is left out.
                    Dim sfromMail As String = user.Mail.Replace(aCalendarChange(1), aCalendarChange(0))
                    Dim stoMail As String = user.Mail.Replace(aCalendarChange(0), aCalendarChange(1))
                    ' Either side equal to the mail is enough, so the user may still hold the old
                    ' address. For mail a@old with parts "old" and "new", sfromMail stays a@old
                    ' and stoMail becomes a@new, so the user passes.
                    If (sfromMail = user.Mail Or stoMail = user.Mail) AndAlso sfromMail <> stoMail Then

                        Log.Debug($"Replace-Mail for {user.OurDisplayName} -- from: {sfromMail} to: {stoMail}")

                        ' Two passes run. The first rewrites the records stored under the old
                        ' address; the second re-saves the records already under the new address.
                        ' Both end up owned by stoMail with their forward fields converted.
                        ' ChangeKeyList starts empty in each pass.
                        For iX As Integer = 0 To 1

                            UserAppointments.Clear()
                            If iX = 0 Then UserAppointments = gSettings.cWS.Service_Appointments_Get(sfromMail)
                            If iX = 1 Then UserAppointments = gSettings.cWS.Service_Appointments_Get(stoMail)

                            Dim ChangeKeyList As List(Of String) = New List(Of String)
                            For i As Integer = 0 To UserAppointments.Count - 1
                                Dim appointment As UserPropertiesInfo = UserAppointments(i)

                                Dim sHinzu As String = String.Format("Replace-Mail: Appointment {0} from {1} (date {2} - {3}) -- ", i + 1, UserAppointments.Count, appointment.From.ToShortDateString, appointment.To.ToShortDateString)

                                Try
                                    If Not String.IsNullOrEmpty(appointment.ChangeKey) Then
                                        If Not ChangeKeyList.Contains(appointment.ChangeKey) Then
                                            Try
                                                Dim recAppointmentMasterID As Exchange.RecurringMasterItemId = New Exchange.RecurringMasterItemId(appointment.ExchangeID, appointment.ChangeKey)
                                                Dim recAppointment As Exchange.Appointment = gSettings.cWS.myServiceService.GetAppointment(recAppointmentMasterID)
                                                Dim recLastTimes As Exchange.Recurrence = recAppointment.Recurrence
                                                Dim SavedAppointment As UserPropertiesInfo = gSettings.cWS.Service_Appointment_GetByExchangeID(recAppointment.ItemId.Id)

                                                SavedAppointment.SAMAccountName = stoMail
                                                SavedAppointment.eMail = stoMail

                                                ' Forward and ForwardDGN are taken from the list
                                                ' entry, not from the stored record, and the old
                                                ' fragment in them is replaced by the new one, e.g.
                                                ' "b@old" becomes "b@new". A Nothing value here
                                                ' throws, and the entry is logged as an error in a
                                                ' recurring item.
                                                SavedAppointment.Forward = appointment.Forward.Replace(aCalendarChange(0), aCalendarChange(1))
                                                SavedAppointment.ForwardDGN = appointment.ForwardDGN.Replace(aCalendarChange(0), aCalendarChange(1))

                                                gSettings.cWS.Service_Appointment_Delete(recAppointment.ItemId.Id)
                                                Threading.Thread.Sleep(500)

                                                gSettings.cWS.Service_Appointment_Create(SavedAppointment, recLastTimes)

                                                ChangeKeyList.Add(appointment.ChangeKey)
                                                sHinzu += "OK (recurring master item)"

                                            Catch e2 As Exchange.ServiceRequestException
                                                ' Do nothing
                                            Catch ex As Exception
                                                sHinzu += "ERROR in recurring item - " & ex.ToString
                                            End Try
                                        Else
                                            sHinzu += "Skipped - recurring master already processed."
                                        End If
                                    Else
                                        Try
                                            Dim SavedAppointment As UserPropertiesInfo = gSettings.cWS.Service_Appointment_GetByExchangeID(appointment.ExchangeID)
                                            appointment = SavedAppointment

                                            appointment.SAMAccountName = stoMail
                                            appointment.eMail = stoMail

                                            ' Here the stored record's own forward values are
                                            ' converted, because the entry was replaced by that
                                            ' record just above.
                                            appointment.Forward = appointment.Forward.Replace(aCalendarChange(0), aCalendarChange(1))
                                            appointment.ForwardDGN = appointment.ForwardDGN.Replace(aCalendarChange(0), aCalendarChange(1))

                                            gSettings.cWS.Service_Appointment_Delete(appointment.ExchangeID)
                                            Threading.Thread.Sleep(500)

                                            gSettings.cWS.Service_Appointment_Create(appointment, Nothing)

                                            sHinzu += "OK (single item)"
                                        Catch ex As Exception
                                            sHinzu += "ERROR in single item - " & ex.ToString
                                        End Try
                                    End If
                                Catch ex As Exception
                                    sHinzu += "ERROR - " & ex.ToString
                                End Try

                                Log.Error(sHinzu)
                            Next

                        Next
                    End If
                Else
                    ' An empty fragment after the variable replacement ends the method silently,
                    ' skipping the final reload.
                    Exit Sub
                End If
            Else
                Log.Debug("Replace-Mail: Error - Wrong number of arguments. No action taken.")
                Exit Sub
            End If
        ElseIf SelectedTemplate_in_Mainform.StartsWith("/resave") Then
            ' Any command starting with "/resave" re-creates each of the user's stored
            ' appointments with SAMAccountName and eMail set to the user's mail. It uses the same
            ' delete, pause and create steps and the same change-key skipping, and leaves the
            ' forward fields as stored.
            Log.Debug("ReSave")

            UserAppointments.Clear()
            UserAppointments = gSettings.cWS.Service_Appointments_Get(user.Mail)

            Dim ChangeKeyList As List(Of String) = New List(Of String)
            For i As Integer = 0 To UserAppointments.Count - 1
                Dim appointment As UserPropertiesInfo = UserAppointments(i)

                Dim sHinzu As String = String.Format("Resave-Mail: Appointment {0} from {1} (date {2} - {3}) -- ", i + 1, UserAppointments.Count, appointment.From.ToShortDateString, appointment.To.ToShortDateString)

                Try
                    If Not String.IsNullOrEmpty(appointment.ChangeKey) Then
                        If Not ChangeKeyList.Contains(appointment.ChangeKey) Then
                            Try
                                Dim recAppointmentMasterID As Exchange.RecurringMasterItemId = New Exchange.RecurringMasterItemId(appointment.ExchangeID, appointment.ChangeKey)
                                Dim recAppointment As Exchange.Appointment = gSettings.cWS.myServiceService.GetAppointment(recAppointmentMasterID)
                                Dim recLastTimes As Exchange.Recurrence = recAppointment.Recurrence
                                Dim SavedAppointment As UserPropertiesInfo = gSettings.cWS.Service_Appointment_GetByExchangeID(recAppointment.ItemId.Id)

                                SavedAppointment.SAMAccountName = user.Mail
                                SavedAppointment.eMail = user.Mail
                                gSettings.cWS.Service_Appointment_Delete(recAppointment.ItemId.Id)
                                Threading.Thread.Sleep(500)

                                gSettings.cWS.Service_Appointment_Create(SavedAppointment, recLastTimes)

                                ChangeKeyList.Add(appointment.ChangeKey)
                                sHinzu += "OK (recurring master item)"

                            Catch e2 As Exchange.ServiceRequestException
                                ' Do nothing
                            Catch ex As Exception
                                sHinzu += "ERROR in recurring item - " & ex.ToString
                            End Try
                        Else
                            sHinzu += "Skipped - recurring master already processed."
                        End If
                    Else
                        Try
                            Dim SavedAppointment As UserPropertiesInfo = gSettings.cWS.Service_Appointment_GetByExchangeID(appointment.ExchangeID)
                            appointment = SavedAppointment

                            appointment.SAMAccountName = user.Mail
                            appointment.eMail = user.Mail
                            gSettings.cWS.Service_Appointment_Delete(appointment.ExchangeID)
                            Threading.Thread.Sleep(500)

                            gSettings.cWS.Service_Appointment_Create(appointment, Nothing)

                            sHinzu += "OK (single item)"
                        Catch ex As Exception
                            sHinzu += "ERROR in single item - " & ex.ToString
                        End Try
                    End If
                Catch ex As Exception
                    sHinzu += "ERROR - " & ex.ToString
                End Try

                Log.Error(sHinzu)
            Next

        End If

        ' Runs after every branch that did not exit. Each entry's full record is loaded by
        ' ExchangeID. For entries with a change key, From, To and Switchfrom are copied from the
        ' list entry onto the loaded record. The result is held only in the loop variable.
        Log.Debug($"Reorganization Check User {user.OurDisplayName}.")

        UserAppointments.Clear()
        UserAppointments = gSettings.cWS.Service_Appointments_Get(user.Mail)

        For i As Integer = 0 To UserAppointments.Count() - 1
            Log.Debug($"Reorganization Appointment {i + 1} von {UserAppointments.Count}.")
            Dim appointment As UserPropertiesInfo = UserAppointments(i)
            If (String.IsNullOrEmpty(appointment.ChangeKey)) Then
                appointment = gSettings.cWS.Service_Appointment_GetByExchangeID(appointment.ExchangeID)
            Else
                Dim T As UserPropertiesInfo = UserAppointments(i)
                Dim SavedAppointment As UserPropertiesInfo = gSettings.cWS.Service_Appointment_GetByExchangeID(appointment.ExchangeID)

                SavedAppointment.From = appointment.From
                SavedAppointment.To = appointment.To
                SavedAppointment.Switchfrom = appointment.Switchfrom

                appointment = SavedAppointment
            End If
        Next
    End Sub

    ''' <summary>
    ''' Initiate the change of appointments
    ''' </summary>
    ''' <param name="user">User which should be checked fro reorganisation</param>
    ''' <remarks></remarks>
    Public Sub ReorganizeAppointmentsInCode(user As OofUser, sFromMailParam As String, sToMailParam As String)
        ' Runs the same two-pass address rewrite as the /replacemailx command, but takes the
        ' fragments from the parameters instead of the form's command text, and has no reload loop
        ' at the end.
        Dim aReplaceMail() As String = {sFromMailParam, sToMailParam}
        If aReplaceMail.Length = 2 Then
            Dim aReplaceMail_Var As New clsOoFReplacement
            aReplaceMail(0) = aReplaceMail_Var.ReplaceTxTVariable(user, aReplaceMail(0), False, gSettings.hk)
            aReplaceMail(1) = aReplaceMail_Var.ReplaceTxTVariable(user, aReplaceMail(1), False, gSettings.hk)

            If Not String.IsNullOrEmpty(aReplaceMail(0)) AndAlso Not String.IsNullOrEmpty(aReplaceMail(1)) Then
                Dim sfromMail As String = user.Mail.Replace(aReplaceMail(1), aReplaceMail(0))
                Dim stoMail As String = user.Mail.Replace(aReplaceMail(0), aReplaceMail(1))
                ' Unlike the command branch, this condition does not require the two addresses to
                ' differ. If neither fragment occurs in the mail, both addresses equal it and both
                ' passes re-save the user's own records.
                If sfromMail = user.Mail Or stoMail = user.Mail Then

                    Log.Debug($"Replace-Mail for {user.OurDisplayName} -- from: {sfromMail} to: {stoMail}")

                    For iX As Integer = 0 To 1

                        UserAppointments.Clear()
                        If iX = 0 Then UserAppointments = gSettings.cWS.Service_Appointments_Get(sfromMail)
                        If iX = 1 Then UserAppointments = gSettings.cWS.Service_Appointments_Get(stoMail)

                        Dim ChangeKeyList As List(Of String) = New List(Of String)
                        For i As Integer = 0 To UserAppointments.Count - 1
                            Dim appointment As UserPropertiesInfo = UserAppointments(i)

                            Dim sHinzu As String = String.Format("Replace-Mail: Appointment {0} from {1} (date {2} - {3}) -- ", i + 1, UserAppointments.Count, appointment.From.ToShortDateString, appointment.To.ToShortDateString)

                            Try
                                If Not String.IsNullOrEmpty(appointment.ChangeKey) Then
                                    If Not ChangeKeyList.Contains(appointment.ChangeKey) Then
                                        Try
                                            Dim recAppointmentMasterID As Exchange.RecurringMasterItemId = New Exchange.RecurringMasterItemId(appointment.ExchangeID, appointment.ChangeKey)
                                            Dim recAppointment As Exchange.Appointment = gSettings.cWS.myServiceService.GetAppointment(recAppointmentMasterID)
                                            Dim recLastTimes As Exchange.Recurrence = recAppointment.Recurrence
                                            Dim SavedAppointment As UserPropertiesInfo = gSettings.cWS.Service_Appointment_GetByExchangeID(recAppointment.ItemId.Id)

                                            SavedAppointment.SAMAccountName = stoMail
                                            SavedAppointment.eMail = stoMail

                                            ' As in the command branch, forward values come from
                                            ' the list entry, with the first fragment replaced by
                                            ' the second.
                                            SavedAppointment.Forward = appointment.Forward.Replace(aReplaceMail(0), aReplaceMail(1))
                                            SavedAppointment.ForwardDGN = appointment.ForwardDGN.Replace(aReplaceMail(0), aReplaceMail(1))

                                            gSettings.cWS.Service_Appointment_Delete(recAppointment.ItemId.Id)
                                            Threading.Thread.Sleep(500)

                                            gSettings.cWS.Service_Appointment_Create(SavedAppointment, recLastTimes)

                                            ChangeKeyList.Add(appointment.ChangeKey)
                                            sHinzu += "OK (recurring master item)"

                                        Catch e2 As Exchange.ServiceRequestException
                                            ' Do nothing
                                        Catch ex As Exception
                                            sHinzu += "ERROR in recurring item - " & ex.ToString
                                        End Try
                                    Else
                                        sHinzu += "Skipped - recurring master already processed."
                                    End If
                                Else
                                    Try
                                        Dim SavedAppointment As UserPropertiesInfo = gSettings.cWS.Service_Appointment_GetByExchangeID(appointment.ExchangeID)
                                        appointment = SavedAppointment

                                        appointment.SAMAccountName = stoMail
                                        appointment.eMail = stoMail

                                        appointment.Forward = appointment.Forward.Replace(aReplaceMail(0), aReplaceMail(1))
                                        appointment.ForwardDGN = appointment.ForwardDGN.Replace(aReplaceMail(0), aReplaceMail(1))

                                        gSettings.cWS.Service_Appointment_Delete(appointment.ExchangeID)
                                        Threading.Thread.Sleep(500)

                                        gSettings.cWS.Service_Appointment_Create(appointment, Nothing)

                                        sHinzu += "OK (single item)"
                                    Catch ex As Exception
                                        sHinzu += "ERROR in single item - " & ex.ToString
                                    End Try
                                End If
                            Catch ex As Exception
                                sHinzu += "ERROR - " & ex.ToString
                            End Try

                            Log.Error(sHinzu)
                        Next

                    Next
                End If
            End If
        Else
            Log.Debug("Replace-Mail: Error - Wrong number of arguments. No action taken.")
            Exit Sub
        End If
    End Sub

#End Region

#Region "Handle OOF States"

    ''' <summary>
    ''' Reset -- AFTER_BACK -- OOF state back to normal
    ''' </summary>
    ''' <param name="user"></param>
    ''' <remarks></remarks>
    Public Sub HandleOoFReset(user As OofUser, resource As UserResource)
        ' Re-applies an active out-of-office state by switching it off and on. Enabled goes to
        ' Disabled and back to Enabled; Scheduled goes to Disabled and back to Scheduled with its
        ' saved duration. Each write is followed by a read-back into user.OofSettings, so the
        ' later checks see the state the resource reports.
        If user.OofSettings.State = Exchange.OutOfOfficeState.Enabled Then
            Log.Info($"Reseting Out-of-Office state 200x: {user.Mail}")
            user.OofSettings.State = Exchange.OutOfOfficeState.Disabled

            Try
                ' Line breaks are normalised: LF characters are removed, then the remaining CR
                ' characters become Environment.NewLine. "a" CR LF "b" ends as "a", NewLine, "b",
                ' while a bare "a" LF "b" becomes "ab". A missing reply body throws, which is only
                ' logged.
                user.OofSettings.ExternalReply.Message = user.OofSettings.ExternalReply.Message.Replace(vbLf, "")
                user.OofSettings.ExternalReply.Message = user.OofSettings.ExternalReply.Message.Replace(vbCr, Environment.NewLine)
            Catch ex As Exception
                Log.Error($"External-Reply NOTHING")
            End Try
            Try
                user.OofSettings.InternalReply.Message = user.OofSettings.InternalReply.Message.Replace(vbLf, "")
                user.OofSettings.InternalReply.Message = user.OofSettings.InternalReply.Message.Replace(vbCr, Environment.NewLine)
            Catch ex As Exception
                Log.Error($"Internal-Reply NOTHING")
            End Try

            ' The write is followed by Delay(DelayTime) before the read-back. The value read back
            ' then replaces user.OofSettings for the rest of the method.
            resource.SetOofSettings(user.OofSettings, gSettings.hk)
            Delay(DelayTime)
            user.OofSettings = resource.GetOofSettings(False, gSettings.hk)

            Log.Info($"Out-of-Office state -- Should be Disabled: {user.OofSettings.State.ToString}" & " Delay: " & DelayTime.ToString)

            Delay(DelayTime)
            ' Up to three attempts to re-enable. From the second attempt on, Delay(2) runs before
            ' and after the write. The loop stops as soon as the read-back state is anything but
            ' Disabled, so a Scheduled result also ends it.
            For i As Integer = 1 To 3
                user.OofSettings.State = Exchange.OutOfOfficeState.Enabled

                Log.Debug("Out-of-Office TryTime: " & i.ToString)
                If i > 1 Then
                    Delay(2)
                End If
                resource.SetOofSettings(user.OofSettings, gSettings.hk)
                If i > 1 Then
                    Delay(2)
                End If
                user.OofSettings = resource.GetOofSettings(False, gSettings.hk)
                Log.Info($"Out-of-Office state -- Should be Enabled: {user.OofSettings.State.ToString}")
                If user.OofSettings.State <> Exchange.OutOfOfficeState.Disabled Then
                    Exit For
                End If
            Next

            ' Still Disabled after three attempts: a report naming the login is sent through
            ' EndWithSendEMailReport.
            If user.OofSettings.State = Exchange.OutOfOfficeState.Disabled Then
                EndWithSendEMailReport("user: " & user.Login & " Wrong State in OOF-Manager (Reset: Normal)", gSettings.hk)
            End If

        End If

        ' Tested on the state just read back. If re-enabling above came back as Scheduled, this
        ' block runs as well.
        If user.OofSettings.State = Exchange.OutOfOfficeState.Scheduled Then
            Log.Debug($"Reseting SCHEDULED Out-of-Office state: {user.Mail}")

            ' Holds the settings from before the disable. Because the read-back below replaces
            ' user.OofSettings, its Duration is put back on each retry.
            Dim userDurationTemp As Exchange.OutOfOffice = user.OofSettings
            user.OofSettings.State = Exchange.OutOfOfficeState.Disabled

            resource.SetOofSettings(user.OofSettings, gSettings.hk)
            ' Unlike the Enabled path, there is no delay between this write and its read-back; the
            ' delay follows the log line.
            user.OofSettings = resource.GetOofSettings(False, gSettings.hk)

            Log.Info($"Out-of-Office state -- Should be Disabled: {user.OofSettings.State.ToString}" & " Delay: " & DelayTime.ToString)

            Delay(DelayTime)
            For i As Integer = 1 To 3
                user.OofSettings.State = Exchange.OutOfOfficeState.Scheduled
                user.OofSettings.Duration = userDurationTemp.Duration

                Log.Debug("Out-of-Office TryTime: " & i.ToString)
                If i > 1 Then
                    Delay(2)
                End If

                resource.SetOofSettings(user.OofSettings, gSettings.hk)
                If i > 1 Then
                    Delay(2)
                End If

                user.OofSettings = resource.GetOofSettings(False, gSettings.hk)

                Log.Info($"Out-of-Office state -- Should be Scheduled: {user.OofSettings.State.ToString}")
                If user.OofSettings.State <> Exchange.OutOfOfficeState.Disabled Then
                    Exit For
                End If
            Next
            ' Still Disabled after the retries: a report is sent, marked as the Scheduled reset.
            If user.OofSettings.State = Exchange.OutOfOfficeState.Disabled Then
                EndWithSendEMailReport("user: " & user.Login & " Wrong State in OOF-Manager (Reset: Scheduled)", gSettings.hk)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Init out of Office for new or existing users
    ''' </summary>
    ''' <param name="user"></param>
    ''' <remarks></remarks>
    Public Sub HandleOoFInit(user As OofUser, resource As UserResource)
        ' Writes reply texts built from the form's selected template and leaves the state as it
        ' is. The record passed to the template expansion has From and To both set to today and an
        ' empty NoteXtnd. With IgnoreAbsenceUsers set, users whose state is not Disabled are left
        ' untouched.
        Log.Debug("HandleOoFInit")

        Dim userInfo As UserPropertiesInfo = New UserPropertiesInfo()
        userInfo.From = Today
        userInfo.To = Today
        userInfo.NoteXtnd = String.Empty

        Dim templateString As String = String.Empty
        Dim templateFound = False
        ' Template names are compared case-insensitively against the configured list. The content
        ' is read from the service directly, not through the GetTemplate cache.
        For i As Integer = 0 To gSettings.hk.Templates.Count - 1
            If gSettings.hk.Templates.Item(i).ToLower = SelectedTemplate_in_Mainform.ToLower Then
                templateFound = True
                templateString = gSettings.cWS.Service_Template_Read(SelectedTemplate_in_Mainform)
                Log.Debug($"Template-loaded: {SelectedTemplate_in_Mainform}")
                Exit For
            End If
        Next

        ' An unknown template is logged and added to gSettings.ErrorMessages, and no settings are
        ' written for this user.
        If Not templateFound Then
            Dim sFehlerMeldung As String = $"Template-Error in HandleOOFInit (NOT FOUND): {SelectedTemplate_in_Mainform}"
            Log.Error(sFehlerMeldung)
            gSettings.ErrorMessages.Add(sFehlerMeldung)
            Exit Sub
        End If

        ' The same template is expanded twice: the True result becomes the external reply and the
        ' False result the internal one. UserAppointments is passed as earlier calls on this
        ' instance left it.
        Dim externalReply As String = resource.ReplaceTextVariables(SelectedTemplate_in_Mainform, templateString, UserAppointments, New ForwardInfo(), userInfo, True, gSettings.hk)
        Dim internalReply As String = resource.ReplaceTextVariables(SelectedTemplate_in_Mainform, templateString, UserAppointments, New ForwardInfo(), userInfo, False, gSettings.hk)

        Dim INITOOFSTATE As Boolean = True
        If IgnoreAbsenceUsers AndAlso (user.OofSettings.State <> Exchange.OutOfOfficeState.Disabled) Then
            INITOOFSTATE = False
            Log.Debug("no INIT - while state is not Disabled")
        End If
        If INITOOFSTATE Then
            ' With NoMessageChange set, the existing reply bodies are kept, and the settings are
            ' written back with only their earlier contents.
            If NoMessageChange = False Then
                user.OofSettings.ExternalReply = New Exchange.ReplyBody()
                user.OofSettings.ExternalReply.Message = externalReply
                user.OofSettings.InternalReply = New Exchange.ReplyBody()
                user.OofSettings.InternalReply.Message = internalReply
            End If

            resource.SetOofSettings(user.OofSettings, gSettings.hk)
            Delay(DelayTime)
        End If

    End Sub

    ''' <summary>
    ''' Shared by every instance, so all GetTemplate calls take turns on
    ''' gSettings.hk.TemplateContentdict.
    ''' </summary>
    Private Shared oSyncTemplate As New Object

    ''' <summary>
    ''' Returns the template content from the cache dictionary. On a miss it reads the content from
    ''' the service and adds it. The check and the add happen under one lock; if the add still
    ''' throws, that is logged at Info and the content just read is returned.
    ''' </summary>
    Private Function GetTemplate(sTemplateName As String) As String
        SyncLock oSyncTemplate
            If gSettings.hk.TemplateContentdict.ContainsKey(sTemplateName) Then
                Return gSettings.hk.TemplateContentdict.Item(sTemplateName)
            Else
                Dim sTemplateString As String = gSettings.cWS.Service_Template_Read(sTemplateName)
                Try
                    gSettings.hk.TemplateContentdict.Add(sTemplateName, sTemplateString)
                Catch ex As Exception
                    Log.Info($"Template-already in List: {sTemplateName}")
                End Try
                Return sTemplateString
            End If
        End SyncLock
    End Function

    ''' <summary>
    ''' Check state of out of office for existent users
    ''' </summary>
    ''' <param name="user"></param>
    ''' <remarks></remarks>
    Public Sub HandleOoFState(user As OofUser, resource As UserResource, AzureAppointments As List(Of UserPropertiesInfo))
        ' Sets the user's out-of-office state for this moment. The first appointment that passes
        ' every check decides the period, state, reply texts, audience and forwarding, and the
        ' settings are written only when they differ from the snapshot or ResetOOFState is set. If
        ' nothing qualifies, WLB is released and, depending on SetOnly and the ignore rules, the
        ' state is disabled and forwarding reset.
        Log.Info("HandleOoFState: " & _processId)

        Dim hasScheduledOofToday As Boolean = False

        ' In the Azure modes the caller's preloaded list is filtered by mail, ignoring case.
        ' Entries with an empty eMail first get their SAMAccountName written into eMail, on the
        ' objects of the passed list.
        If myAppAzureMode Or myAppAzureLike Then
            UserAppointments.Clear()
            For iAzureIndex As Integer = 0 To AzureAppointments.Count - 1
                If String.IsNullOrEmpty(AzureAppointments(iAzureIndex).eMail) Then
                    AzureAppointments(iAzureIndex).eMail = AzureAppointments(iAzureIndex).SAMAccountName
                End If
                If AzureAppointments(iAzureIndex).eMail.ToLower = user.Mail.ToLower Then
                    UserAppointments.Add(AzureAppointments(iAzureIndex))
                End If
            Next
        Else
            UserAppointments.Clear()
            Log.Debug("Get Appointments for: " & user.Mail)
            UserAppointments = gSettings.cWS.Service_Appointments_Get(user.Mail)
            Log.Debug("Count of Appointments: " & UserAppointments.Count)
        End If

        ' New check to avoid scheduling of new retentions while they should be switched off
        Dim UserAppointmentsNew As List(Of UserPropertiesInfo) = New List(Of UserPropertiesInfo)
        ' Pre-pass: finds the first in-time entry whose lowercased Notes start with
        ' gSettings.hk.Shutdown. Its To is extended by any other stored appointment of the user
        ' that starts inside it and ends after it. That entry is kept and the pre-pass stops.
        If UserAppointments.Count > 0 Then
            For i As Integer = 0 To UserAppointments.Count - 1
                Dim Appointment As UserPropertiesInfo = UserAppointments(i)

                Dim ok As Boolean = clsCheckAppointment.CheckIf_Appointment_IsInTime_WithDateTime(Appointment, Now, True)
                If ok = False Then
                    Log.Debug($"Appointment is not in Current Timezone - Exit by PRECheckIfAppointmentIsInTime")
                    ' Exit Sub - Removed exit sub to see in log if there are other appointments
                End If

                If ok Then
                    If Appointment.Notes.ToLower.StartsWith(gSettings.hk.Shutdown) Then
                        ' Found a retention - look if there is also a OOF that contains this retention time frame - if not, ignore the retentuion
                        Dim listOoF As List(Of UserPropertiesInfo) = gSettings.cWS.Service_Appointments_Get(user.Mail)

                        For intxxx = 0 To listOoF.Count - 1
                            If listOoF.Item(intxxx).ExchangeID <> Appointment.ExchangeID Then
                                ' One pass in list order, so chained extensions depend on that
                                ' order. Take entry 1–5 with others 3–8 and 6–10. If 3–8 comes
                                ' first, To becomes 8, and then 6–10 also fits, giving 10. In the
                                ' other order, 6–10 does not start before 5, and only 3–8 applies,
                                ' giving 8.
                                If listOoF.Item(intxxx).From >= Appointment.From AndAlso
                                    listOoF.Item(intxxx).From < Appointment.To AndAlso
                                    listOoF.Item(intxxx).To > Appointment.To Then
                                    Appointment.To = listOoF.Item(intxxx).To
                                End If
                            End If
                        Next

                        UserAppointmentsNew.Add(Appointment)

                        Exit For
                    End If
                End If
            Next
        End If
        ' When such an entry exists, it alone replaces UserAppointments, so every other
        ' appointment is ignored in this run.
        If UserAppointmentsNew.Count = 1 Then
            UserAppointments = UserAppointmentsNew
        End If

        ' Check all appointments for actions
        For i As Integer = 0 To UserAppointments.Count() - 1
            Dim appointment As UserPropertiesInfo = UserAppointments(i)

            ' The in-time check runs once on the list entry here and once more on the full record
            ' after it has been loaded.
            Dim ok As Boolean = clsCheckAppointment.CheckIf_Appointment_IsInTime_WithDateTime(appointment, Now, True)
            If ok = False Then
                Log.Debug($"Appointment is not in Current Timezone - Exit by PRECheckIfAppointmentIsInTime")
            End If

            If ok Then
                Log.Debug("Contine after PRE-CHECK...")
                ' An entry without a change key is replaced by its stored record, and then that
                ' record's To is set to the extended end from the pre-pass, if there was one. An
                ' entry with a change key loads its stored record but keeps the list entry's From
                ' and To.
                If String.IsNullOrEmpty(appointment.ChangeKey) Then
                    appointment = gSettings.cWS.Service_Appointment_GetByExchangeID(appointment.ExchangeID)

                    If UserAppointmentsNew.Count > 0 Then appointment.To = UserAppointmentsNew(0).To
                Else
                    Dim T As UserPropertiesInfo = UserAppointments(i)

                    Dim SavedAppointment As UserPropertiesInfo = gSettings.cWS.Service_Appointment_GetByExchangeID(appointment.ExchangeID)

                    SavedAppointment.From = appointment.From
                    SavedAppointment.To = appointment.To

                    appointment = SavedAppointment
                End If

                ok = False
                ' With JustSwitchFullDay set, only records whose OutOfOffice is True go on. Any
                ' other record leaves ok False and is skipped.
                If appointment.OutOfOffice = False AndAlso gSettings.hk.JustSwitchFullDay Then
                    Log.Debug($"Appointment is not FullDay. Option to set is disabled")
                Else
                    ok = clsCheckAppointment.CheckIf_Appointment_IsInTime_WithDateTime(appointment, Now, True)
                    If ok = False Then
                        Log.Debug($"Appointment is not in Current Timezone - Exit by CheckIfAppointmentIsInTime")
                    End If
                End If
                If ok Then
                    ' Field-by-field snapshot of the current settings, taken before any change. It
                    ' is compared with the new settings below to decide whether a write is needed.
                    Dim OOFSetting As Independentsoft.Exchange.OutOfOffice = New Independentsoft.Exchange.OutOfOffice
                    OOFSetting.Duration = New Exchange.TimeDuration(user.OofSettings.Duration.StartTime, user.OofSettings.Duration.EndTime)
                    OOFSetting.ExternalAudience = user.OofSettings.ExternalAudience
                    OOFSetting.ExternalReply = New Independentsoft.Exchange.ReplyBody()
                    OOFSetting.ExternalReply.Language = user.OofSettings.ExternalReply.Language
                    OOFSetting.ExternalReply.Message = user.OofSettings.ExternalReply.Message
                    OOFSetting.InternalReply = New Independentsoft.Exchange.ReplyBody()
                    OOFSetting.InternalReply.Language = user.OofSettings.InternalReply.Language
                    OOFSetting.InternalReply.Message = user.OofSettings.InternalReply.Message
                    OOFSetting.State = user.OofSettings.State

                    Log.Debug($"Process Appointment From: {appointment.From} -- To: {appointment.To} -- Switch at: {appointment.Switchfrom}")

                    ' Only AppointmentType 0 is handled. Any other type is skipped before the
                    ' appointment counts as scheduled.
                    If appointment.AppointmentType <> 0 Then
                        Log.Debug($"Ignore while Appointmenttype <>0")
                        Continue For
                    End If
                    If True Then
                        ' From here the appointment counts as scheduled. A failed end-time check
                        ' clears the flag again, but a missing template skips the appointment with
                        ' the flag still set, so the no-schedule reset after the loop does not
                        ' run.
                        hasScheduledOofToday = True
                        Dim ooftimeset As Boolean = False

                        ' A non-empty TFrom means a time-of-day window. TFrom and TTo in "HH:mm"
                        ' form are applied to the From and To dates, and the state becomes
                        ' Scheduled for exactly that window. Without TFrom, whole days are used
                        ' and the state is Enabled.
                        If Not String.IsNullOrEmpty(appointment.TFrom) Then

                            ' Set starttime AND endtime, if Specialtime From and To is set...
                            ooftimeset = True
                            Log.Debug($"CheckIfAppointmentEndTimeIsInTime")
                            ' When the window's end is not in time, the flag is cleared and the
                            ' next appointment is tried.
                            ok = clsCheckAppointment.CheckIf_Appointment_EndTime_IsInTime(appointment, Now)
                            If Not ok Then
                                Log.Debug($"Appointment EndTime is not in Current Timezone - Exit by CheckIfAppointmentIsInEndTimeTime")
                                hasScheduledOofToday = False
                                Continue For
                            End If
                            ' Convert time to apply when starttime is in past and endtime is in future - -----------------------------------
                            Dim hh = Split(appointment.TFrom, ":")
                            ' TFrom "08:30" adds 8 hours and 30 minutes to From's date at
                            ' midnight. The result has no kind, so ToUniversalTime treats it as
                            ' local time. A value without ":" throws out of the method, and TTo
                            ' must be filled in the same way.
                            Dim Ihh = CType(hh(0), Integer)
                            Dim Imm = CType(hh(1), Integer)
                            appointment.From = New DateTime(appointment.From.Ticks).Date.AddHours(Ihh).AddMinutes(Imm).ToUniversalTime
                            hh = Split(appointment.TTo, ":")
                            Ihh = CType(hh(0), Integer)
                            Imm = CType(hh(1), Integer)
                            appointment.To = New DateTime(appointment.To.Ticks).Date.AddHours(Ihh).AddMinutes(Imm).ToUniversalTime
                            Log.Debug($"STANDARD - Setting scheduled date from {appointment.From} to {appointment.To}. ")
                        Else
                            ooftimeset = False
                        End If

                        ' Stays an empty ForwardInfo when the appointment names no forward.
                        Dim forwardInfo As ForwardInfo = New ForwardInfo()

                        ' USER-FORWARD - A-RECIPIENT
                        Log.Debug($"SetOOFState start")
                        If Not String.IsNullOrEmpty(appointment.Forward) Then
                            Try
                                ' The forward target is resolved from the appointment. If that
                                ' throws, the error is logged and the later fields stay unset.
                                forwardInfo.AltRecipient = myADcontroller.GetForwardUserBysAmAccountName(appointment)
                                forwardInfo.DeliverAndRedirect = appointment.ToMeToo
                                forwardInfo.InfoOnly = appointment.ForwardInfoOnly
                            Catch ex As Exception
                                Log.Error(ex.ToString)
                            End Try
                        End If
                        Dim internalReply As String = String.Empty
                        Dim externalReply As String = String.Empty
                        Dim tmpltCheck As String = String.Empty
                        If Not String.IsNullOrEmpty(appointment.Template) Then
                            ' USER-TEMPLATE
                            tmpltCheck = appointment.Template

                            ' The record's name changes from ".txt" to ".htm", removing the last
                            ' four characters whatever their case. For example, "Leave.TXT"
                            ' becomes "Leave.htm". The lookup and expansion still use the name as
                            ' stored in tmpltCheck.
                            If appointment.Template.ToLower.EndsWith(".txt") Then
                                appointment.Template = $"{appointment.Template.Substring(0, appointment.Template.Length - 4)}.htm"
                            End If

                            Log.Debug($"Use Template set in INFO: {tmpltCheck}")

                            Dim templateString As String = String.Empty
                            Dim templateFound = False
                            For iX As Integer = 0 To gSettings.hk.Templates.Count - 1
                                If gSettings.hk.Templates.Item(iX).ToLower = tmpltCheck.ToLower Then
                                    templateFound = True
                                    templateString = GetTemplate(tmpltCheck)
                                    Log.Debug($"Template-loaded: {tmpltCheck}")
                                    Exit For
                                End If
                            Next

                            If templateFound = False Then
                                Log.Error($"Template-Error (NOT FOUND): {tmpltCheck}")
                                Continue For
                            End If

                            ' Replace variables
                            externalReply = resource.ReplaceTextVariables(tmpltCheck, templateString, UserAppointments, forwardInfo, appointment, True, gSettings.hk)
                            internalReply = resource.ReplaceTextVariables(tmpltCheck, templateString, UserAppointments, forwardInfo, appointment, False, gSettings.hk)
                        Else
                            ' DEFAULT-TEMPLATE
                            Dim templateString As String = String.Empty
                            ' With no template on the appointment, the template name comes from
                            ' CheckforOtherTemplate for this user and the group list. It is
                            ' matched case-insensitively like the others.
                            Dim u As String = CheckforOtherTemplate(user, gSettings.hk.GroupInfoList)
                            Dim templateFound = False
                            For iX As Integer = 0 To gSettings.hk.Templates.Count - 1
                                If gSettings.hk.Templates.Item(iX).ToLower = u.ToLower Then
                                    templateFound = True
                                    templateString = GetTemplate(u)
                                    Log.Debug($"Template-loaded: {u}")
                                    Exit For
                                End If
                            Next

                            If templateFound = False Then
                                Log.Error($"Template-Error (NOT FOUND): {u}")
                                Continue For
                            End If

                            Dim tmpltCheck2 As String = u
                            Dim UserAppointments2 As List(Of UserPropertiesInfo) = UserAppointments

                            ' Replace variables
                            externalReply = resource.ReplaceTextVariables(tmpltCheck2, templateString, UserAppointments2, forwardInfo, appointment, True, gSettings.hk)
                            internalReply = resource.ReplaceTextVariables(tmpltCheck2, templateString, UserAppointments2, forwardInfo, appointment, False, gSettings.hk)
                        End If

                        Dim sSignature As String = String.Empty
                        If externalReply.Contains("$OWA-Signature$") Then
                            sSignature = _resource.GetOwaSignature(user.Mail)
                            ' Everything up to and including the opening body tag is cut off, and
                            ' the text from "</body" on is dropped. "<html><body
                            ' class=x>Hi</body></html>" gives "Hi". Without "</body", IndexOf
                            ' gives -1, Substring throws, and the text after the body tag is kept,
                            ' with the error logged only in DebugMode.
                            If sSignature.ToLower.IndexOf("<body") > -1 Then
                                sSignature = sSignature.Substring(sSignature.ToLower.IndexOf("<body"))
                                sSignature = sSignature.Substring(sSignature.ToLower.IndexOf(">") + 1)
                                Try
                                    ' Inofficial - Check if missing </body>
                                    sSignature = sSignature.Substring(0, sSignature.ToLower.IndexOf("</body"))
                                Catch ex As Exception
                                    If DebugMode Then
                                        Log.Error("Signature have a <body>, but not </body> - Error: " & ex.ToString)
                                    End If
                                End Try
                            End If
                            externalReply = externalReply.Replace("$OWA-Signature$", sSignature)
                        End If
                        If internalReply.Contains("$OWA-Signature$") Then
                            ' A signature already fetched and cut for the external reply is
                            ' reused. It has no "<body" left, so it is not cut again.
                            If String.IsNullOrEmpty(sSignature) Then
                                sSignature = _resource.GetOwaSignature(user.Mail)
                            End If
                            If sSignature.ToLower.IndexOf("<body") > -1 Then
                                sSignature = sSignature.Substring(sSignature.ToLower.IndexOf("<body"))
                                sSignature = sSignature.Substring(sSignature.ToLower.IndexOf(">") + 1)
                                Try
                                    ' Inofficial - Check if missing </body>
                                    sSignature = sSignature.Substring(0, sSignature.ToLower.IndexOf("</body"))
                                Catch ex As Exception
                                    If DebugMode Then
                                        Log.Error("Signature have a <body>, but not </body> - Error: " & ex.ToString)
                                    End If
                                End Try
                            End If
                            internalReply = internalReply.Replace("$OWA-Signature$", sSignature)
                        End If

                        If ooftimeset = True Then

                            ' --- Sichere Methode, um event. vorhandenen Time-Adjustment aufzuheben - Sichere Methode, um event. vorhandenen Time-Adjustment aufzu HEAD
                            ' user, app, t. timzone misssing => convert to lokal

                            ' convert

                            Dim bcfrom = appointment.From
                            ' An unknown UserTimezone id throws here, outside the try blocks, and
                            ' ends the method.
                            Dim TargetTimeZoneInfo As TimeZoneInfo = TimeZoneInfo.FindSystemTimeZoneById(appointment.UserTimezone)

                            Try
                                If TargetTimeZoneInfo.Id <> TimeZoneInfo.Local.Id Then
                                    ' The value is turned back into the wall time set above and
                                    ' relabelled Unspecified so that
                                    ' ConvertTimeBySystemTimeZoneId reads it as wall time in
                                    ' UserTimezone. If the conversion fails, the previous value is
                                    ' restored.
                                    appointment.From = DateTime.SpecifyKind(appointment.From.ToLocalTime, DateTimeKind.Unspecified)
                                    ' For example, with the server at UTC+1, the user zone at
                                    ' UTC+2 and TFrom "08:00": 07:00 UTC becomes 08:00 local, is
                                    ' read as 08:00 in the user zone and ends as 06:00 UTC.
                                    appointment.From = TimeZoneInfo.ConvertTimeBySystemTimeZoneId(appointment.From, TargetTimeZoneInfo.Id, TimeZoneInfo.Utc.Id)
                                End If


                            Catch ex As Exception
                                Log.Warn("Problem SET UserinfoFrom " & TargetTimeZoneInfo.Id & " --- " & appointment.From.ToString & " --- " & TimeZoneInfo.Local.Id)
                                appointment.From = bcfrom
                            End Try

                            Dim bcto = appointment.To
                            Try
                                If TargetTimeZoneInfo.Id <> TimeZoneInfo.Local.Id Then
                                    appointment.To = DateTime.SpecifyKind(appointment.To.ToLocalTime, DateTimeKind.Unspecified)
                                    appointment.To = TimeZoneInfo.ConvertTimeBySystemTimeZoneId(appointment.To, TargetTimeZoneInfo.Id, TimeZoneInfo.Utc.Id)
                                End If


                            Catch ex As Exception
                                Log.Warn("Problem SET UserinfoTo " & TargetTimeZoneInfo.Id & " --- " & appointment.To.ToString & " --- " & TimeZoneInfo.Local.Id)
                                appointment.To = bcto
                            End Try
                            ' --- Sichere Methode, um event. vorhandenen Time-Adjustment aufzuheben - Sichere Methode, um event. vorhandenen Time-Adjustment aufzu END

                            user.OofSettings.Duration.StartTime = appointment.From ' starttime
                            user.OofSettings.Duration.EndTime = appointment.To 'endtime
                            user.OofSettings.State = Exchange.OutOfOfficeState.Scheduled
                        Else
                            ' Whole-day case: the end is pushed one day later, so From on the 3rd
                            ' and To on the 5th gives an end on the 6th. The state is set to
                            ' Enabled.
                            user.OofSettings.Duration.StartTime = appointment.From
                            user.OofSettings.Duration.EndTime = appointment.To.AddDays(1)
                            user.OofSettings.State = Exchange.OutOfOfficeState.Enabled
                        End If

                        If NoMessageChange = False Then
                            user.OofSettings.ExternalReply = New Exchange.ReplyBody()
                            user.OofSettings.ExternalReply.Message = externalReply
                            user.OofSettings.InternalReply = New Exchange.ReplyBody()
                            user.OofSettings.InternalReply.Message = internalReply
                        End If

                        ' ExtSend 2 gives All, 1 gives Known, and any other value gives None.
                        If appointment.ExtSend = 2 Then
                            Log.Debug($"Out-of-Office State ExternalAudience.All")
                            user.OofSettings.ExternalAudience = Exchange.ExternalAudience.All
                        ElseIf appointment.ExtSend = 1 Then
                            Log.Debug($"Out-of-Office State ExternalAudience.Known")
                            user.OofSettings.ExternalAudience = Exchange.ExternalAudience.Known
                        Else
                            Log.Debug($"Out-of-Office State ExternalAudience.None")
                            user.OofSettings.ExternalAudience = Exchange.ExternalAudience.None
                        End If

                        Dim InfoOFSTATE As Boolean = True
                        ' With ResetOOFState False, SetOofSettings is skipped when audience,
                        ' replies, languages, start and end times and state all match the snapshot.
                        If ResetOOFState = False Then
                            Dim AllSettingsEqual As Boolean = True
                            If OOFSetting.Duration.StartTime <> user.OofSettings.Duration.StartTime Then AllSettingsEqual = False
                            If OOFSetting.Duration.EndTime <> user.OofSettings.Duration.EndTime Then AllSettingsEqual = False
                            If OOFSetting.ExternalAudience <> user.OofSettings.ExternalAudience Then AllSettingsEqual = False
                            If OOFSetting.ExternalReply.Language <> user.OofSettings.ExternalReply.Language Then AllSettingsEqual = False
                            If OOFSetting.ExternalReply.Message <> user.OofSettings.ExternalReply.Message Then AllSettingsEqual = False
                            If OOFSetting.InternalReply.Language <> user.OofSettings.InternalReply.Language Then AllSettingsEqual = False
                            If OOFSetting.InternalReply.Message <> user.OofSettings.InternalReply.Message Then AllSettingsEqual = False
                            If OOFSetting.State <> user.OofSettings.State Then AllSettingsEqual = False
                            ' An appointment with WLBJustWLB forces a write whenever the earlier
                            ' state was anything but the enum's zero value.
                            If (appointment.WLBJustWLB) And OOFSetting.State <> 0 Then AllSettingsEqual = False
                            If AllSettingsEqual = True Then InfoOFSTATE = False
                            Log.Debug("AllSettingsEqual: " & AllSettingsEqual.ToString)
                        End If

                        ' Runs for the chosen appointment whether or not the settings are written
                        ' below.
                        resource.HandleWLB(appointment, gSettings.hk)

                        If InfoOFSTATE Then
                            resource.SetOofSettings(user.OofSettings, gSettings.hk)
                        Else
                            Log.Debug("Settings equal. SKIPPED")
                        End If

                        ' Forwarding changes only when CanChangeForwarding allows it for
                        ' gSettings.hk.xtensionAttribut. InfoOnly resets forwarding; otherwise the
                        ' resource is given the new settings first and then the forward info.
                        If user.CanChangeForwarding(gSettings.hk.xtensionAttribut) Then
                            If forwardInfo.InfoOnly = True Then
                                resource.ResetForwardInfo()
                                Log.Debug($"Forwarding reset. Info only is set")
                            Else
                                resource.User.OofSettings = user.OofSettings
                                resource.SetForwardInfo(forwardInfo, gSettings.hk)
                                Log.Debug($"Forwarding changed")
                            End If
                        Else
                            Log.Debug($"Forwarding skipped")
                        End If

                        ' Only the first appointment that reaches this point is applied; the
                        ' remaining ones are not looked at.
                        Exit For
                    End If
                End If
            End If
        Next

        Log.Debug($"hasScheduledOofToday: {hasScheduledOofToday.ToString} --- SetOnly: {gSettings.hk.SetOnly.ToString}")

        If hasScheduledOofToday Then
            ' A user with a schedule is added to strTempListe only if it is not already there.
            If strTempListe.Contains(user.Mail) = False Then strTempListe.Add(user.Mail)
        End If

        If hasScheduledOofToday = False Then
            Log.Debug($"No Schedule, Release WLB...")
            ' With nothing scheduled, WLB is released in every case, before the three branches
            ' below.
            resource.ReleaseWLB(gSettings.hk)

        End If

        ' Without a schedule there are three cases. With SetOnly off, the state is disabled and
        ' forwarding reset unless CheckforIgnore says to skip. With SetOnly on and the state
        ' Disabled, the second branch runs. With SetOnly on and any other state, the user is only
        ' recorded in strTempListe.
        If hasScheduledOofToday = False AndAlso gSettings.hk.SetOnly = False Then
            Dim ignoreWhileLocked As Boolean = CheckforIgnore(user, gSettings.hk.GroupInfoList)
            Log.Debug($"ignoreWhileLocked A: {ignoreWhileLocked}")
            If ignoreWhileLocked = False Then
                Log.Debug($"RESET Forwardinfo / State while no schedule and switch back...")
                user.OofSettings.State = Exchange.OutOfOfficeState.Disabled
                resource.SetOofSettings(user.OofSettings, gSettings.hk)
                If user.CanChangeForwarding(gSettings.hk.xtensionAttribut) Then
                    resource.ResetForwardInfo()
                End If
            Else
                Log.Debug($"Not set to In Office, While xData15 = x, i or s (ignored)")
            End If
        ElseIf hasScheduledOofToday = False AndAlso user.OofSettings.State = Exchange.OutOfOfficeState.Disabled Then
            Dim ignoreWhileLocked As Boolean = CheckforIgnore(user, gSettings.hk.GroupInfoList)
            Log.Debug($"ignoreWhileLocked B: {ignoreWhileLocked}")
            ' The current forwarding is read. An empty AltRecipient forces the ignore path, so the
            ' state and forwarding are rewritten only when a recipient exists and CheckforIgnore
            ' returns False. If the read returns Nothing, CheckforIgnore alone decides.
            Dim userForwardinfo As ForwardInfo = resource.GetForwardInfo()

            If Not userForwardinfo Is Nothing Then
                If String.IsNullOrEmpty(userForwardinfo.AltRecipient) = True Then
                    ignoreWhileLocked = True
                End If
            End If
            ' Here ignorewhilelocked must be 'TRUE' & Forward

            If ignoreWhileLocked = False Then
                ' But what is with: admin installed trafficjam OOF?????
                ' State is in OOF Manager Disabled and there is a Forwarding setting in DB
                ' Then OOFManager will remove the forwarding, as ther is no reason for an entry...
                Log.Debug($"RESET Forwardinfo / State while no schedule State and userstate is disabled --- switch back...")
                user.OofSettings.State = Exchange.OutOfOfficeState.Disabled
                resource.SetOofSettings(user.OofSettings, gSettings.hk)
                If user.CanChangeForwarding(gSettings.hk.xtensionAttribut) Then
                    resource.ResetForwardInfo()
                End If
            Else
                ' The skip is logged only when a forward recipient is present.
                If userForwardinfo IsNot Nothing AndAlso Not String.IsNullOrEmpty(userForwardinfo.AltRecipient) Then
                    Log.Debug($"Not set to In Office, While xData15 = x, i or s (ignored)")
                End If
            End If

        ElseIf hasScheduledOofToday = False AndAlso user.OofSettings.State <> Exchange.OutOfOfficeState.Disabled AndAlso gSettings.hk.SetOnly = True Then
            If strTempListe.Contains(user.Mail) = False Then strTempListe.Add(user.Mail)
        End If

    End Sub

    ''' <summary>
    ''' Forces Enabled with replies from the form's selected template and an empty ForwardInfo.
    ''' Users not in Disabled state are left out when IgnoreAbsenceUsers is set, and so are users
    ''' that CheckIfUserInMemberOrOU finds in any entry of SkipGroupsByParameter. An unknown
    ''' template ends the call with an error logged.
    ''' </summary>
    Public Sub HandleAllOFF(user As OofUser, resource As UserResource)
        Log.Debug($"OofStateAllOff enabled. Force OutOfOffice state ")

        Dim forwardInfo As ForwardInfo = New ForwardInfo()

        Dim proceed As Boolean = True
        If IgnoreAbsenceUsers AndAlso (user.OofSettings.State <> Exchange.OutOfOfficeState.Disabled) Then
            proceed = False
            Log.Debug("Not processed - while state is not Disabled")
        End If
        If SkipGroupsByParameter.Count > 0 Then
            For i = 0 To SkipGroupsByParameter.Count - 1
                If CheckIfUserInMemberOrOU(user, SkipGroupsByParameter.Item(i)) Then
                    proceed = False
                    Log.Debug($"Not processed - while user {user.Mail} is in Skipped Group: {SkipGroupsByParameter.Item(i)}")
                    Exit For
                End If
            Next
        End If

        If proceed = True Then

            Dim templateString As String = String.Empty

            Dim templateFound = False
            For i As Integer = 0 To gSettings.hk.Templates.Count - 1
                If gSettings.hk.Templates.Item(i).ToLower = SelectedTemplate_in_Mainform.ToLower Then
                    templateFound = True
                    templateString = gSettings.cWS.Service_Template_Read(SelectedTemplate_in_Mainform)
                    Log.Debug($"Template-loaded: {SelectedTemplate_in_Mainform}")
                    Exit For
                End If
            Next
            If templateFound = False Then
                Log.Error($"Template-Error (NOT FOUND): {SelectedTemplate_in_Mainform}")
                Exit Sub
            End If

            ' The expansion sees a one-day period from today to tomorrow with no time window.
            Dim userInfo As UserPropertiesInfo = New UserPropertiesInfo()
            userInfo.From = Today
            userInfo.To = Today.AddDays(1)
            userInfo.NoteXtnd = String.Empty
            userInfo.TFrom = String.Empty
            userInfo.TTo = String.Empty

            ' Cleared so that the template expansion sees no appointments.
            UserAppointments.Clear()
            Dim externalReply As String = resource.ReplaceTextVariables(SelectedTemplate_in_Mainform, templateString, UserAppointments, forwardInfo, userInfo, True, gSettings.hk)
            Dim internalReply As String = resource.ReplaceTextVariables(SelectedTemplate_in_Mainform, templateString, UserAppointments, forwardInfo, userInfo, False, gSettings.hk)

            user.OofSettings.State = Exchange.OutOfOfficeState.Enabled

            If NoMessageChange = False Then
                user.OofSettings.ExternalReply = New Exchange.ReplyBody()
                user.OofSettings.ExternalReply.Message = externalReply
                user.OofSettings.InternalReply = New Exchange.ReplyBody()
                user.OofSettings.InternalReply.Message = internalReply
            End If

            resource.SetOofSettings(user.OofSettings, gSettings.hk)
            ' Forwarding is replaced with the empty ForwardInfo only where CanChangeForwarding
            ' allows it.
            If user.CanChangeForwarding(gSettings.hk.xtensionAttribut) Then
                resource.SetForwardInfo(forwardInfo, gSettings.hk)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Forces Disabled for every user, with no ignore or skip-group checks and no template lookup.
    ''' The replies come from expanding the name "NotDefinedEmpty" with empty template content, the
    ''' audience is set to All, and forwarding gets an empty ForwardInfo where allowed.
    ''' </summary>
    Public Sub HandleAllOn(user As OofUser, resource As UserResource)
        Log.Debug($"OofStateAllOn enabled. Force InOffice state ")

        Dim forwardInfo As ForwardInfo = New ForwardInfo()

        Dim templateString As String = String.Empty

        Dim userInfo As UserPropertiesInfo = New UserPropertiesInfo()
        userInfo.From = Today
        userInfo.To = Today.AddDays(1)
        userInfo.NoteXtnd = String.Empty
        userInfo.TFrom = String.Empty
        userInfo.TTo = String.Empty

        UserAppointments.Clear()
        Dim externalReply As String = resource.ReplaceTextVariables("NotDefinedEmpty", templateString, UserAppointments, forwardInfo, userInfo, True, gSettings.hk)
        Dim internalReply As String = resource.ReplaceTextVariables("NotDefinedEmpty", templateString, UserAppointments, forwardInfo, userInfo, False, gSettings.hk)

        user.OofSettings.State = Exchange.OutOfOfficeState.Disabled

        If NoMessageChange = False Then
            user.OofSettings.ExternalReply = New Exchange.ReplyBody()
            user.OofSettings.ExternalReply.Message = externalReply
            user.OofSettings.InternalReply = New Exchange.ReplyBody()
            user.OofSettings.InternalReply.Message = internalReply
        End If
        ' The audience is set to All even when NoMessageChange keeps the old reply texts.
        user.OofSettings.ExternalAudience = Exchange.ExternalAudience.All

        resource.SetOofSettings(user.OofSettings, gSettings.hk)
        If user.CanChangeForwarding(gSettings.hk.xtensionAttribut) Then
            resource.SetForwardInfo(forwardInfo, gSettings.hk)
        End If

    End Sub

#End Region
End Class
