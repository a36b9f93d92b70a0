' Stand-in for the EWS client library (Independentsoft.Exchange.Service), written from the program's calls.
' No Exchange server can be had: every call works on the stand-in's own mailbox store (Store.vb).
Imports System.Net

Namespace Independentsoft.Exchange

    Public Class Service
        Private ReadOnly credentials As ICredentials

        Public Sub New(url As String)
            Me.Url = url
        End Sub

        Public Sub New(url As String, credentials As ICredentials)
            Me.Url = url
            Me.credentials = credentials
        End Sub

        Public Property Url As String
        ''' <summary>
        ''' RequestServerVersion, KeepAlive, Proxy, OAuthToken and MailboxCulture are only stored
        ''' and read by nothing here, since no request ever goes over the network.
        ''' </summary>
        Public Property RequestServerVersion As RequestServerVersion
        Public Property KeepAlive As Boolean = True
        Public Property Proxy As IWebProxy
        Public ReadOnly Property Headers As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
        Public Property ExchangeImpersonation As Identity
        Public Property OAuthToken As OAuthToken
        Public Property MailboxCulture As String

#Region "Session"

        Private Function Account() As DirectoryEntry
            Return MailDirectory.Authenticate(Url, credentials)
        End Function

        ''' <summary>The mailbox a call means when it names none: the impersonated one, else the logged-on account's.</summary>
        Private Function SessionMailbox() As String
            Dim login = Account()
            Dim anchor As String = Nothing
            If ExchangeImpersonation IsNot Nothing AndAlso Not String.IsNullOrEmpty(ExchangeImpersonation.PrimarySmtpAddress) Then Return ExchangeImpersonation.PrimarySmtpAddress
            ' Here the X-AnchorMailbox header picks the mailbox a call works on. On Exchange that
            ' header only routes the request, and the mailbox still follows from the login,
            ' impersonation or a mailbox named in the call.
            If Headers.TryGetValue("X-AnchorMailbox", anchor) AndAlso Not String.IsNullOrEmpty(anchor) Then Return anchor
            Return login.Mail
        End Function

        ''' <summary>Mailbox key and folder id a FolderId stands for.</summary>
        Private Function Target(folderId As FolderId) As (Key As String, Id As String)
            Dim sf = TryCast(folderId, StandardFolderId)
            If sf Is Nothing Then
                Account()
                Return (MailboxStore.KeyOfId(folderId.Id), folderId.Id)
            End If
            Dim key As String
            If sf.Folder = StandardFolder.PublicFolders Then
                Account()
                key = MailboxStore.PublicKey
            ElseIf sf.Mailbox IsNot Nothing AndAlso Not String.IsNullOrEmpty(sf.Mailbox.EmailAddress) Then
                Account()
                key = sf.Mailbox.EmailAddress.ToLowerInvariant()
            Else
                key = SessionMailbox().ToLowerInvariant()
            End If
            Dim local As String
            Select Case sf.Folder
                Case StandardFolder.Inbox : local = "inbox"
                Case StandardFolder.Calendar : local = "calendar"
                Case StandardFolder.Contacts : local = "contacts"
                Case StandardFolder.Tasks : local = "tasks"
                ' Every other standard folder falls back to the mailbox root here, whereas
                ' Exchange resolves each distinguished folder id to that very folder.
                Case Else : local = "root"
            End Select
            Return (key, MailboxStore.MakeId(key, local))
        End Function

        Private Function ItemKey(itemId As ItemId) As String
            Account()
            Return MailboxStore.KeyOfId(itemId.Id)
        End Function

#End Region

