' Reads, writes and deletes hidden contacts in the Contacts folder of the mailbox named by
' gSettings.hk.EWSMail, using them to hold the group list, the users table and per-name contact
' user shares. Each kind is found again by an exact or prefix match on Email1Address. Every method
' calls InitServiceMailbox before it uses myServiceService. Payloads go into the contact body on
' write, either as XML from the xmlService_ helpers or as semicolon-joined names, and are read
' back from BodyPlainText. The delete loops page through matches 100 at a time, hard-delete each
' contact and report progress through the BgwInfo event.
Imports Independentsoft.Exchange
Imports System.Net
Imports System.ServiceModel
Imports OOFManager.Constants


Partial Public Class clsWebService


#Region "Groups"

    ''' <summary>
    ''' Finds contacts whose Email1Address equals the groups key, loads each full contact and parses
    ''' its plain-text body with xmlService_XmlToGroups. Each match overwrites Groups, so with
    ''' several matches the list from the last one is returned, and with none an empty list is
    ''' returned. A ServiceRequestException or WebException is only logged, and the function then
    ''' returns Nothing through the return variable set at its start. Other exceptions propagate to
    ''' the caller.
    ''' </summary>
    Public Function Service_Group_Read_All() As List(Of GroupModel)
        Service_Group_Read_All = Nothing

        InitServiceMailbox()
        Dim myMailbox As New Independentsoft.Exchange.Mailbox(gSettings.hk.EWSMail)
        Dim myFolderId As New Independentsoft.Exchange.StandardFolderId(Independentsoft.Exchange.StandardFolder.Contacts, myMailbox)

        Dim strGroupName As String = "_ci-oof-groups@defaultdomain.com"
        Dim myIsEqualTo As New Independentsoft.Exchange.IsEqualTo(ContactPropertyPath.Email1Address, strGroupName)

        Dim XmlGroupstring As String

        Dim Groups As New List(Of GroupModel)
        Try
            ' The body is read through a separate GetContact call on each hit's ItemId, not from
            ' the FindItem result.
            Dim myItemResponse As Independentsoft.Exchange.FindItemResponse = myServiceService.FindItem(Independentsoft.Exchange.StandardFolder.Contacts, ContactPropertyPath.AllPropertyPaths, myIsEqualTo)
            For i As Integer = 0 To myItemResponse.Items.Count - 1
                If TypeOf myItemResponse.Items(i) Is Independentsoft.Exchange.Contact Then
                    Dim myContactItem As Independentsoft.Exchange.Contact = myServiceService.GetContact(myItemResponse.Items(i).ItemId)
                    XmlGroupstring = myContactItem.BodyPlainText
                    Groups = xmlService_XmlToGroups(XmlGroupstring)
                End If
            Next
            Return Groups
        Catch ex As Independentsoft.Exchange.ServiceRequestException
            Log.Error("SRE: " & ex.Message)
        Catch ex As WebException
            Log.Error(ex.Message & "")
        End Try
    End Function

    ''' <summary>
    ''' Hard-deletes every contact whose Email1Address equals the groups key, page by page. Any
    ''' failure is rethrown as a plain Exception carrying only the message, so callers lose the
    ''' original exception type and stack trace. A ServiceRequestException is logged before it is
    ''' rethrown.
    ''' </summary>
    Private Sub Service_Group_Delete()
        Try
            InitServiceMailbox()
            Dim myMailbox As New Independentsoft.Exchange.Mailbox(gSettings.hk.EWSMail)
            Dim myFolderId As New Independentsoft.Exchange.StandardFolderId(Independentsoft.Exchange.StandardFolder.Contacts, myMailbox)

            Dim strGroupName As String = "_ci-oof-groups@defaultdomain.com"
            Dim myIsEqualTo As New Independentsoft.Exchange.IsEqualTo(ContactPropertyPath.Email1Address, strGroupName)

            Log.Debug("Service_Group_Delete")

            Dim myOffset As Integer = 0
            While True
                ' Each request asks for up to 100 matches, starting myOffset items from the
                ' beginning of the view.
                Dim myIndexPageView As New Independentsoft.Exchange.IndexedPageView(myOffset, 0, 100)
                Dim myItemResponse As Independentsoft.Exchange.FindItemResponse = myServiceService.FindItem(myFolderId, AppointmentPropertyPath.AllPropertyPaths, myIsEqualTo, myIndexPageView)
                Dim deleted As Integer = 0
                For i As Integer = 0 To myItemResponse.Items.Count - 1
                    If TypeOf myItemResponse.Items(i) Is Independentsoft.Exchange.Contact Then
                        myServiceService.DeleteItem(myItemResponse.Items(i).ItemId, DeleteType.HardDelete)
                        deleted += 1
                    End If
                Next
                Dim r As Integer = myItemResponse.IndexedPagingOffset
                Dim m As Integer = myItemResponse.TotalItemsInView
                ' Paging ends once the offset returned by the server reaches the total in the
                ' view. Otherwise the next page starts at that offset less the items deleted
                ' from this page, and progress is reported through BgwInfo as (offset, total).
                If r >= m Then Exit While
                ' For example, if the server reports offset 100 after a page in which all 100
                ' items were deleted, the next request starts at 0 again, because the remaining
                ' matches have moved up into the removed positions.
                myOffset = myItemResponse.IndexedPagingOffset - deleted
                RaiseEvent BgwInfo(myItemResponse.IndexedPagingOffset, myItemResponse.TotalItemsInView)
            End While

        Catch ex As Independentsoft.Exchange.ServiceRequestException
            Log.Error("SRE: " & ex.Message)
            Throw New Exception(ex.Message.ToString)
        Catch ex As Exception
            Throw New Exception(ex.Message.ToString)
        End Try
    End Sub

