' Finds appointments in a mailbox calendar whose subject contains a user's account name and that
' collide with a date range, and removes a named inbox rule under a time limit. The conflict
' search tries four Exchange restrictions in a fixed order: enclosing, enclosed, start-inside,
' end-inside. It stops at the first one that returns anything other than the appointment itself.
' Rule deletion runs on an asynchronous delegate call, and the caller waits up to 50 seconds. On
' timeout the caller records the address in NotCompletedUsersDelete, which the worker checks
' before it changes anything. Errors are rethrown as plain Exceptions that carry only the message,
' or are collected in gSettings.ErrorMessages.
Imports System.Linq
Imports System.Xml.Linq
Imports System.Security.Authentication
Imports System.Net.Security
Imports System.Net
Imports System.DirectoryServices.AccountManagement
Imports NLog
Imports System.Web
Imports Newtonsoft
Imports Newtonsoft.Json
Imports System.Threading
Imports Independentsoft

Partial Public Class clsWebService

#Region "WebServices RuleForwarding"

    ''' <summary>
    ''' Walks the occurrences returned for ExchangeID and returns the first non-empty conflict list
    ''' found for any of them. Each occurrence goes through the same four-stage cascade as
    ''' Service_Appointment_GetConflicts, but each stage also drops the series master (MasterKey)
    ''' from its result. Returns an empty list when no occurrence conflicts, or when an occurrence
    ''' ends more than 11 months after the first one starts.
    ''' </summary>
    Public Function Service_Appointment_GetConflicts_For_Reccurrence(ExchangeID As String) As Generic.List(Of UserPropertiesInfo)

        Try
            '================================================================
            Call InitServiceMailbox()
            ' The first item anchors the 11-month window below, so the order of this list decides
            ' which occurrences get checked. An empty list skips the loop and returns an empty
            ' result.
            Dim aBlocking As Generic.List(Of UserPropertiesInfo) = Service_Appointments_Get_by_ItemID(ExchangeID)
            Dim alReturn As New Generic.List(Of UserPropertiesInfo)

            For i% = 0 To aBlocking.Count - 1
                Dim xApp As UserPropertiesInfo = aBlocking.Item(i)

                ' Example: the first occurrence starts on 1 Jan, so an occurrence ending on 2 Dec
                ' lies past 1 Dec and ends the search. alReturn is empty at this point, because
                ' any earlier non-empty result has already been returned.
                If aBlocking.Item(i).To > aBlocking.Item(0).From.AddMonths(11) Then
                    Return alReturn
                End If

                ' The Inner stage finds appointments that enclose the occurrence and runs on this
                ' instance. The later stages run on gSettings.cWS, so they use that instance's
                ' service connection.
                alReturn = Service_Appointment_GetConflicts_Inner(xApp)

                ' Only the first entry matching the master key is removed, then the first entry
                ' matching the occurrence's own ID. This keeps a recurring appointment from being
                ' reported as conflicting with itself.
                Dim iDelete% = -1
                For k = 0 To alReturn.Count - 1
                    If alReturn.Item(k).ExchangeID = xApp.MasterKey Then
                        iDelete = k
                        Exit For
                    End If
                Next
                If iDelete > -1 Then
                    alReturn.RemoveAt(iDelete)
                End If

                iDelete = -1
                For k = 0 To alReturn.Count - 1
                    If alReturn.Item(k).ExchangeID = xApp.ExchangeID Then
                        iDelete = k
                        Exit For
                    End If
                Next
                If iDelete > -1 Then
                    alReturn.RemoveAt(iDelete)
                End If

                ' The next stage replaces the list only when this one is empty after filtering. A
                ' non-empty list is returned at once, so later stages never add to earlier
                ' results.
                If alReturn.Count = 0 Then
                    alReturn = gSettings.cWS.Service_Appointment_GetConflicts_Outer(xApp)
                Else
                    Return alReturn
                End If

                iDelete = -1
                For k = 0 To alReturn.Count - 1
                    If alReturn.Item(k).ExchangeID = xApp.MasterKey Then
                        iDelete = k
                        Exit For
                    End If
                Next
                If iDelete > -1 Then
                    alReturn.RemoveAt(iDelete)
                End If

                iDelete = -1
                For k = 0 To alReturn.Count - 1
                    If alReturn.Item(k).ExchangeID = xApp.ExchangeID Then
                        iDelete = k
                        Exit For
                    End If
                Next
                If iDelete > -1 Then
                    alReturn.RemoveAt(iDelete)
                End If

                If alReturn.Count = 0 Then
                    ' The Left stage finds appointments that start inside the occurrence's range.
                    alReturn = gSettings.cWS.Service_Appointment_GetConflicts_Left(xApp)
                Else
                    Return alReturn
                End If


                iDelete = -1
                For k = 0 To alReturn.Count - 1
                    If alReturn.Item(k).ExchangeID = xApp.MasterKey Then
                        iDelete = k
                        Exit For
                    End If
                Next
                If iDelete > -1 Then
                    alReturn.RemoveAt(iDelete)
                End If

                iDelete = -1
                For k = 0 To alReturn.Count - 1
                    If alReturn.Item(k).ExchangeID = xApp.ExchangeID Then
                        iDelete = k
                        Exit For
                    End If
                Next
                If iDelete > -1 Then
                    alReturn.RemoveAt(iDelete)
                End If

                If alReturn.Count = 0 Then
                    ' The Right stage finds appointments that end inside the range.
                    alReturn = gSettings.cWS.Service_Appointment_GetConflicts_Right(xApp)
                Else
                    Return alReturn
                End If

                iDelete = -1
                For k = 0 To alReturn.Count - 1
                    If alReturn.Item(k).ExchangeID = xApp.MasterKey Then
                        iDelete = k
                        Exit For
                    End If
                Next
                If iDelete > -1 Then
                    alReturn.RemoveAt(iDelete)
                End If

                iDelete = -1
                For k = 0 To alReturn.Count - 1
                    If alReturn.Item(k).ExchangeID = xApp.ExchangeID Then
                        iDelete = k
                        Exit For
                    End If
                Next
                If iDelete > -1 Then
                    alReturn.RemoveAt(iDelete)
                End If

                ' An empty result moves on to the next occurrence, where the Inner call replaces
                ' alReturn.
                If alReturn.Count > 0 Then
                    Return alReturn
                End If

            Next

            ' Reached when no occurrence produced a conflict. alReturn then holds the last
            ' occurrence's filtered Right result, which is empty, or the initial empty list.
            Return alReturn

        Catch ex As Independentsoft.Exchange.ServiceRequestException
            ' Both handlers rethrow a new Exception with only the message, so callers see neither
            ' the original type nor its stack trace. Only ServiceRequestException is logged here.
            Log.Error("SRE: " + ex.Message)
            Throw New System.Exception(ex.Message.ToString)
        Catch ex As Exception
            Throw New System.Exception(ex.Message.ToString)
        End Try

    End Function

    ''' <summary>
    ''' Single-appointment form of the cascade: Inner, Outer, Left and Right are tried in turn, each
    ''' only if the previous stage found nothing but xApp itself. Unlike the recurrence form, it
    ''' removes only the entry with xApp's own ExchangeID. The filtered Right result is returned
    ''' even when it is empty.
    ''' </summary>
    Public Function Service_Appointment_GetConflicts(xApp As UserPropertiesInfo) As Generic.List(Of UserPropertiesInfo)

        Try
            '================================================================
            Call InitServiceMailbox()
            ' An appointment that is already saved matches its own enclosing search, which is why
            ' its entry is removed before the count is tested.
            Dim AppList As Generic.List(Of UserPropertiesInfo) = Service_Appointment_GetConflicts_Inner(xApp)
            Dim iDelete% = -1
            For i = 0 To AppList.Count - 1
                If AppList.Item(i).ExchangeID = xApp.ExchangeID Then
                    iDelete = i
                    Exit For
                End If
            Next
            If iDelete > -1 Then
                AppList.RemoveAt(iDelete)
            End If

            If AppList.Count = 0 Then
                AppList = gSettings.cWS.Service_Appointment_GetConflicts_Outer(xApp)
            Else
                Return AppList
            End If

            iDelete = -1
            For i = 0 To AppList.Count - 1
                If AppList.Item(i).ExchangeID = xApp.ExchangeID Then
                    iDelete = i
                    Exit For
                End If
            Next
            If iDelete > -1 Then
                AppList.RemoveAt(iDelete)
            End If

            If AppList.Count = 0 Then
                AppList = gSettings.cWS.Service_Appointment_GetConflicts_Left(xApp)
            Else
                Return AppList
            End If

            iDelete = -1
            For i = 0 To AppList.Count - 1
                If AppList.Item(i).ExchangeID = xApp.ExchangeID Then
                    iDelete = i
                    Exit For
                End If
            Next
            If iDelete > -1 Then
                AppList.RemoveAt(iDelete)
            End If

            If AppList.Count = 0 Then
                AppList = gSettings.cWS.Service_Appointment_GetConflicts_Right(xApp)
            Else
                Return AppList
            End If

            iDelete = -1
            For i = 0 To AppList.Count - 1
                If AppList.Item(i).ExchangeID = xApp.ExchangeID Then
                    iDelete = i
                    Exit For
                End If
            Next
            If iDelete > -1 Then
                AppList.RemoveAt(iDelete)
            End If

            Return AppList

        Catch ex As Independentsoft.Exchange.ServiceRequestException
            Log.Error("SRE: " + ex.Message)
            Throw New System.Exception(ex.Message.ToString)
        Catch ex As Exception
            Throw New System.Exception(ex.Message.ToString)
        End Try

    End Function

    ''' <summary>
    ''' Returns appointments from the calendar of the mailbox in gSettings.hk.EWSMail whose subject
    ''' contains xApp.SAMAccountName as a case-insensitive substring. They must start no later than
    ''' xApp.From and end at least one day after xApp.To, so they enclose the whole range.
    ''' </summary>
    Private Function Service_Appointment_GetConflicts_Inner(xApp As UserPropertiesInfo) As Generic.List(Of UserPropertiesInfo)

        Dim UsrReturnValue As New Generic.List(Of UserPropertiesInfo)
        '================================================================
        Dim UMailbox As New Independentsoft.Exchange.Mailbox(gSettings.hk.EWSMail)
        Dim CalendarFolder = New Independentsoft.Exchange.StandardFolderId(Independentsoft.Exchange.StandardFolder.Calendar, UMailbox)

        Try

            Dim fromIsLessThanOrEqualTo = New Independentsoft.Exchange.IsLessThanOrEqualTo(Independentsoft.Exchange.AppointmentPropertyPath.StartTime, xApp.From)
            ' The extra day matches the mapping below, where an all-day event's To is one day
            ' before its stored EndTime. Example: xApp.To = 12 Mar 00:00 requires EndTime ≥ 13 Mar
            ' 00:00, which an all-day event covering 12 Mar meets.
            Dim toIsGreaterThanOrEqualTo = New Independentsoft.Exchange.IsGreaterThanOrEqualTo(Independentsoft.Exchange.AppointmentPropertyPath.EndTime, xApp.To.AddDays(1))
            Dim ContainsText = New Independentsoft.Exchange.Contains(Independentsoft.Exchange.ItemPropertyPath.Subject, xApp.SAMAccountName, Independentsoft.Exchange.ContainmentMode.Substring, Independentsoft.Exchange.ContainmentComparison.IgnoreCase)

            Dim Restriction = New Independentsoft.Exchange.And(fromIsLessThanOrEqualTo, toIsGreaterThanOrEqualTo, ContainsText)

            ' Uses myServiceService of the instance the method is called on. The public callers
            ' run InitServiceMailbox on their own instance first.
            Dim SearchItems As Independentsoft.Exchange.FindItemResponse = myServiceService.FindItem(CalendarFolder, Independentsoft.Exchange.AppointmentPropertyPath.AllPropertyPaths, Restriction)
            For i = 0 To SearchItems.Items.Count - 1
                ' Items in the response that are not appointments are skipped.
                If TypeOf SearchItems.Items(i) Is Independentsoft.Exchange.Appointment Then
                    Dim UsrProps As New UserPropertiesInfo
                    Dim UsrItem = CType(SearchItems.Items(i), Independentsoft.Exchange.Appointment)
                    ' The matched subject is stored in SAMAccountName, so results carry subject
                    ' text, not a bare account name.
                    UsrProps.SAMAccountName = UsrItem.Subject
                    UsrProps.From = UsrItem.StartTime
                    UsrProps.To = UsrItem.EndTime
                    ' An all-day event's EndTime is midnight after its last day. Subtracting a day
                    ' makes To that last day, so it compares the same way as xApp ranges.
                    If UsrItem.IsAllDayEvent Then
                        UsrProps.To = UsrItem.EndTime.AddDays(-1)
                    End If

                    UsrProps.ExchangeID = UsrItem.ItemId.Id
                    UsrReturnValue.Add(UsrProps)

                    Log.Debug("Subject = " + UsrItem.Subject)
                    Log.Debug("StartTime = " + UsrItem.StartTime)
                    Log.Debug("EndTime = " + UsrItem.EndTime)
                    Log.Debug("Body Preview = " + UsrItem.BodyPlainText)
                    Log.Debug("----------------------------------------------------------------")
                End If
            Next

            Return UsrReturnValue

        Catch ex As Independentsoft.Exchange.ServiceRequestException
            ' Only ServiceRequestException and WebException are converted here; any other
            ' exception propagates unchanged to the public caller.
            Log.Error("SRE: " + ex.Message)
            Throw New System.Exception(ex.Message.ToString)
        Catch ex As System.Net.WebException
            Log.Error(ex.Message + "")
            Throw New System.Exception(ex.Message.ToString)
        End Try

    End Function

    ''' <summary>
    ''' Returns appointments that lie fully within the range: StartTime ≥ xApp.From and EndTime ≤
    ''' xApp.To. The variable names below do not match the comparisons they hold. Mailbox, subject
    ''' filter, mapping and error handling are the same as in the Inner search.
    ''' </summary>
    Private Function Service_Appointment_GetConflicts_Outer(xApp As UserPropertiesInfo) As Generic.List(Of UserPropertiesInfo)

        Dim UsrReturnValue As New Generic.List(Of UserPropertiesInfo)
        '================================================================
        Dim UMailbox As New Independentsoft.Exchange.Mailbox(gSettings.hk.EWSMail)
        Dim CalendarFolder = New Independentsoft.Exchange.StandardFolderId(Independentsoft.Exchange.StandardFolder.Calendar, UMailbox)

        Try

            Dim fromIsLessThanOrEqualTo = New Independentsoft.Exchange.IsGreaterThanOrEqualTo(Independentsoft.Exchange.AppointmentPropertyPath.StartTime, xApp.From)
            ' EndTime is compared raw, with no extra day. So an all-day event on the range's last
            ' day, which ends at the following midnight, fails this test here and is left for the
            ' Left stage.
            Dim toIsGreaterThanOrEqualTo = New Independentsoft.Exchange.IsLessThanOrEqualTo(Independentsoft.Exchange.AppointmentPropertyPath.EndTime, xApp.To)
            Dim ContainsText = New Independentsoft.Exchange.Contains(Independentsoft.Exchange.ItemPropertyPath.Subject, xApp.SAMAccountName, Independentsoft.Exchange.ContainmentMode.Substring, Independentsoft.Exchange.ContainmentComparison.IgnoreCase)

            Dim Restriction = New Independentsoft.Exchange.And(fromIsLessThanOrEqualTo, toIsGreaterThanOrEqualTo, ContainsText)

            Dim SearchItems As Independentsoft.Exchange.FindItemResponse = myServiceService.FindItem(CalendarFolder, Independentsoft.Exchange.AppointmentPropertyPath.AllPropertyPaths, Restriction)
            For i = 0 To SearchItems.Items.Count - 1
                If TypeOf SearchItems.Items(i) Is Independentsoft.Exchange.Appointment Then
                    Dim UsrProps As New UserPropertiesInfo
                    Dim UsrItem = CType(SearchItems.Items(i), Independentsoft.Exchange.Appointment)
                    UsrProps.SAMAccountName = UsrItem.Subject
                    UsrProps.From = UsrItem.StartTime
                    UsrProps.To = UsrItem.EndTime
                    If UsrItem.IsAllDayEvent Then
                        UsrProps.To = UsrItem.EndTime.AddDays(-1)
                    End If
                    UsrProps.ExchangeID = UsrItem.ItemId.Id
                    UsrReturnValue.Add(UsrProps)

                    Log.Debug("Subject = " + UsrItem.Subject)
                    Log.Debug("StartTime = " + UsrItem.StartTime)
                    Log.Debug("EndTime = " + UsrItem.EndTime)
                    Log.Debug("Body Preview = " + UsrItem.BodyPlainText)
                    Log.Debug("----------------------------------------------------------------")
                End If
            Next

            Return UsrReturnValue

        Catch ex As Independentsoft.Exchange.ServiceRequestException
            Log.Error("SRE: " + ex.Message)
            Throw New System.Exception(ex.Message.ToString)
        Catch ex As System.Net.WebException
            Log.Error(ex.Message + "")
            Throw New System.Exception(ex.Message.ToString)
        End Try

    End Function

    ''' <summary>
    ''' Returns appointments whose StartTime falls between xApp.From and xApp.To inclusive, whatever
    ''' their end. Both bounds apply to StartTime.
    ''' </summary>
    Private Function Service_Appointment_GetConflicts_Left(xApp As UserPropertiesInfo) As Generic.List(Of UserPropertiesInfo)

        Dim UsrReturnValue As New Generic.List(Of UserPropertiesInfo)
        '================================================================
        Dim UMailbox As New Independentsoft.Exchange.Mailbox(gSettings.hk.EWSMail)
        Dim CalendarFolder = New Independentsoft.Exchange.StandardFolderId(Independentsoft.Exchange.StandardFolder.Calendar, UMailbox)

        Try

            Dim fromIsLessThanOrEqualTo = New Independentsoft.Exchange.IsGreaterThanOrEqualTo(Independentsoft.Exchange.AppointmentPropertyPath.StartTime, xApp.From)
            Dim toIsGreaterThanOrEqualTo = New Independentsoft.Exchange.IsLessThanOrEqualTo(Independentsoft.Exchange.AppointmentPropertyPath.StartTime, xApp.To)
            Dim ContainsText = New Independentsoft.Exchange.Contains(Independentsoft.Exchange.ItemPropertyPath.Subject, xApp.SAMAccountName, Independentsoft.Exchange.ContainmentMode.Substring, Independentsoft.Exchange.ContainmentComparison.IgnoreCase)

            Dim Restriction = New Independentsoft.Exchange.And(fromIsLessThanOrEqualTo, toIsGreaterThanOrEqualTo, ContainsText)

            Dim SearchItems As Independentsoft.Exchange.FindItemResponse = myServiceService.FindItem(CalendarFolder, Independentsoft.Exchange.AppointmentPropertyPath.AllPropertyPaths, Restriction)
            For i = 0 To SearchItems.Items.Count - 1
                If TypeOf SearchItems.Items(i) Is Independentsoft.Exchange.Appointment Then
                    Dim UsrProps As New UserPropertiesInfo
                    Dim UsrItem = CType(SearchItems.Items(i), Independentsoft.Exchange.Appointment)
                    UsrProps.SAMAccountName = UsrItem.Subject
                    UsrProps.From = UsrItem.StartTime
                    UsrProps.To = UsrItem.EndTime
                    If UsrItem.IsAllDayEvent Then
                        UsrProps.To = UsrItem.EndTime.AddDays(-1)
                    End If
                    UsrProps.ExchangeID = UsrItem.ItemId.Id
                    UsrReturnValue.Add(UsrProps)

                    Log.Debug("Subject = " + UsrItem.Subject)
                    Log.Debug("StartTime = " + UsrItem.StartTime)
                    Log.Debug("EndTime = " + UsrItem.EndTime)
                    Log.Debug("Body Preview = " + UsrItem.BodyPlainText)
                    Log.Debug("----------------------------------------------------------------")
                End If
            Next

            Return UsrReturnValue

        Catch ex As Independentsoft.Exchange.ServiceRequestException
            Log.Error("SRE: " + ex.Message)
            Throw New System.Exception(ex.Message.ToString)
        Catch ex As System.Net.WebException
            Log.Error(ex.Message + "")
            Throw New System.Exception(ex.Message.ToString)
        End Try

    End Function

    ''' <summary>
    ''' Returns appointments whose EndTime falls between xApp.From and xApp.To inclusive, whatever
    ''' their start.
    ''' </summary>
    Private Function Service_Appointment_GetConflicts_Right(xApp As UserPropertiesInfo) As Generic.List(Of UserPropertiesInfo)

        Dim UsrReturnValue As New Generic.List(Of UserPropertiesInfo)
        '================================================================
        Dim UMailbox As New Independentsoft.Exchange.Mailbox(gSettings.hk.EWSMail)
        Dim CalendarFolder = New Independentsoft.Exchange.StandardFolderId(Independentsoft.Exchange.StandardFolder.Calendar, UMailbox)

        Try

            Dim fromIsLessThanOrEqualTo = New Independentsoft.Exchange.IsLessThanOrEqualTo(Independentsoft.Exchange.AppointmentPropertyPath.EndTime, xApp.To)
            Dim toIsGreaterThanOrEqualTo = New Independentsoft.Exchange.IsGreaterThanOrEqualTo(Independentsoft.Exchange.AppointmentPropertyPath.EndTime, xApp.From)
            Dim ContainsText = New Independentsoft.Exchange.Contains(Independentsoft.Exchange.ItemPropertyPath.Subject, xApp.SAMAccountName, Independentsoft.Exchange.ContainmentMode.Substring, Independentsoft.Exchange.ContainmentComparison.IgnoreCase)

            Dim Restriction = New Independentsoft.Exchange.And(fromIsLessThanOrEqualTo, toIsGreaterThanOrEqualTo, ContainsText)

            Dim SearchItems As Independentsoft.Exchange.FindItemResponse = myServiceService.FindItem(CalendarFolder, Independentsoft.Exchange.AppointmentPropertyPath.AllPropertyPaths, Restriction)
            For i = 0 To SearchItems.Items.Count - 1
                If TypeOf SearchItems.Items(i) Is Independentsoft.Exchange.Appointment Then
                    Dim UsrProps As New UserPropertiesInfo
                    Dim UsrItem = CType(SearchItems.Items(i), Independentsoft.Exchange.Appointment)
                    UsrProps.SAMAccountName = UsrItem.Subject
                    UsrProps.From = UsrItem.StartTime
                    UsrProps.To = UsrItem.EndTime
                    If UsrItem.IsAllDayEvent Then
                        UsrProps.To = UsrItem.EndTime.AddDays(-1)
                    End If
                    UsrProps.ExchangeID = UsrItem.ItemId.Id

                    ' Client-side check on the adjusted To. Example: xApp.From = 10 Mar 00:00, and
                    ' an all-day event on 9 Mar has EndTime 10 Mar 00:00, so it passes the server
                    ' filter. Its To becomes 9 Mar, so it is dropped, though the debug lines below
                    ' still log it.
                    If UsrProps.To >= xApp.From Then
                        UsrReturnValue.Add(UsrProps)
                    End If

                    Log.Debug("Subject = " + UsrItem.Subject)
                    Log.Debug("StartTime = " + UsrItem.StartTime)
                    Log.Debug("EndTime = " + UsrItem.EndTime)
                    Log.Debug("Body Preview = " + UsrItem.BodyPlainText)
                    Log.Debug("----------------------------------------------------------------")
                End If
            Next

            Return UsrReturnValue

        Catch ex As Independentsoft.Exchange.ServiceRequestException
            Log.Error("SRE: " + ex.Message)
            Throw New System.Exception(ex.Message.ToString)
        Catch ex As System.Net.WebException
            Log.Error(ex.Message + "")
            Throw New System.Exception(ex.Message.ToString)
        End Try

    End Function

    ''' <summary>
    ''' Synchronous entry point: wraps the address in a clsForwardInfo and runs DoWorkDelete. That
    ''' call can throw ApplicationException on timeout, and its Boolean result is discarded.
    ''' </summary>
    Public Sub Delete_Rule(sMailBox As String)
        Log.Debug("DeleteDelegate over BGW: " + sMailBox)

        Dim dInfo As New clsForwardInfo
        dInfo.Mail = sMailBox
        dInfo.ForwardInRuleAsAttachent = False

        Call DoWorkDelete(dInfo)

    End Sub

    ''' <summary>
    ''' Runs DoWorkHandlerDelete through an asynchronous delegate call and waits for it at most 50
    ''' seconds. Returns the handler's result, or False without doing anything if the delegate was
    ''' not created.
    ''' </summary>
    Public Function DoWorkDelete(arg As clsForwardInfo) As Boolean
        Log.Debug("DoWorkDelete 1")
        Dim bResForwardingUser As Boolean

        Dim bwWorkDelegate As WorkDelegateDelete = Nothing
        Try

            bwWorkDelegate = AddressOf Me.DoWorkHandlerDelete

        Catch ex As Exception
            Log.Debug("DoWorkDelete 2")
        End Try

        Log.Debug("DoWorkDelete 2")

        If bwWorkDelegate IsNot Nothing Then

            ' No callback is passed, so completion is observed only through the wait handle and
            ' EndInvoke below.
            Dim arResult As IAsyncResult = bwWorkDelegate.BeginInvoke(arg, Nothing, Nothing)
            '-----------------------------------------------------------------------------
            Log.Debug("DoWorkDelete 3")
            If Not arResult.IsCompleted Then
                Log.Debug("DoWorkDelete 4")

                ' Waits at most 50000 ms; the True argument is exitContext.
                arResult.AsyncWaitHandle.WaitOne(50000, True)
                If arResult.IsCompleted = False Then
                    Log.Debug("DoWorkDelete 5")

                    ' The worker keeps running after this throw. Registering the address makes it
                    ' return without deleting once GetRules finishes, and the worker removes the
                    ' entry itself.
                    NotCompletedUsersDelete.Add(arg.Mail)

                    Dim sTimeout As String = "ERROR - Timeout DoWorkDelete CHECK/DELETE corrupt rules for user: " + arg.Mail
                    gSettings.ErrorMessages.Add(sTimeout)

                    Throw New ApplicationException(sTimeout)

                End If

            End If
            Log.Debug("DoWorkDelete X1")

            ' EndInvoke blocks until the handler ends and rethrows any exception it raised. It is
            ' reached only when the call finished within the wait.
            bResForwardingUser = bwWorkDelegate.EndInvoke(arResult)

        End If
        '----------------------------------------------------------------
        Return bResForwardingUser

    End Function

    ''' <summary>
    ''' Reads rules through ewsService and deletes each one whose display name equals the fixed name
    ''' below, ignoring case. arg.Mail is used only in log text and as the key in
    ''' NotCompletedUsersDelete; ewsService decides which mailbox's rules are read. Returns True
    ''' only when GetRules gives Nothing. Every other path, including a pass that deletes rules,
    ''' ends without a Return and yields False.
    ''' </summary>
    Private Function DoWorkHandlerDelete(arg As clsForwardInfo) As Boolean
        Log.Debug("DeleteDelegate 1")

        Dim rulesResponse As Independentsoft.Exchange.GetRulesResponse = Nothing
        Try
            rulesResponse = ewsService.GetRules
        Catch ex As TimeoutException
            Log.Debug("TIMEOUT DeleteDelegate Ex:" + ex.ToString)
            If NotCompletedUsersDelete IsNot Nothing Then NotCompletedUsersDelete.Remove(arg.Mail)
            Exit Function
        End Try

        Try
            Log.Debug("DeleteDelegate 2")

            ' If the caller already gave up waiting, the rules are read but left untouched. The
            ' mark is cleared so a later run for this address is not blocked by it.
            If NotCompletedUsersDelete IsNot Nothing AndAlso NotCompletedUsersDelete.Contains(arg.Mail) Then

                Log.Error("- EXIT, while READ impossible: " + arg.Mail)
                NotCompletedUsersDelete.Remove(arg.Mail)
                Return False

            End If

            Dim RId As String = String.Empty
            If rulesResponse Is Nothing Then
                Log.Debug("DoWorkHandlerDelete rulesResponse is nothing!: " + arg.Mail)
                Return True
            End If
            For i = 0 To rulesResponse.Rules.Count - 1
                Log.Debug("DeleteDelegate 3: " + (rulesResponse.Rules.Count - 1).ToString)

                Dim Regel As Independentsoft.Exchange.Rule = rulesResponse.Rules(i)
                If Regel.DisplayName.ToLower = "CI-Out-of-Office-Manager".ToLower Then
                    Log.Debug("DeleteDelegate 4")
                    RId = Regel.Id
                    Log.Debug("Rule found ID: " + RId)

                    ' UpdateRule is tried first whenever the response reports an Outlook rule
                    ' blob. A failure there is only logged, so DeleteRule still runs.
                    If rulesResponse.OutlookRuleBlobExists Then
                        Try
                            Log.Debug("rulesResponse OutlookRuleBlobExists: " + Regel.DisplayName)
                            ewsService.UpdateRule(Regel, True)
                            Log.Debug("rulesResponse OutlookRuleBlob removed")

                        Catch ex As Exception
                            Log.Debug("DeleteDelegate OutlookRuleBlobExists Ex:" + ex.ToString)
                        End Try
                    End If

                    ' The loop continues after a delete, so every rule with this name is removed,
                    ' not just the first.
                    ewsService.DeleteRule(RId)
                    Log.Debug("DeleteDelegate 5")

                End If
            Next

        Catch ex As Exception
            ' An error stops the remaining deletions, is logged and appended to
            ' gSettings.ErrorMessages, and is not rethrown. DoWorkDelete therefore gets False
            ' instead of an exception.
            Dim sii As String = "DeleteDelegate Ex: " + arg.Mail + " --- " + ex.ToString
            Log.Debug(sii)
            gSettings.ErrorMessages.Add(sii)

        End Try
    End Function



    ''' <summary>
    ''' Builds forwarding info for this instance's own mailbox address and passes it to DoWork. Any
    ''' exception is logged and Nothing is returned instead.
    ''' </summary>
    Public Function RuleForwardingUser(bForwardInRuleAsAttachent As Boolean) As ForwardInfo
        Dim rReturnValue As ForwardInfo = Nothing
        Try
            Dim ForwardingInfo_Local As New clsForwardInfo
            ForwardingInfo_Local.Mail = Me.ewsMailbox.EmailAddress
            ForwardingInfo_Local.ForwardInRuleAsAttachent = bForwardInRuleAsAttachent
            rReturnValue = DoWork(ForwardingInfo_Local)

        Catch ex As Exception
            Log.Debug("RuleForwardingUser Ex:" + ex.ToString)
        End Try

        Return rReturnValue
    End Function

#End Region


End Class