#Region "Folders"

        Public Function FindFolder(folderId As FolderId) As FindFolderResponse
            Return FindFolder(folderId, CType(Nothing, Restriction))
        End Function

        ''' <summary>
        ''' The property paths are ignored and whole stored folders come back, whereas Exchange
        ''' returns only the requested properties.
        ''' </summary>
        Public Function FindFolder(folderId As FolderId, paths As IList(Of PropertyPath)) As FindFolderResponse
            Return FindFolder(folderId, CType(Nothing, Restriction))
        End Function

        Public Function FindFolder(folderId As FolderId, paths As IList(Of PropertyPath), restriction As Restriction) As FindFolderResponse
            Return FindFolder(folderId, restriction)
        End Function

        ''' <summary>The folder's direct subfolders that meet the restriction.</summary>
        Public Function FindFolder(folderId As FolderId, restriction As Restriction) As FindFolderResponse
            Dim t = Target(folderId)
            Return MailboxStore.Use(t.Key, False,
                Function(m)
                    m.FolderOf(t.Id)
                    Dim r As New FindFolderResponse
                    r.Folders.AddRange(From sf In m.Folders
                                       Where sf.Folder.ParentId IsNot Nothing AndAlso sf.Folder.ParentId.Id = t.Id
                                       Select f = m.Describe(sf)
                                       Where restriction Is Nothing OrElse restriction.Matches(f))
                    Return r
                End Function)
        End Function

        Public Function GetFolder(folderId As FolderId) As Folder
            Dim t = Target(folderId)
            Return MailboxStore.Use(t.Key, False, Function(m) m.Describe(m.FolderOf(t.Id)))
        End Function

        Public Function GetFolder(folderId As String) As Folder
            Return GetFolder(New FolderId(folderId))
        End Function

        Public Sub CreateFolder(folder As Folder, parentFolderId As FolderId)
            Dim t = Target(parentFolderId)
            MailboxStore.Use(t.Key, True,
                Function(m)
                    m.FolderOf(t.Id)
                    If m.Folders.Any(Function(x) x.Folder.ParentId IsNot Nothing AndAlso x.Folder.ParentId.Id = t.Id AndAlso
                                                 String.Equals(x.Folder.DisplayName, folder.DisplayName, StringComparison.OrdinalIgnoreCase)) Then
                        Throw New ServiceRequestException("A folder with the specified name already exists.", "ErrorFolderExists")
                    End If
                    Dim f = MailboxStore.Clone(folder)
                    f.CreationTime = Now
                    f.FolderId = New FolderId(MailboxStore.MakeId(m.Key, MailboxStore.NewLocalId()))
                    f.ParentId = New FolderId(t.Id)
                    m.Folders.Add(New StoreFolder With {.Folder = f})
                    Return f
                End Function)
        End Sub

        Public Sub DeleteFolder(folderId As FolderId)
            Dim t = Target(folderId)
            MailboxStore.Use(t.Key, True,
                Function(m)
                    Dim doomed As New List(Of StoreFolder) From {m.FolderOf(t.Id)}
                    Dim i = 0
                    While i < doomed.Count
                        doomed.AddRange(m.Folders.Where(Function(x) x.Folder.ParentId IsNot Nothing AndAlso x.Folder.ParentId.Id = doomed(i).Folder.FolderId.Id))
                        i += 1
                    End While
                    Return m.Folders.RemoveAll(Function(x) doomed.Contains(x))
                End Function)
        End Sub

        Public Sub UpdateFolder(folderId As FolderId, properties As IList(Of [Property]))
            Dim t = Target(folderId)
            MailboxStore.Use(t.Key, True,
                Function(m)
                    Dim f = m.FolderOf(t.Id).Folder
                    For Each p In properties
                        p.Path.SetValue(f, p.NewValue)
                    Next
                    Return f
                End Function)
        End Sub

#End Region

#Region "Items"

        Public Function FindItem(folderId As FolderId) As FindItemResponse
            Return Find(folderId, Nothing, Nothing, Nothing)
        End Function

        ''' <summary>
        ''' As in every FindItem overload, the paths are ignored and whole stored items are
        ''' returned, whereas Exchange sends back only the requested properties on a find.
        ''' </summary>
        Public Function FindItem(folderId As FolderId, paths As IList(Of PropertyPath)) As FindItemResponse
            Return Find(folderId, Nothing, Nothing, Nothing)
        End Function

        Public Function FindItem(folderId As FolderId, paths As IList(Of PropertyPath), restriction As Restriction) As FindItemResponse
            Return Find(folderId, restriction, Nothing, Nothing)
        End Function

        Public Function FindItem(folderId As FolderId, paths As IList(Of PropertyPath), restriction As Restriction, view As IndexedPageView) As FindItemResponse
            Return Find(folderId, restriction, view, Nothing)
        End Function

        Public Function FindItem(folderId As FolderId, paths As IList(Of PropertyPath), view As IndexedPageView) As FindItemResponse
            Return Find(folderId, Nothing, view, Nothing)
        End Function

        Public Function FindItem(folderId As FolderId, paths As IList(Of PropertyPath), view As CalendarView) As FindItemResponse
            Return Find(folderId, Nothing, Nothing, view)
        End Function

        Public Function FindItem(folderId As FolderId, restriction As Restriction, view As IndexedPageView) As FindItemResponse
            Return Find(folderId, restriction, view, Nothing)
        End Function

        ''' <summary>Items of the folder meeting the restriction; a calendar view keeps the appointments overlapping its range.</summary>
        Private Function Find(folderId As FolderId, restriction As Restriction, page As IndexedPageView, calendar As CalendarView) As FindItemResponse
            Dim t = Target(folderId)
            Return MailboxStore.Use(t.Key, False,
                Function(m)
                    Dim hits = m.FolderOf(t.Id).Items.Where(Function(i) restriction Is Nothing OrElse restriction.Matches(i))
                    If calendar IsNot Nothing Then
                        hits = From a In hits.OfType(Of Appointment)()
                               From x In If(a.Recurrence Is Nothing, {a}, a.Occurrences().ToArray())
                               Where x.StartTime < calendar.EndDate AndAlso x.EndTime > calendar.StartDate
                               Select CType(x, Item)
                    End If
                    Dim all = hits.ToList()
                    Dim offset = If(page Is Nothing, 0, Math.Max(0, page.Offset))
                    Dim r As New FindItemResponse With {.TotalItemsInView = all.Count}
                    r.Items.AddRange(all.Skip(offset).Take(If(page Is Nothing, all.Count, page.MaxEntries)))
                    r.IndexedPagingOffset = offset + r.Items.Count
                    Return r
                End Function)
        End Function

        ''' <summary>The item; an OccurrenceItemId names the Index-th occurrence of a series, a RecurringMasterItemId the series.</summary>
        Public Function GetItem(itemId As ItemId, paths As IList(Of PropertyPath)) As Item
            Dim id = itemId.Id
            If TypeOf itemId Is OccurrenceItemId Then id = MailboxStore.OccurrenceId(id, DirectCast(itemId, OccurrenceItemId).Index)
            If TypeOf itemId Is RecurringMasterItemId Then id = MailboxStore.SeriesId(id)
            Return MailboxStore.Use(ItemKey(itemId), False, Function(m) m.ItemOf(id))
        End Function

        Private Function GetItemAs(Of T As Item)(itemId As ItemId) As T
            Dim it = TryCast(GetItem(itemId, Nothing), T)
            If it Is Nothing Then Throw New ServiceRequestException("The item is not a " & GetType(T).Name & ".", "ErrorItemNotFound")
            Return it
        End Function

        Public Function GetContact(itemId As ItemId) As Contact
            Return GetItemAs(Of Contact)(itemId)
        End Function

        Public Function GetMessage(itemId As ItemId) As Message
            Return GetItemAs(Of Message)(itemId)
        End Function

        Public Function GetMessageFile(itemId As ItemId) As MessageFile
            Return New MessageFile(GetMessage(itemId).MimeContent.Text)
        End Function

        Public Function GetAppointment(itemId As ItemId) As Appointment
            Return GetItemAs(Of Appointment)(itemId)
        End Function

        Public Function GetAppointment(itemId As String) As Appointment
            Return GetAppointment(New ItemId(itemId, Nothing))
        End Function

        Public Function CreateItem(item As Item, folderId As FolderId) As ItemId
            Dim t = Target(folderId)
            Return MailboxStore.Use(t.Key, True, Function(m) m.Insert(m.FolderOf(t.Id), item))
        End Function

        Public Function UpdateItem(itemId As ItemId, [property] As [Property]) As ItemId
            Return UpdateItem(itemId, New List(Of [Property]) From {[property]})
        End Function

        Public Function UpdateItem(itemId As ItemId, properties As IList(Of [Property])) As ItemId
            Return MailboxStore.Use(ItemKey(itemId), True,
                Function(m)
                    ' An occurrence's changes go to its series.
                    Dim it = m.ItemOf(MailboxStore.SeriesId(itemId.Id))
                    ' On Exchange, changing one occurrence makes an exception for that occurrence
                    ' alone and leaves the rest of the series unchanged; here every property lands
                    ' on the series master, so all occurrences change.
                    For Each p In properties
                        p.Path.SetValue(it, p.NewValue)
                    Next
                    it.ItemId.ChangeKey = MailboxStore.NewChangeKey()
                    it.LastModifiedTime = Now
                    Return New ItemId(it.ItemId.Id, it.ItemId.ChangeKey)
                End Function)
        End Function

        Public Sub DeleteItem(itemId As ItemId)
            DeleteItem(itemId, DeleteType.HardDelete)
        End Sub

        ''' <summary>
        ''' The cancellation setting is ignored, so no meeting cancellations are sent, and the item
        ''' is simply hard-deleted.
        ''' </summary>
        Public Sub DeleteItem(itemId As ItemId, sendCancellations As SendMeetingInvitations)
            DeleteItem(itemId, DeleteType.HardDelete)
        End Sub

        Public Sub DeleteItem(itemId As ItemId, type As DeleteType)
            MailboxStore.Use(ItemKey(itemId), True,
                Function(m)
                    Dim bin = MailboxStore.MakeId(m.Key, "deleteditems")
                    Dim inBin = m.FolderOfItem(itemId.Id).Folder.FolderId.Id = bin
                    Dim it = m.Take(itemId.Id)
                    If type = DeleteType.MoveToDeletedItems AndAlso Not inBin Then m.Insert(m.FolderOf(bin), it)
                    Return it
                End Function)
        End Sub

        ''' <summary>Moves the item (also into another mailbox); it gets a new id there.</summary>
        Public Function MoveItem(itemId As ItemId, folderId As FolderId) As MoveResponse
            Dim key = ItemKey(itemId)
            Dim t = Target(folderId)
            MailboxStore.Use(t.Key, False, Function(m) m.FolderOf(t.Id))
            Dim it = MailboxStore.Use(key, True, Function(m) m.Take(itemId.Id))
            Dim r As New MoveResponse
            r.Items.Add(New MoveCopyResult(MailboxStore.Use(t.Key, True, Function(m) m.Insert(m.FolderOf(t.Id), it))))
            Return r
        End Function