#End Region

#Region "Users"

    ''' <summary>
    ''' Replaces the users table by first calling Service_UsersTable_Delete, then storing the
    ''' serialized list twice, under the main key and under a backup key. True is returned only
    ''' after both CreateItem calls succeed. A ServiceRequestException or WebException during
    ''' creation is logged and rethrown as a plain Exception.
    ''' </summary>
    Public Function Service_UsersTable_Create(ByVal users As List(Of UsersTableReader)) As Boolean
        '--- clean up ---
        Try
            ' Deletion errors are caught here so creation still goes ahead, after the logged error
            ' and Delay(1).
            Service_UsersTable_Delete()
        Catch ex As Exception
            Log.Error(ex, "Service_UsersTable_Create:")
            Delay(1)
        End Try

        Try
            InitServiceMailbox()
            Dim myMailbox As New Independentsoft.Exchange.Mailbox(gSettings.hk.EWSMail)
            Dim myFolderId As New Independentsoft.Exchange.StandardFolderId(Independentsoft.Exchange.StandardFolder.Contacts, myMailbox)

            Dim xserviceUsersTableName As String = "_ci-oof-users@defaultdomain.com"
            Log.Debug("Service_UsersTable_Create: " & xserviceUsersTableName)

            Dim contact As New Independentsoft.Exchange.Contact With
                {
                .Email1Address = xserviceUsersTableName,
                .Subject = xserviceUsersTableName,
                .Surname = xserviceUsersTableName,
                .FileAsMapping = Independentsoft.Exchange.FileAsMapping.LastCommaFirst,
                .Email1Type = "SMTP"
                }

            ' The XML is stored as an HTML-typed body, and Service_UsersTable_Read_All reads it
            ' back through BodyPlainText.
            Dim xmlString As String = xmlService_OofUsersToXml(users)
            contact.Body = New Body(xmlString) With {
                .Type = Independentsoft.Exchange.BodyType.HTML
            }

            Dim myItemId As Independentsoft.Exchange.ItemId = myServiceService.CreateItem(contact, myFolderId)

            ' The backup copy reuses the contact built above, with its identifying fields switched
            ' to the backup key, so it carries the same XML body.
            xserviceUsersTableName = "_ci-oof-users-Backup@defaultdomain.com"
            Log.Debug("Service_UsersTable_Create: " & xserviceUsersTableName)
            Dim contact1 As New Independentsoft.Exchange.Contact
            contact1 = contact
            contact1.Email1Address = xserviceUsersTableName
            contact1.Subject = xserviceUsersTableName
            contact1.Surname = xserviceUsersTableName
            contact1.FileAsMapping = Independentsoft.Exchange.FileAsMapping.LastCommaFirst
            contact1.Email1Type = "SMTP"
            myItemId = myServiceService.CreateItem(contact1, myFolderId)

            Log.Debug("Service_UsersTable_Create: DONE")
            Return True
        Catch ex As Independentsoft.Exchange.ServiceRequestException
            Log.Error("Service_UsersTable_Create SRE: " & ex.Message)
            Throw New Exception(ex.Message.ToString)
        Catch ex As WebException
            Log.Error("Service_UsersTable_Create:" & ex.Message)
            Throw New Exception(ex.Message.ToString)
        End Try
    End Function

    ''' <summary>
    ''' Returns the users parsed by xmlService_XmlToOofUsers from the first contact that matches the
    ''' main users key; the backup key is not searched. If nothing matches, or if a
    ''' ServiceRequestException or WebException is logged, the empty list created here is returned
    ''' instead of Nothing.
    ''' </summary>
    Public Function Service_UsersTable_Read_All() As List(Of UsersTableReader)
        InitServiceMailbox()
        Dim myMailbox As New Independentsoft.Exchange.Mailbox(gSettings.hk.EWSMail)
        Dim myFolderId As New Independentsoft.Exchange.StandardFolderId(Independentsoft.Exchange.StandardFolder.Contacts, myMailbox)

        Dim strGroupName As String = "_ci-oof-users@defaultdomain.com"
        Dim myIsEqualTo As New Independentsoft.Exchange.IsEqualTo(ContactPropertyPath.Email1Address, strGroupName)

        Dim XmlGroupstring As String

        Dim users As New List(Of UsersTableReader)
        Try
            Dim myItemResponse As Independentsoft.Exchange.FindItemResponse = myServiceService.FindItem(Independentsoft.Exchange.StandardFolder.Contacts, ContactPropertyPath.AllPropertyPaths, myIsEqualTo)
            For i As Integer = 0 To myItemResponse.Items.Count - 1
                If TypeOf myItemResponse.Items(i) Is Independentsoft.Exchange.Contact Then
                    Dim myContactItem As Independentsoft.Exchange.Contact = myServiceService.GetContact(myItemResponse.Items(i).ItemId)
                    XmlGroupstring = myContactItem.BodyPlainText
                    users = xmlService_XmlToOofUsers(XmlGroupstring)
                    ' Exit For stops at the first Contact, unlike Service_Group_Read_All, which
                    ' keeps the last one.
                    Exit For
                End If
            Next
        Catch ex As Independentsoft.Exchange.ServiceRequestException
            Log.Error("SRE: " & ex.Message)
        Catch ex As WebException
            Log.Error(ex.Message & "")
        End Try
        Log.Debug("Service_UsersTable_Read_All: DONE - Count: " & users.Count - 1)
        Return users
    End Function

    ''' <summary>
    ''' Uses the same paged hard-delete as Service_Group_Delete, but only for the main users key.
    ''' Its errors are rethrown as plain Exceptions, which Service_UsersTable_Create catches and
    ''' logs.
    ''' </summary>
    Private Sub Service_UsersTable_Delete()
        Try
            InitServiceMailbox()
            Dim myMailbox As New Independentsoft.Exchange.Mailbox(gSettings.hk.EWSMail)
            Dim myFolderId As New Independentsoft.Exchange.StandardFolderId(Independentsoft.Exchange.StandardFolder.Contacts, myMailbox)

            Dim strGroupName As String = "_ci-oof-users@defaultdomain.com"
            Dim myIsEqualTo As New Independentsoft.Exchange.IsEqualTo(ContactPropertyPath.Email1Address, strGroupName)

            Log.Debug("Service_UsersTable_Delete")

            Dim myOffset As Integer = 0
            While True
                Dim myIndexPageView As New Independentsoft.Exchange.IndexedPageView(myOffset, 0, 100)
                Dim myItemResponse As Independentsoft.Exchange.FindItemResponse = myServiceService.FindItem(myFolderId, AppointmentPropertyPath.AllPropertyPaths, myIsEqualTo, myIndexPageView)
                Dim deleted As Integer = 0
                For i As Integer = 0 To myItemResponse.Items.Count - 1
                    If TypeOf myItemResponse.Items(i) Is Independentsoft.Exchange.Contact Then
                        myServiceService.DeleteItem(myItemResponse.Items(i).ItemId, DeleteType.HardDelete)
                        deleted += 1
                    End If
                Next
                Dim r As Integer = myItemResponse.IndexedPagingOffset
                Dim m As Integer = myItemResponse.TotalItemsInView
                If r >= m Then Exit While
                myOffset = myItemResponse.IndexedPagingOffset - deleted
                RaiseEvent BgwInfo(myItemResponse.IndexedPagingOffset, myItemResponse.TotalItemsInView)
            End While

        Catch ex As Independentsoft.Exchange.ServiceRequestException
            Log.Error("SRE: " & ex.Message)
            Throw New Exception(ex.Message.ToString)
        Catch ex As Exception
            Throw New Exception(ex.Message.ToString)
        End Try
    End Sub

#End Region

#Region "Contact USer Shares"

    ''' <summary>
    ''' Creates or updates the share named CUSName. Every page of contacts with that key is scanned,
    ''' and the last Contact seen is fetched in full. If one was found, only its BodyPlainText is
    ''' replaced; otherwise a new contact is created with the list as its body. Returns True on
    ''' either path.
    ''' </summary>
    Public Function Service_CUS_Create(CUSName As String, users As List(Of String)) As Boolean
        Try
            InitServiceMailbox()
            Dim myMailbox As New Independentsoft.Exchange.Mailbox(gSettings.hk.EWSMail)
            Dim myFolderId As New Independentsoft.Exchange.StandardFolderId(Independentsoft.Exchange.StandardFolder.Contacts, myMailbox)

            ' Service_CUS_Read rebuilds this same key from CUSName, and Service_CUS_DeleteOlder
            ' matches its prefix.
            Dim xserviceCUSTableName As String = "_ci-oof-cus_" & CUSName & "@defaultdomain.com"
            Dim CUSContact As Independentsoft.Exchange.Contact = Nothing

            Dim myIsEqualTo As New Independentsoft.Exchange.IsEqualTo(ContactPropertyPath.Email1Address, xserviceCUSTableName)
            Dim myOffset As Integer = 0
            While True
                Dim myIndexPageView As New Independentsoft.Exchange.IndexedPageView(myOffset, 0, 100)
                Dim myItemResponse As Independentsoft.Exchange.FindItemResponse = myServiceService.FindItem(myFolderId, AppointmentPropertyPath.AllPropertyPaths, myIsEqualTo, myIndexPageView)
                For i As Integer = 0 To myItemResponse.Items.Count - 1
                    If TypeOf myItemResponse.Items(i) Is Independentsoft.Exchange.Contact Then
                        CUSContact = myServiceService.GetContact(myItemResponse.Items(i).ItemId)
                    End If
                Next
                Dim r As Integer = myItemResponse.IndexedPagingOffset
                Dim m As Integer = myItemResponse.TotalItemsInView
                If r >= m Then Exit While
                ' Nothing is deleted in this loop, so the next page simply starts at the offset
                ' the server returned.
                myOffset = myItemResponse.IndexedPagingOffset
                RaiseEvent BgwInfo(myItemResponse.IndexedPagingOffset, myItemResponse.TotalItemsInView)
            End While

            ' CUSContact stays Nothing only when no page contained a Contact.
            If Not CUSContact Is Nothing Then
                Log.Debug("GivenName = " & CUSContact.GivenName)
                Log.Debug("Surname = " & CUSContact.Surname)
                Log.Debug("Email1Address = " & CUSContact.Email1Address)
                Log.Debug("----------------------------------------------------------------")

                Dim properties As New List(Of Independentsoft.Exchange.Property)

                Dim strUserList As String = String.Empty
                ' Names are joined with semicolons and no trailing separator: a, b, c becomes
                ' a;b;c, and an empty list gives an empty string.
                For v As Integer = 0 To users.Count - 1
                    strUserList = strUserList & users(v)
                    If v < users.Count - 1 Then strUserList = strUserList & ";"
                Next
                ' Only the plain-text body is written, so the name, subject and address fields of
                ' the existing contact stay as they were.
                Dim myproperty As New Independentsoft.Exchange.Property(Independentsoft.Exchange.ItemPropertyPath.BodyPlainText, strUserList)
                properties.Add(myproperty)
                myServiceService.UpdateItem(CUSContact.ItemId, properties)
                Return True
            Else
                Dim contact As New Independentsoft.Exchange.Contact With
                    {
                    .Email1Address = xserviceCUSTableName,
                    .Subject = xserviceCUSTableName,
                    .Surname = xserviceCUSTableName,
                    .FileAsMapping = Independentsoft.Exchange.FileAsMapping.LastCommaFirst,
                    .Email1Type = "SMTP"
                    }
                Dim strUserList As String = String.Empty
                For v As Integer = 0 To users.Count - 1
                    strUserList = strUserList & users(v)
                    If v < users.Count - 1 Then strUserList = strUserList & ";"
                Next
                contact.Body = New Body(strUserList) With {
                    .Type = Independentsoft.Exchange.BodyType.HTML
                }

                Dim myItemId As Independentsoft.Exchange.ItemId = myServiceService.CreateItem(contact, myFolderId)
                Return True
            End If

        Catch ex As Independentsoft.Exchange.ServiceRequestException
            Log.Error("SRE: " & ex.Message)
            Throw New Exception(ex.Message.ToString)
        Catch ex As WebException
            Log.Error(ex.Message & "")
            Throw New Exception(ex.Message.ToString)
        End Try
    End Function

    ''' <summary>
    ''' Splits the body of every contact that matches the share key on semicolons and appends all
    ''' the pieces, so a stored a;b gives two entries and a body without a semicolon gives one. If a
    ''' ServiceRequestException or WebException is logged, Nothing is returned instead of a list.
    ''' </summary>
    Public Function Service_CUS_Read(CUSName As String) As List(Of String)
        Service_CUS_Read = Nothing

        InitServiceMailbox()
        Dim myMailbox As New Independentsoft.Exchange.Mailbox(gSettings.hk.EWSMail)
        Dim myFolderId As New Independentsoft.Exchange.StandardFolderId(Independentsoft.Exchange.StandardFolder.Contacts, myMailbox)

        Dim xserviceCUSTableName As String = "_ci-oof-cus_" & CUSName & "@defaultdomain.com"
        Dim myIsEqualTo As New Independentsoft.Exchange.IsEqualTo(ContactPropertyPath.Email1Address, xserviceCUSTableName)

        Dim users As New List(Of String)
        Try
            Dim myItemResponse As Independentsoft.Exchange.FindItemResponse = myServiceService.FindItem(Independentsoft.Exchange.StandardFolder.Contacts, ContactPropertyPath.AllPropertyPaths, myIsEqualTo)
            For i As Integer = 0 To myItemResponse.Items.Count - 1
                If TypeOf myItemResponse.Items(i) Is Independentsoft.Exchange.Contact Then
                    Dim myContactItem As Independentsoft.Exchange.Contact = myServiceService.GetContact(myItemResponse.Items(i).ItemId)
                    Dim parts As String() = myContactItem.BodyPlainText.Split(";")
                    users.AddRange(parts)
                End If
            Next
            Return users
        Catch ex As Independentsoft.Exchange.ServiceRequestException
            Log.Error("SRE: " & ex.Message)
        Catch ex As WebException
            Log.Error(ex.Message & "")
        End Try
    End Function

    ''' <summary>
    ''' Hard-deletes share contacts older than xDays, chosen by a case-insensitive prefix match on
    ''' the share prefix. The date is taken from the eight characters after the prefix in
    ''' DisplayName: two-digit day, then two-digit month, then four-digit year. With xDays = 30, a
    ''' share dated within the last 30 days is kept, while one dated exactly 30 days back is not
    ''' after the cutoff and is deleted.
    ''' </summary>
    Public Sub Service_CUS_DeleteOlder(xDays As Integer)
        Try
            InitServiceMailbox()
            Dim myMailbox As New Independentsoft.Exchange.Mailbox(gSettings.hk.EWSMail)
            Dim myFolderId As New Independentsoft.Exchange.StandardFolderId(Independentsoft.Exchange.StandardFolder.Contacts, myMailbox)

            Dim xserviceCUSTableName As String = "_ci-oof-cus_"
            Dim myIsEqualTo As New Independentsoft.Exchange.Contains(ContactPropertyPath.Email1Address, xserviceCUSTableName, ContainmentMode.Prefixed, ContainmentComparison.IgnoreCase)
            Log.Debug("Service_CUS_DeleteOlder: " & xDays)
            Dim myOffset As Integer = 0
            While True
                Dim myIndexPageView As New Independentsoft.Exchange.IndexedPageView(myOffset, 0, 100)
                Dim myItemResponse As Independentsoft.Exchange.FindItemResponse = myServiceService.FindItem(myFolderId, AppointmentPropertyPath.AllPropertyPaths, myIsEqualTo, myIndexPageView)
                Dim deleted As Integer = 0
                For i As Integer = 0 To myItemResponse.Items.Count - 1
                    If TypeOf myItemResponse.Items(i) Is Independentsoft.Exchange.Contact Then
                        ' Each item has its own Try, so a DisplayName that is too short or not
                        ' numeric is logged and skipped while the rest of the page is still
                        ' processed.
                        Try
                            Dim xDateName As String = CType(myItemResponse.Items(i), Contact).DisplayName
                            xDateName = xDateName.Substring(xserviceCUSTableName.Length, 8)
                            ' DateSerial takes year, month and day, so the substrings are passed
                            ' in the reverse of their order in the name, each converted implicitly
                            ' from String to Integer.
                            Dim dd As Date = DateSerial(xDateName.Substring(4, 4), xDateName.Substring(2, 2), xDateName.Substring(0, 2))
                            ' Kept items are not counted in deleted, so only real deletions pull
                            ' the next page's offset back.
                            If dd > Today().AddDays(-xDays) Then Continue For
                            myServiceService.DeleteItem(myItemResponse.Items(i).ItemId, DeleteType.HardDelete)
                            deleted += 1
                        Catch ex As Exception
                            Log.Error("Service_CUS_DeleteOlder: " & ex.Message)
                        End Try
                    End If
                Next
                Dim r As Integer = myItemResponse.IndexedPagingOffset
                Dim m As Integer = myItemResponse.TotalItemsInView
                If r >= m Then Exit While
                myOffset = myItemResponse.IndexedPagingOffset - deleted
                RaiseEvent BgwInfo(myItemResponse.IndexedPagingOffset, myItemResponse.TotalItemsInView)
            End While
        Catch ex As Independentsoft.Exchange.ServiceRequestException
            Log.Error("SRE: " & ex.Message)
            Throw New Exception(ex.Message.ToString)
        Catch ex As Exception
            Throw New Exception(ex.Message.ToString)
        End Try
    End Sub

#End Region

End Class
