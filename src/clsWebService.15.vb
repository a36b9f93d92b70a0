' Reads a mailbox's server-side rules, calendar, free/busy data, inbox messages and tasks through
' the Independentsoft Exchange client in ewsService, and copies the results into the program's own
' return classes. The two rule readers look for the rule named CI-Out-of-Office-Manager, compared
' without regard to letter case. GetForWardRuleAsRule deletes duplicates of that rule and returns
' the one kept. DoWork runs DoWorkHandler on a worker thread with a 30-second limit to read the
' rule's forwarding target, and the two share the NotCompletedUsers list to tell each other that a
' user timed out. The four public list readers turn ServiceRequestException and WebException into
' a plain Exception that keeps only the message.
Imports Independentsoft.Exchange
Imports System.Net

Partial Public Class clsWebService

    ''' <summary>
    ''' Returns the first rule of ewsMailbox named CI-Out-of-Office-Manager, after deleting every
    ''' later rule with that name, so at most one remains. Returns Nothing on a timeout of the first
    ''' GetRules, when no rule matches, or when any later step throws, because the outer catch only
    ''' logs.
    ''' </summary>
    Public Function GetForWardRuleAsRule() As Rule
        Dim rulesResponse As GetRulesResponse = Nothing
        Try
            ' Only a TimeoutException is caught here; any other failure of this first GetRules
            ' leaves the method as an exception.
            rulesResponse = ewsService.GetRules(ewsMailbox.EmailAddress)
        Catch ext As TimeoutException
            Log.Debug("TIMEOUT GetForWardRuleAsRule Ex:" & ext.ToString())
            ' Exit Function returns the default value of the Rule result, which is Nothing.
            Exit Function
        End Try
        Try

            Log.Debug("GetForWardRuleAsRule 2")
            Dim RuleID As String = String.Empty
            If rulesResponse Is Nothing Then
                Log.Debug("GetForWardRuleAsRule rulesResponse is nothing!")
                Return Nothing

            End If
            Log.Debug("GetForWardRuleAsRule 2a: " & rulesResponse.Rules.Count)

            'Hier muss eben geprüft werden ob es mehrere Regeln mit dem Namen "CI-Out-of-Office-Manager" gibt, wenn ja, dann diese löschen
            'damit wenigstens da nicht mehr zwei parallele Regeln existieren
            Dim _IAlreadyFoundOne As Boolean = False
            ' _IAlreadyFoundOne records that the first match has been seen, so the first match is
            ' kept and every later match is deleted. Example: matches at indexes 1, 4 and 6 keep 1
            ' and delete 4 and 6.
            Dim _bWasDeleted As Boolean = False
            For iFAC As Integer = 0 To rulesResponse.Rules.Count - 1
                ' ToLower on both sides makes the comparison case-insensitive, so
                ' "ci-out-of-office-manager" also matches.
                If rulesResponse.Rules(iFAC).DisplayName.ToLower = "CI-Out-of-Office-Manager".ToLower Then
                    If _IAlreadyFoundOne Then
                        'Delete it!!!
                        If rulesResponse.OutlookRuleBlobExists Then
                            'entfernen vom Blob
                            Try
                                Log.Debug("rulesResponse OutlookRuleBlobExists: " & rulesResponse.Rules(iFAC).DisplayName)
                                ' When the response reports an Outlook rule blob, UpdateRule is
                                ' called with True before the delete. A failure here is only
                                ' logged, and the delete below still runs.
                                ewsService.UpdateRule(rulesResponse.Rules(iFAC), True)
                                Log.Debug("rulesResponse OutlookRuleBlob removed")
                            Catch ex As Exception
                                Log.Debug("DeleteDelegate OutlookRuleBlobExists Ex:" & ex.ToString())

                            End Try

                        End If
                        Log.Debug("More then one Rule of CI-Ot-of-Office-Manger exist and will be deleted: " & rulesResponse.Rules(iFAC).Id)
                        ' The loop keeps walking the response it already holds. _bWasDeleted
                        ' triggers a fresh read after the loop, so the second pass sees the
                        ' server's list after the deletions.
                        ewsService.DeleteRule(rulesResponse.Rules(iFAC).Id)
                        _bWasDeleted = True

                    End If

                    _IAlreadyFoundOne = True

                End If

            Next

            'update rule list after delete
            If _bWasDeleted Then
                ' A TimeoutException from this second read is not caught by the first handler. It
                ' falls into the general catch, and the method returns Nothing.
                rulesResponse = ewsService.GetRules(ewsMailbox.EmailAddress)

            End If

            Dim _RLst As Rule
            ' The second pass returns the first match in the re-read list. The blob step is
            ' repeated here because the first pass skipped it for the rule that was kept.
            For [iF] As Integer = 0 To rulesResponse.Rules.Count - 1
                Log.Debug("GetForWardRuleAsRule 3: " & ([iF] + 1).ToString & "-- of: " & rulesResponse.Rules.Count)
                _RLst = rulesResponse.Rules([iF])
                If _RLst.DisplayName.ToLower = "CI-Out-of-Office-Manager".ToLower Then
                    If rulesResponse.OutlookRuleBlobExists Then
                        'entfernen vom Blob
                        Try
                            Log.Debug("rulesResponse OutlookRuleBlobExists: " & _RLst.DisplayName)
                            ' As in the first pass, a failed blob update is only logged, and the
                            ' rule is still returned.
                            ewsService.UpdateRule(_RLst, True)
                            Log.Debug("rulesResponse OutlookRuleBlob removed")
                        Catch ex As Exception
                            Log.Debug("DeleteDelegate OutlookRuleBlobExists Ex:" & ex.ToString())

                        End Try

                    End If
                    RuleID = _RLst.Id
                    Log.Debug("Rule found ID: " & RuleID)
                    Return _RLst
                End If
            Next

        Catch exF As Exception
            Log.Debug("GetForWardRuleAsRule Ex:" & exF.ToString())
        End Try
    End Function
    'Threading
    Public Function DoWork(arg As clsForwardInfo) As ForwardInfo
        ' Runs DoWorkHandler through an asynchronous delegate and waits up to 30000 ms for it. On
        ' timeout, the user's Mail is added to NotCompletedUsers and an ApplicationException is
        ' thrown without calling EndInvoke. The worker keeps running; when its GetRules returns,
        ' it finds the entry, removes it and stops.
        Dim ret As ForwardInfo
        Dim del As New WorkDelegate(AddressOf DoWorkHandler)
        ' BeginInvoke queues the handler on a thread-pool thread and returns at once with the
        ' IAsyncResult used below.
        Dim ar = del.BeginInvoke(arg, Nothing, Nothing)
        If ar.IsCompleted = False Then
            ' WaitOne's return value is not used; the IsCompleted check after it is what decides
            ' whether the call timed out.
            ar.AsyncWaitHandle.WaitOne(30000, True)
            If ar.IsCompleted = False Then
                NotCompletedUsers.Add(arg.Mail)
                Throw New ApplicationException("ERROR - Timeout RuleForwardingUser CHECK/DELETE corrupt rules for user: " & arg.Mail)
            End If
        End If
        ' EndInvoke waits for and returns the handler's ForwardInfo. The handler catches its own
        ' exceptions, so this yields Nothing or a ForwardInfo rather than an exception.
        ret = del.EndInvoke(ar)
        Return ret
    End Function
    'Threading
    Private Function DoWorkHandler(arg As clsForwardInfo) As ForwardInfo
        ' Reads the session's rules with GetRules called without a mailbox, and fills a
        ' ForwardInfo from the first CI-Out-of-Office-Manager rule. Returns Nothing on a GetRules
        ' timeout, when DoWork has already given up on this user, or when no response came.
        ' Returns a ForwardInfo with default values when no rule matches.
        Log.Debug("RuleForwardingUser 1")
        Dim clsret As New ForwardInfo
        Try

            Dim rulesResponse As GetRulesResponse = Nothing
            Try
                rulesResponse = ewsService.GetRules()
            Catch ext As TimeoutException
                Log.Debug("TIMEOUT RuleForwardingUser Ex:" & ext.ToString())
                ' Clears any entry DoWork may have added for this mail, so a later run for the
                ' same user is not rejected by the check below.
                If NotCompletedUsers IsNot Nothing Then NotCompletedUsers.Remove(arg.Mail)
                Exit Function
            End Try
            Log.Debug("RuleForwardingUser 2")
            If NotCompletedUsers IsNot Nothing Then
                ' An entry here means DoWork's wait already expired and its caller has received an
                ' exception. The result would be discarded, so the entry is consumed and the
                ' handler stops.
                If NotCompletedUsers.Contains(arg.Mail) Then
                    Log.Error("- EXIT, while READ impossible: " & arg.Mail)
                    NotCompletedUsers.Remove(arg.Mail)
                    Return Nothing
                End If
            End If
            Dim RuleID As String = String.Empty
            If rulesResponse Is Nothing Then
                Log.Debug("RuleForwardingUser rulesResponse is nothing!: " & arg.Mail)
                Return Nothing
            End If
            Dim _RLst As Rule
            For [iF] As Integer = 0 To rulesResponse.Rules.Count - 1
                Log.Debug("RuleForwardingUser 3")
                _RLst = rulesResponse.Rules([iF])
                If _RLst.DisplayName.ToLower = "CI-Out-of-Office-Manager".ToLower Then
                    Log.Debug("RuleForwardingUser 4")
                    RuleID = _RLst.Id
                    Log.Debug("Rule found ID: " & RuleID)
                    Dim AltR As String = String.Empty
                    ' Which recipient wins depends on ForwardInRuleAsAttachent. Attachment mode
                    ' takes the first forward-as-attachment recipient and falls back to the first
                    ' forward recipient. Otherwise the order is forward, then redirect, then
                    ' forward-as-attachment. Only the first recipient of each list is read.
                    If arg.ForwardInRuleAsAttachent Then
                        'get the mail from attachent
                        If _RLst.Actions.ForwardAsAttachmentToRecipients.Count > 0 Then AltR = _RLst.Actions.ForwardAsAttachmentToRecipients(0).EmailAddress
                        Try
                            ' Indexing ForwardToRecipients(0) on an empty list throws. The empty
                            ' catch turns that into "no fallback" and leaves AltR as the
                            ' attachment branch set it.
                            If Not String.IsNullOrEmpty(_RLst.Actions.ForwardToRecipients(0).EmailAddress) AndAlso String.IsNullOrEmpty(AltR) Then
                                'get the mail from direct
                                AltR = _RLst.Actions.ForwardToRecipients(0).EmailAddress
                            End If
                        Catch ex As Exception

                        End Try

                    Else
                        If _RLst.Actions.ForwardToRecipients.Count > 0 Then
                            AltR = _RLst.Actions.ForwardToRecipients(0).EmailAddress
                        ElseIf _RLst.Actions.RedirectToRecipients.Count > 0 Then
                            AltR = _RLst.Actions.RedirectToRecipients(0).EmailAddress
                        End If
                        Try
                            ' The Count test comes first, and AndAlso short-circuits, so index 0
                            ' is never read on an empty list.
                            If _RLst.Actions.ForwardAsAttachmentToRecipients.Count > 0 AndAlso Not String.IsNullOrEmpty(_RLst.Actions.ForwardAsAttachmentToRecipients(0).EmailAddress) AndAlso String.IsNullOrEmpty(AltR) Then
                                'get the mail from attachent
                                AltR = _RLst.Actions.ForwardAsAttachmentToRecipients(0).EmailAddress

                            End If

                        Catch ex As Exception

                        End Try

                    End If

                    clsret.AltRecipient = AltR
                    ' A rule that deletes the message is reported as forward-only; a rule that
                    ' keeps it is reported as deliver-and-forward. Example: a redirect to one
                    ' address with Delete True gives that address as AltRecipient and
                    ' DeliverAndRedirect False.
                    clsret.DeliverAndRedirect = Not _RLst.Actions.Delete
                    ' Only the first matching rule is read; any later rule with the same name is
                    ' ignored.
                    Exit For

                End If

            Next

        Catch exF As Exception
            Log.Debug("RuleForwardingUser Ex:" & exF.ToString())
            ' An exception after clsret was created still returns clsret, filled only as far as
            ' the code got, after the user's entry is removed.
            If NotCompletedUsers IsNot Nothing Then NotCompletedUsers.Remove(arg.Mail)

        End Try
        Return clsret

    End Function

    ''' <summary>
    ''' Lists the Inbox messages of sMailbox that meet every flag passed as True, with the
    ''' conditions combined by And. Each message is then fetched in full to fill a clsMessage. A
    ''' flag left False adds no condition, so with all flags False every Inbox message is returned.
    ''' </summary>
    Public Function GetMessagesFromMailbox(sMailbox As String, ReadMessages As Boolean, UnReadMessages As Boolean, HasAttachments As Boolean, ReceivedAfter As Boolean, DateFrom As DateTime) As List(Of clsMessage)

        Dim oReturnList As New List(Of clsMessage)

        Try
            Log.Debug("GetMessagesFromMailbox 1")
            Dim Mailbox As New Mailbox(sMailbox)
            Dim folderId As New StandardFolderId(StandardFolder.Inbox, Mailbox)

            Dim IsEqualsReadMessages As New IsEqualTo(MessagePropertyPath.IsRead, ReadMessages)
            ' Used only when UnReadMessages is True, where it means IsRead = False. Likewise, the
            ' read restriction above is added only when ReadMessages is True, so it always means
            ' IsRead = True.
            Dim IsEqualsUnReadMessages As New IsEqualTo(MessagePropertyPath.IsRead, Not UnReadMessages)
            Dim IsEqualsHasAttachMents As New IsEqualTo(ItemPropertyPath.HasAttachments, HasAttachments)
            ' DateFrom counts only when ReceivedAfter is True, and the bound is inclusive.
            Dim IsGreaterThenOrEqualToDate As New IsGreaterThanOrEqualTo(MessagePropertyPath.ReceivedTime, DateFrom)
            Dim RestrictionList As New List(Of Restriction)

            If ReadMessages = True Then
                RestrictionList.Add(IsEqualsReadMessages)
            End If

            If UnReadMessages = True Then
                RestrictionList.Add(IsEqualsUnReadMessages)
            End If

            If HasAttachments = True Then
                RestrictionList.Add(IsEqualsHasAttachMents)
            End If

            If ReceivedAfter = True Then
                RestrictionList.Add(IsGreaterThenOrEqualToDate)
            End If

            Dim findResOFFSET As FindItemResponse = Nothing
            ' The And is built even when the list is empty, but it is passed to FindItem only when
            ' the list has entries. The empty case uses the overload without a restriction.
            Dim IsEqualsRestriction As New [And](RestrictionList)

            Dim nextOffset As Integer = 0
            Do
                ' Each page holds up to 100 items, starting nextOffset items after the beginning
                ' of the view.
                Dim view As New IndexedPageView(nextOffset, 0, 100)

                If RestrictionList.Count = 0 Then
                    findResOFFSET = ewsService.FindItem(folderId, MessagePropertyPath.AllPropertyPaths, view)
                Else
                    findResOFFSET = ewsService.FindItem(folderId, MessagePropertyPath.AllPropertyPaths, IsEqualsRestriction, view)
                End If

                For i As Integer = 0 To findResOFFSET.Items.Count - 1
                    If TypeOf (findResOFFSET.Items(i)) Is Independentsoft.Exchange.Message Then

                        Dim tmpClsMessage = New clsMessage
                        ' Each message is fetched again by its id, so a page of 100 messages costs
                        ' up to 101 requests.
                        Dim TmpMessage As Message = ewsService.GetMessage(findResOFFSET.Items(i).ItemId)
                        tmpClsMessage.Subject = TmpMessage.Subject
                        tmpClsMessage.FromName = TmpMessage.From.Name
                        Dim tmpTo As String = String.Empty

                        ' Joins recipient display names with ";" and no trailing separator.
                        ' Example: A, B and C give "A;B;C"; no recipients give an empty string.
                        For danach = 0 To TmpMessage.ToRecipients.Count - 1

                            tmpTo &= TmpMessage.ToRecipients(danach).Name

                            If danach < TmpMessage.ToRecipients.Count - 1 Then
                                tmpTo &= ";"
                            End If

                        Next

                        tmpClsMessage.ToMail = tmpTo
                        Try
                            ' A failure while reading ReceivedTime is ignored and leaves the
                            ' clsMessage default in place.
                            tmpClsMessage.ReceivedTime = TmpMessage.ReceivedTime
                        Catch ex As Exception

                        End Try

                        If TmpMessage.IsRead = True Then
                            tmpClsMessage.IsRead = True
                        Else
                            tmpClsMessage.IsRead = False
                        End If

                        If TmpMessage.HasAttachments = True Then
                            tmpClsMessage.HasAttachments = True
                        Else
                            tmpClsMessage.HasAttachments = False
                        End If

                        tmpClsMessage.ItemID = findResOFFSET.Items(i).ItemId
                        oReturnList.Add(tmpClsMessage)

                    End If

                Next i

                ' Paging ends when the server's next offset reaches the total. Example: 250
                ' matches return offsets 100, 200 and then 250, so the loop stops after the third
                ' page. BgwInfo reports progress for every page except the last.
                If findResOFFSET.IndexedPagingOffset >= findResOFFSET.TotalItemsInView Then
                    Exit Do
                Else
                    nextOffset = findResOFFSET.IndexedPagingOffset
                    RaiseEvent BgwInfo(findResOFFSET.IndexedPagingOffset, findResOFFSET.TotalItemsInView)
                End If

            Loop While True

        Catch exSRE As ServiceRequestException
            Log.Error("SRE GetMessagesFromMailbox: " & exSRE.Message.ToString)

            ' Only the message text is kept; the original exception type and stack trace are
            ' dropped. Exceptions of other types pass through unchanged.
            Throw New Exception(exSRE.Message.ToString)

        Catch exWe As WebException
            Log.Error("WE GetMessagesFromMailbox: " & exWe.Message.ToString)

            Throw New Exception(exWe.Message.ToString)

        End Try

        Return oReturnList

    End Function

    ''' <summary>
    ''' Returns the calendar items of sMailbox that fall within a window of days before and after
    ''' today. Each recurring series is expanded into its occurrences, fetched one by one, up to 50.
    ''' </summary>
    Public Function GetAppointmentsFromMailbox(sMailbox As String, days As Integer) As List(Of clsAppointmentReturn)

        Dim oReturnList As New List(Of clsAppointmentReturn)

        Try
            Log.Debug("GetAppointmentsFromMailbox 1")
            Dim Mailbox As New Mailbox(sMailbox)
            Dim folderId As New StandardFolderId(StandardFolder.Calendar, Mailbox)

            ' Condition for start and end date (upper and lower boundary)
            Dim _start = New IsGreaterThanOrEqualTo(AppointmentPropertyPath.StartTime, DateTime.Today.AddDays(-days))

            ' Both bounds count from today's midnight, and the upper bound applies to EndTime.
            ' Example: with days = 3, an item must start no earlier than three days back and end
            ' no later than three days ahead, so an item running past that end is left out.
            Dim _end = New IsLessThanOrEqualTo(AppointmentPropertyPath.EndTime, DateTime.Today.AddDays(days))

            Dim appointmentRestriction As [And] = New [And](_start, _end)
            Dim nextOffset As Integer = 0

            Do
                Dim view As New IndexedPageView(nextOffset, 0, 100)
                ' Unlike the message reader, this uses the Appointment objects from FindItem
                ' directly. It fetches again only for a recurring master.
                Dim CalItems As FindItemResponse = ewsService.FindItem(folderId, appointmentRestriction, view)


                For i As Integer = 0 To CalItems.Items.Count - 1
                    If TypeOf (CalItems.Items(i)) Is Appointment Then
                        Try
                            Dim oret = New clsAppointmentReturn

                            Dim Item As Appointment = DirectCast(CalItems.Items(i), Appointment)

                            Log.Debug("Subject = " & Item.Subject)
                            Log.Debug("StartTime = " & Item.StartTime)
                            Log.Debug("EndTime = " & Item.EndTime)
                            Log.Debug("Body Preview = " & Item.BodyPlainText)
                            Log.Debug("----------------------------------------------------------------")


                            oret.Subject = Item.Subject
                            oret.EndTime = Item.EndTime
                            oret.StartTime = Item.StartTime
                            oret.ItemID = Item.ItemId
                            oret.Categories = Item.Categories


                            ' A series master is replaced by its occurrences. The master is
                            ' fetched again for its id and change key, then occurrence indexes 1
                            ' to 50 are requested in turn.
                            If Item.InstanceType = InstanceType.RecurringMaster Then
                                'Do something with recurence Items
                                ' Get the appointment recurring master if one is in the
                                ' status appointments collection. We need the recurring master ID
                                ' to get occurrence information.
                                Dim appointment As Appointment = Service_Get_Item_Appointment(CalItems.Items(i).ItemId)


                                ' Change the item ID to an OccurrenceItemId to get occurrence information.
                                Dim occurrenceId As New Independentsoft.Exchange.OccurrenceItemId(appointment.ItemId.Id, appointment.ItemId.ChangeKey)
                                Dim gotRecord As Boolean = False

                                ' Get occurrence Items.
                                For cnt As Integer = 1 To 50
                                    Try

                                        ' Any exception on an index ends the loop. Occurrences are
                                        ' therefore taken up to the first failing index or the
                                        ' 50th; a series of 80 yields its first 50.
                                        occurrenceId.Index = cnt

                                        Dim oretRec = New clsAppointmentReturn
                                        'git aus Exception raus
                                        Dim Itemrec As Appointment = Service_Get_Item_Appointment(occurrenceId)


                                        oretRec.Subject = Itemrec.Subject & " (Serie)"
                                        oretRec.StartTime = Itemrec.StartTime
                                        oretRec.EndTime = Itemrec.EndTime
                                        oretRec.ItemID = Itemrec.ItemId
                                        oretRec.Categories = Itemrec.Categories

                                        If oretRec IsNot Nothing Then
                                            oReturnList.Add(oretRec)
                                            gotRecord = True
                                        End If

                                    Catch ex2 As Exception
                                        Exit For
                                    End Try
                                Next

                                ' If no occurrence could be read, the master's own data is added
                                ' instead, so the series still appears once.
                                If Not gotRecord Then
                                    oReturnList.Add(oret)
                                End If

                            Else
                                If oret IsNot Nothing Then
                                    oReturnList.Add(oret)
                                End If

                            End If

                        Catch exSRE As ServiceRequestException
                            ' Errors on a single item are logged and that item is skipped; the
                            ' remaining items and pages are still read.
                            Log.Error("SRE LOOP GetAppointmentsFromMailbox: " & exSRE.Message.ToString)

                        Catch exWe As WebException
                            Log.Error("WE LOOP GetAppointmentsFromMailbox: " & exWe.Message.ToString)

                        End Try
                    End If

                Next i
                ' Uses the same paging end test as the message reader, but raises no progress
                ' event.
                If CalItems.IndexedPagingOffset >= CalItems.TotalItemsInView Then
                    Exit Do
                Else
                    nextOffset = CalItems.IndexedPagingOffset
                End If

            Loop While True
        Catch exSRE As ServiceRequestException
            Log.Error("SRE GetAppointmentsFromMailbox: " & exSRE.Message.ToString)

            Throw New Exception(exSRE.Message.ToString)

        Catch exWe As WebException
            Log.Error("WE GetAppointmentsFromMailbox: " & exWe.Message.ToString)

            Throw New Exception(exWe.Message.ToString)

        End Try

        Return oReturnList

    End Function

    ''' <summary>
    ''' Returns only the out-of-office blocks from sMailbox's availability between startTime and
    ''' endTime. They are requested as a detailed view with UTC as the time zone.
    ''' </summary>
    Public Function GetFreeBusy(sMailbox As String, startTime As DateTime, endTime As DateTime) As List(Of clsAppointmentReturn)

        Dim oReturnList As New List(Of clsAppointmentReturn)
        Log.Debug("GetFreeBusy 1: " & sMailbox)
        Dim switchUser As Boolean = False

        Try
            Dim _mailboxad As MailboxData
            Dim stz As SerializableTimeZone
            Dim freeBusyViewOptions As FreeBusyViewOptions
            Dim response As AvailabilityResponse

            ' At most two attempts. The first uses ewsService. If it is Nothing or its call
            ' throws, the second goes through a delegate session. If that throws too, its
            ' message is passed on as a plain Exception.
            Do

                ' The request objects are rebuilt on each pass, so the second attempt starts from
                ' fresh values.
                _mailboxad = New MailboxData(sMailbox)
                stz = New SerializableTimeZone(StandardTimeZone.UtcZone)
                freeBusyViewOptions = New FreeBusyViewOptions() With {.StartTime = startTime, .EndTime = endTime, .RequestedView = FreeBusyViewType.Detailed}
                response = Nothing

                If switchUser Then
                    If gSettings.cWS Is Nothing Then
                        gSettings.cWS = New clsWebService(gSettings.hk, False)

                    End If
                    ' If the delegate session cannot be set up, Exit Function returns Nothing
                    ' rather than an empty list.
                    If gSettings.cWS.InitSession2010Delegate(sMailbox) = False Then
                        Exit Function

                    End If

                End If

                Try
                    If Not switchUser Then
                        If ewsService IsNot Nothing Then
                            response = ewsService.GetAvailability(_mailboxad, stz, freeBusyViewOptions)
                        Else
                            switchUser = True
                            Continue Do
                        End If
                    Else
                        response = ewsDelegateService.GetAvailability(_mailboxad, stz, freeBusyViewOptions)
                    End If
                    Exit Do
                Catch ex As Exception
                    If Not switchUser Then
                        switchUser = True
                        Continue Do
                    Else
                        Log.Error("GetFreeBusy: " & ex.Message.ToString)
                        Throw New Exception(ex.Message.ToString)
                    End If
                End Try

            Loop

            ' Events whose status is not OutOfOffice are skipped, so a mailbox that is only busy
            ' or tentative gives an empty list.
            For i As Integer = 0 To response.FreeBusyResponses.Count - 1
                Dim fb = response.FreeBusyResponses(i).FreeBusyView
                '0= Free
                '1=Tentative
                '2=Busy
                '3-OOF
                '4=WorkingElsewhere
                For k As Integer = 0 To fb.CalendarEvents.Count - 1
                    If fb.CalendarEvents(k).LegacyFreeBusyStatus = LegacyFreeBusy.OutOfOffice Then
                        Log.Debug("Subject = " & fb.CalendarEvents(k).Subject)
                        Log.Debug("Location = " & fb.CalendarEvents(k).Location)
                        Log.Debug("StartTime = " & fb.CalendarEvents(k).StartTime.ToString)
                        Log.Debug("EndTime = " & fb.CalendarEvents(k).EndTime.ToString)
                        Log.Debug("-----------------------------------------------------")

                        Dim oret As New clsAppointmentReturn With {
                            .Subject = fb.CalendarEvents(k).Subject,
                            .EndTime = fb.CalendarEvents(k).EndTime,
                            .StartTime = fb.CalendarEvents(k).StartTime
                        }

                        ' The ItemId carries only the event's Id, with no change key. Categories
                        ' receives a single entry, the status name.
                        Dim id As New ItemId With {
                            .Id = fb.CalendarEvents(k).Id
                        }

                        oret.ItemID = id

                        Dim lcat As New List(Of String)
                        lcat.Add(fb.CalendarEvents(k).LegacyFreeBusyStatus.ToString)

                        oret.Categories = lcat

                        oReturnList.Add(oret)

                    End If

                Next
            Next

        Catch exSRE As ServiceRequestException
            Log.Error("SRE GetFreeBusy: " & exSRE.Message.ToString)

            Throw New Exception(exSRE.Message.ToString)

        Catch exWe As WebException
            Log.Error("WE GetFreeBusy: " & exWe.Message.ToString)

            Throw New Exception(exWe.Message.ToString)

        End Try

        Return oReturnList

    End Function

    ''' <summary>
    ''' Returns the Task items in sMailbox's Tasks folder from a single FindItem call with no view
    ''' or restriction, so there is no paging loop. Other item types in the folder are skipped.
    ''' </summary>
    Public Function GetTasksFromMailbox(sMailbox As String) As List(Of clsTasks)

        Dim oReturnList As New List(Of clsTasks)

        Try
            Log.Debug("GetTasksFromMailbox")
            Dim Mailbox As New Mailbox(sMailbox)
            Dim folderId As New StandardFolderId(StandardFolder.Tasks, Mailbox)

            Dim CalItems As FindItemResponse = ewsService.FindItem(folderId)

            For i As Integer = 0 To CalItems.Items.Count - 1
                If TypeOf (CalItems.Items(i)) Is Independentsoft.Exchange.Task Then

                    Dim olTask As New clsTasks
                    Dim Item As Independentsoft.Exchange.Task = DirectCast(CalItems.Items(i), Independentsoft.Exchange.Task)

                    Log.Debug("Subject = " & Item.Subject)
                    Log.Debug("StartTime = " & Item.StartDate)
                    Log.Debug("EndTime = " & Item.DueDate)
                    Log.Debug("Owner = " & Item.Owner)
                    Log.Debug("Body Preview = " & Item.BodyPlainText)
                    Log.Debug("----------------------------------------------------------------")


                    olTask.Subject = Item.Subject
                    olTask.StartDate = Item.StartDate
                    olTask.DueDate = Item.DueDate
                    olTask.Owner = Item.Owner
                    oReturnList.Add(olTask)

                End If

            Next

        Catch exSRE As ServiceRequestException
            Log.Error("SRE GetTasksFromMailbox: " & exSRE.Message.ToString)

            Throw New Exception(exSRE.Message.ToString)

        Catch exWe As WebException
            Log.Error("WE GetTasksFromMailbox: " & exWe.Message.ToString)

            Throw New Exception(exWe.Message.ToString)

        End Try

        Return oReturnList

    End Function


    ''' <summary>
    ''' Searches under the mailbox root for a folder whose display name equals WlbFolderName, logs
    ''' its properties and returns its id. Returns Nothing when no folder matches, or after logging
    ''' a ServiceRequestException or WebException. Other exceptions propagate.
    ''' </summary>
    Private Function GetWLBFolderID(sMailbox As String) As FolderId

        Try
            Dim Mailbox As New Mailbox(sMailbox)
            Dim folderId As New StandardFolderId(StandardFolder.MailboxRoot, Mailbox)

            ' Condition Equal, to get the folder with the configured DisplayName
            Dim IsEqualtsFolderName As New IsEqualTo(FolderPropertyPath.DisplayName, WlbFolderName)
            Dim findRes As FindFolderResponse = ewsService.FindFolder(folderId, FolderPropertyPath.AllPropertyPaths, IsEqualtsFolderName)

            For i As Integer = 0 To findRes.Folders.Count - 1
                Log.Debug(findRes.Folders(i).DisplayName)
                Log.Debug(findRes.Folders(i).FolderClass)
                Log.Debug(findRes.Folders(i).CreationTime)
                Log.Debug(findRes.Folders(i).FolderId)
                Log.Debug(findRes.Folders(i).IsHidden)

                Log.Debug("----------------------------------------------------------")

                ' Returning inside the loop means only the first matching folder is logged and
                ' returned.
                Return findRes.Folders(i).FolderId

            Next

        Catch exSRE As ServiceRequestException
            Log.Error("SRE-Error: " & exSRE.Message)

        Catch exWe As WebException
            Log.Error("Error: " & exWe.Message)

        End Try

        Return Nothing

    End Function

End Class