#End Region

#Region "Directory"

        Public Function ResolveNames(unresolvedEntry As String, searchScope As ResolveNamesSearchScope) As ResolveNamesResponse
            Return ResolveNames(unresolvedEntry, False, searchScope)
        End Function

        Public Function ResolveNames(unresolvedEntry As String, returnFullContactData As Boolean) As ResolveNamesResponse
            Return ResolveNames(unresolvedEntry, returnFullContactData, ResolveNamesSearchScope.ActiveDirectory)
        End Function

        ''' <summary>Directory entries whose login, address, display name or one of its names starts with the text.</summary>
        Public Function ResolveNames(unresolvedEntry As String, returnFullContactData As Boolean, searchScope As ResolveNamesSearchScope) As ResolveNamesResponse
            Account()
            Dim text = If(unresolvedEntry, "").Trim
            Dim r As New ResolveNamesResponse
            For Each e In MailDirectory.Entries.Where(Function(x) text <> "" AndAlso {x.Login, x.Mail, x.DisplayName}.Concat(x.DisplayName.Split(" "c)).Any(Function(v) v.StartsWith(text, StringComparison.OrdinalIgnoreCase)))
                Dim res As New Resolution With {.Mailbox = New Mailbox(e.Mail) With {.Name = e.DisplayName}}
                If returnFullContactData Then
                    Dim cut = e.DisplayName.LastIndexOf(" ")
                    res.Contact = New Contact With {.Subject = e.DisplayName, .Email1Address = e.Mail, .Email1DisplayName = e.DisplayName, .AssistantName = e.Login,
                                                    .GivenName = If(cut > 0, e.DisplayName.Substring(0, cut), ""), .Surname = e.DisplayName.Substring(cut + 1)}
                End If
                r.Resolutions.Add(res)
            Next
            If r.Resolutions.Count = 0 Then Throw New ServiceRequestException("No results were found.", "ErrorNameResolutionNoResults")
            Return r
        End Function

        Public Function GetServerTimeZones() As GetServerTimeZonesResponse
            Account()
            ' No time zone definitions are returned, whereas Exchange lists the server's time
            ' zones.
            Return New GetServerTimeZonesResponse
        End Function

        Public Function GetAvailability(mailboxData As MailboxData, timeZone As SerializableTimeZone, options As FreeBusyViewOptions) As AvailabilityResponse
            Account()
            Dim key = mailboxData.EmailAddress
            Return MailboxStore.Use(key, False,
                Function(m)
                    Dim r As New AvailabilityResponse
                    Dim fb As New FreeBusyResponse
                    ' Recurring appointments count only by the master's own start and end, never
                    ' by later occurrences, and timeZone is ignored; Exchange reports busy time
                    ' for every occurrence in the window.
                    For Each a In m.FolderOf(MailboxStore.MakeId(m.Key, "calendar")).Items.OfType(Of Appointment)()
                        Dim s = a.StartTime.ToUniversalTime(), e = a.EndTime.ToUniversalTime()
                        If s < options.EndTime AndAlso e > options.StartTime Then
                            fb.FreeBusyView.CalendarEvents.Add(New CalendarEvent With {.Id = a.ItemId.Id, .Subject = a.Subject, .Location = a.Location, .StartTime = s, .EndTime = e,
                                                                                       .LegacyFreeBusyStatus = CType(a.BusyStatus, LegacyFreeBusy)})
                        End If
                    Next
                    r.FreeBusyResponses.Add(fb)
                    Return r
                End Function)
        End Function

#End Region

#Region "Out of office, rules, OWA options"

        Public Function GetOutOfOffice(mailbox As String) As OutOfOfficeResponse
            Account()
            Return MailboxStore.Use(mailbox, False, Function(m) New OutOfOfficeResponse(m.Oof))
        End Function

        ''' <summary>Keeps state, audience and replies; a missing duration leaves the stored one.</summary>
        Public Sub SetOutOfOffice(outOfOffice As OutOfOffice, mailbox As String)
            Account()
            MailboxStore.Use(mailbox, True,
                Function(m)
                    Dim oof = MailboxStore.Clone(outOfOffice)
                    If oof.Duration Is Nothing Then oof.Duration = m.Oof.Duration
                    m.Oof = oof
                    Return oof
                End Function)
        End Sub

        Public Function GetRules() As GetRulesResponse
            Return GetRules(SessionMailbox())
        End Function

        Public Function GetRules(mailbox As String) As GetRulesResponse
            Account()
            Return MailboxStore.Use(mailbox, False,
                Function(m)
                    Dim r As New GetRulesResponse
                    r.Rules.AddRange(m.Rules)
                    Return r
                End Function)
        End Function

        ''' <summary>
        ''' The rule is stored whatever removeOutlookRuleBlob says, since no Outlook rule blob is
        ''' kept to be removed.
        ''' </summary>
        Public Sub CreateRule(rule As Rule, removeOutlookRuleBlob As Boolean)
            MailboxStore.Use(SessionMailbox(), True,
                Function(m)
                    Dim copy = MailboxStore.Clone(rule)
                    copy.Id = MailboxStore.NewLocalId()
                    m.Rules.Add(copy)
                    Return copy
                End Function)
        End Sub

        Public Sub UpdateRule(rule As Rule, removeOutlookRuleBlob As Boolean)
            MailboxStore.Use(SessionMailbox(), True,
                Function(m)
                    Dim i = m.Rules.FindIndex(Function(x) x.Id = rule.Id)
                    If i < 0 Then Throw New ServiceRequestException("The rule was not found.", "ErrorRuleNotFound")
                    m.Rules(i) = MailboxStore.Clone(rule)
                    Return i
                End Function)
        End Sub

        Public Sub DeleteRule(ruleId As String)
            MailboxStore.Use(SessionMailbox(), True,
                Function(m)
                    If m.Rules.RemoveAll(Function(x) x.Id = ruleId) = 0 Then Throw New ServiceRequestException("The rule was not found.", "ErrorRuleNotFound")
                    Return ruleId
                End Function)
        End Sub

        ''' <summary>The mailbox's OWA options; Nothing when none were ever stored.</summary>
        Public Function GetOwaOptions(folderId As FolderId) As OwaOptions
            Return MailboxStore.Use(Target(folderId).Key, False, Function(m) m.Owa)
        End Function

        Public Function CreateOwaOptions(options As OwaOptions, folderId As FolderId) As Response
            Return MailboxStore.Use(Target(folderId).Key, True,
                Function(m)
                    If m.Owa IsNot Nothing Then Return New Response(ResponseCode.ErrorObjectExists)
                    m.Owa = MailboxStore.Clone(options)
                    Return New Response(ResponseCode.NoError)
                End Function)
        End Function

        Public Function UpdateOwaOptions(options As OwaOptions) As Response
            Return MailboxStore.Use(SessionMailbox(), True,
                Function(m)
                    m.Owa = MailboxStore.Clone(options)
                    Return New Response(ResponseCode.NoError)
                End Function)
        End Function

#End Region

    End Class

End Namespace
