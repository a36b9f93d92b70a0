' Keeps directory users as contacts in the Contacts folder of the mailbox named by
' gSettings.hk.EWSMail, talking to Exchange through the Independentsoft client held in
' myServiceService. Service_Contact_Create serializes a user with xmlService_UserToXml, looks for
' a contact whose Email1Address equals the user's mail with a numeric suffix, and either updates
' the differing fields one request at a time or creates a new contact. Service_Contact_Read finds
' one contact by address or by AssistantName and rebuilds the user from the body text, and
' Service_Contact_Read_All pages through the whole folder and feeds each contact's Subject back
' into Service_Contact_Read. Service_Contact_Read_Cloud_All instead collects mailboxes by
' resolving the single letters a to z. HandleComment unpacks settings stored in an appointment's
' Comment and body, and long loops report progress through the BgwInfo event.
Imports System.Net
Imports System.Net.Security
Imports System.Security.Cryptography.X509Certificates
Imports System.Collections.Generic
Imports Independentsoft.Webdav.Exchange
Imports System.Web
Imports Independentsoft

Imports galveno
Imports galveno.Schedule
Imports galveno.Schedule.Utilities
Imports galveno.DateAndTimeEx
Imports System.Text.RegularExpressions
Imports NLog

Partial Public Class clsWebService


    ''' <summary>
    ''' Stores user as a contact keyed by a suffixed address: with z = 3, Mail M becomes "M-3" and
    ''' Login L becomes "L-3" for the whole call. Returns True on both the update and the create
    ''' path. ServiceRequestException and WebException are logged and rethrown as a plain Exception
    ''' carrying only the message. Any other exception type propagates unchanged.
    ''' </summary>
    Public Function Service_Contact_Create(user As OofUser, z As Integer) As Boolean
        ' The caller's values are saved so the Finally block can put them back even when a request
        ' throws.
        Dim oldMail = user.Mail
        Dim oldLogin As String = user.Login
        Try
            ' Info: Service_UpdateUser() uses the contacts BodyText to save the user as xml
            user.Mail = user.Mail & "-" & z.ToString
            user.Login = user.Login & "-" & z.ToString


            InitServiceMailbox()

            Dim myMailbox As New Independentsoft.Exchange.Mailbox(gSettings.hk.EWSMail)
            Dim myFolder As New Independentsoft.Exchange.StandardFolderId(Exchange.StandardFolder.Contacts, myMailbox)

            ' The search matches only contacts whose Email1Address equals the already suffixed
            ' mail, so a contact stored with a different z is not found.
            Dim contactspropertypath As New Independentsoft.Exchange.IsEqualTo(Exchange.ContactPropertyPath.Email1Address, user.Mail)

            Dim currentoffset As Integer = 0
            Dim Contact As Independentsoft.Exchange.Contact = Nothing
            ' Pages of 100 items are requested until the returned offset reaches the total. For
            ' 230 matches the offsets run 0, 100, 200, and after the third page 230 >= 230 ends
            ' the loop.
            Do
                Dim myIndexedPageView As New Independentsoft.Exchange.IndexedPageView(currentoffset, Exchange.IndexBasePoint.Beginning, 100)
                Dim myResponse As Independentsoft.Exchange.FindItemResponse

                myResponse = myServiceService.FindItem(myFolder, Independentsoft.Exchange.AppointmentPropertyPath.AllPropertyPaths, contactspropertypath, myIndexedPageView)

                ' When several contacts match, each is fetched in full, and Contact ends up
                ' holding the last one seen across all pages.
                For i As Integer = 0 To myResponse.Items.Count - 1
                    If TypeOf myResponse.Items(i) Is Independentsoft.Exchange.Contact Then
                        Contact = myServiceService.GetContact(myResponse.Items(i).ItemId)

                    End If
                Next

                If myResponse.IndexedPagingOffset >= myResponse.TotalItemsInView Then Exit Do
                currentoffset = myResponse.IndexedPagingOffset
                RaiseEvent BgwInfo(myResponse.IndexedPagingOffset, myResponse.TotalItemsInView)
            Loop

            ' Built while Mail and Login still carry the suffix, so the stored XML holds the
            ' suffixed values, not the restored ones.
            Dim sXML As String = xmlService_UserToXml(user)

            ' Each differing field is written with its own UpdateItem, followed by a 500 ms pause
            ' and a fresh GetContact. This way every later comparison runs against the item as the
            ' server now holds it.
            If Not Contact Is Nothing Then
                Log.Debug("GivenName = " & Contact.GivenName)
                Log.Debug("Surname = " & Contact.Surname)
                Log.Debug("Email1Address = " & Contact.Email1Address)
                Log.Debug("----------------------------------------------------------------")

                ' VB string comparison treats Nothing and "" as equal, so an empty user field
                ' against an unset contact field causes no write.
                If Contact.Email1Address <> user.Mail Then
                    Dim myNewContactProp As New Independentsoft.Exchange.Property(Independentsoft.Exchange.ContactPropertyPath.Email1Address, user.Mail)
                    myServiceService.UpdateItem(CType(Contact, Exchange.Item).ItemId, myNewContactProp)
                    Threading.Thread.Sleep(500)
                    Contact = myServiceService.GetContact(CType(Contact, Exchange.Item).ItemId)
                End If
                ' Subject is kept equal to the suffixed mail; Service_Contact_Read_All later
                ' passes this Subject to Service_Contact_Read, which then searches by
                ' Email1Address because it contains "@".
                If CType(Contact, Exchange.Item).Subject <> user.Mail Then
                    Dim myNewContactProp1 As New Independentsoft.Exchange.Property(Independentsoft.Exchange.ItemPropertyPath.Subject, user.Mail)
                    myServiceService.UpdateItem(CType(Contact, Exchange.Item).ItemId, myNewContactProp1)
                    Threading.Thread.Sleep(500)
                    Contact = myServiceService.GetContact(CType(Contact, Exchange.Item).ItemId)
                End If
                If Contact.GivenName <> user.givenName Then
                    Dim myNewContactProp2 As New Independentsoft.Exchange.Property(Independentsoft.Exchange.ContactPropertyPath.GivenName, user.givenName)
                    myServiceService.UpdateItem(CType(Contact, Exchange.Item).ItemId, myNewContactProp2)
                    Threading.Thread.Sleep(500)
                    Contact = myServiceService.GetContact(CType(Contact, Exchange.Item).ItemId)
                End If

                If Contact.Surname <> user.sn Then
                    Dim myNewContactProp3 As New Independentsoft.Exchange.Property(Independentsoft.Exchange.ContactPropertyPath.Surname, user.sn)
                    myServiceService.UpdateItem(CType(Contact, Exchange.Item).ItemId, myNewContactProp3)
                    Threading.Thread.Sleep(500)
                    Contact = myServiceService.GetContact(CType(Contact, Exchange.Item).ItemId)
                End If
                ' AssistantName carries the suffixed login, which is the field
                ' Service_Contact_Read searches when its argument has no "@".
                If Contact.AssistantName <> user.Login Then
                    Dim myNewContactProp4 As New Independentsoft.Exchange.Property(Independentsoft.Exchange.ContactPropertyPath.AssistantName, user.Login)
                    myServiceService.UpdateItem(CType(Contact, Exchange.Item).ItemId, myNewContactProp4)
                    Threading.Thread.Sleep(500)
                    Contact = myServiceService.GetContact(CType(Contact, Exchange.Item).ItemId)
                End If

                If Contact.CompanyName <> user.company Then
                    Dim myNewContactProp7 As New Independentsoft.Exchange.Property(Independentsoft.Exchange.ContactPropertyPath.CompanyName, user.company)
                    myServiceService.UpdateItem(CType(Contact, Exchange.Item).ItemId, myNewContactProp7)
                    Threading.Thread.Sleep(500)
                    Contact = myServiceService.GetContact(CType(Contact, Exchange.Item).ItemId)
                End If

                If Contact.BusinessPhone <> user.TelephoneNumber Then
                    Dim myNewContactProp8 As New Independentsoft.Exchange.Property(Independentsoft.Exchange.ContactPropertyPath.BusinessPhone, user.TelephoneNumber)
                    myServiceService.UpdateItem(CType(Contact, Exchange.Item).ItemId, myNewContactProp8)
                    Threading.Thread.Sleep(500)
                    Contact = myServiceService.GetContact(CType(Contact, Exchange.Item).ItemId)
                End If

                If Contact.Email1DisplayName <> user.DisplayName Then
                    Dim myNewContactProp5 As New Independentsoft.Exchange.Property(Independentsoft.Exchange.ContactPropertyPath.Email1DisplayName, user.DisplayName)
                    myServiceService.UpdateItem(CType(Contact, Exchange.Item).ItemId, myNewContactProp5)
                    Threading.Thread.Sleep(500)
                    Contact = myServiceService.GetContact(CType(Contact, Exchange.Item).ItemId)
                End If
                If Contact.Email1DisplayAs <> user.DisplayName Then
                    Dim myNewContactProp6 As New Independentsoft.Exchange.Property(Independentsoft.Exchange.ContactPropertyPath.Email1DisplayAs, user.DisplayName)
                    myServiceService.UpdateItem(CType(Contact, Exchange.Item).ItemId, myNewContactProp6)
                    Threading.Thread.Sleep(500)
                    Contact = myServiceService.GetContact(CType(Contact, Exchange.Item).ItemId)
                End If
                ' Both the stored body and the new string go through
                ' xmlService_GetXmlFromCryptedString before comparing, so only a change in that
                ' returned XML causes a body write.
                Dim storedXml = xmlService_GetXmlFromCryptedString(CType(Contact, Exchange.Item).BodyPlainText)
                Dim newXml = xmlService_GetXmlFromCryptedString(sXML)
                If storedXml <> newXml Then
                    ' Updates write the body as BodyPlainText, while new contacts get an HTML
                    ' body; Service_Contact_Read reads BodyPlainText first and falls back to
                    ' Body.Text.
                    Dim myNewContactProp9 As New Independentsoft.Exchange.Property(Independentsoft.Exchange.ItemPropertyPath.BodyPlainText, sXML)
                    myServiceService.UpdateItem(CType(Contact, Exchange.Item).ItemId, myNewContactProp9)
                    Threading.Thread.Sleep(500)
                    Contact = myServiceService.GetContact(CType(Contact, Exchange.Item).ItemId)
                End If

                ' An existing contact is only updated; no second contact is created for the same
                ' suffixed mail.
                Return True
            End If

            ' Reached only when no contact matched; the new contact receives the same mapping of
            ' user fields that the update path compares.
            Dim myNewContact As New Independentsoft.Exchange.Contact With {.Email1Address = user.Mail}
            myNewContact.Subject = user.Mail
            myNewContact.GivenName = user.givenName
            myNewContact.Surname = user.sn
            myNewContact.AssistantName = user.Login

            myNewContact.FileAsMapping = CType(11, Independentsoft.Exchange.FileAsMapping)
            myNewContact.CompanyName = user.company
            myNewContact.BusinessPhone = user.TelephoneNumber
            myNewContact.Email1DisplayName = user.DisplayName
            myNewContact.Email1DisplayAs = user.DisplayName
            myNewContact.Email1Type = "SMTP"
            myNewContact.Body = New Independentsoft.Exchange.Body(sXML) With {.Type = Independentsoft.Exchange.BodyType.HTML}
            ' Created in the Contacts folder of the service mailbox built above.
            myServiceService.CreateItem(myNewContact, myFolder)

            Return True
        Catch ex As Independentsoft.Exchange.ServiceRequestException
            Log.Error("SRE: " & ex.Message)
            Throw New Exception(ex.Message.ToString)
        Catch ex As Net.WebException
            Log.Error(If(ex.Message, ""))
            Throw New Exception(ex.Message.ToString)
        Finally
            ' Restored in every case, so the caller never sees the suffixed Mail or Login after
            ' the call.
            user.Mail = oldMail
            user.Login = oldLogin
        End Try

    End Function
    ''' <summary>
    ''' Gathers mailboxes by calling ResolveNames once for each letter a to z, 26 requests in all,
    ''' with contact data requested too. Each distinct address becomes an OofUser whose Login is the
    ''' address and whose DisplayName is the mailbox name.
    ''' </summary>
    Public Function Service_Contact_Read_Cloud_All() As List(Of OofUser)
        Dim users As New List(Of OofUser)
        ' Used only to drop duplicates, keyed by the exact address string as returned by the
        ' server.
        Dim users1 As New SortedList(Of String, CloudUsers)
        Try

            For i As Integer = Asc("a"c) To Asc("z"c)
                ' Progress is reported as the character code against Asc("z") = 122, so it climbs
                ' from 97 to 122 rather than from 0.
                RaiseEvent BgwInfo(i, Asc("z"c))
                Dim s As String = Chr(i)
                ' A failing letter is logged and skipped, and the remaining letters are still
                ' queried.
                Try

                    Dim ros As Independentsoft.Exchange.ResolveNamesResponse
                    ros = myServiceService.ResolveNames(s, True)
                    For o As Integer = 0 To ros.Resolutions.Count - 1
                        Dim ro As Independentsoft.Exchange.Resolution = ros.Resolutions(o)

                        If Not ro Is Nothing AndAlso Not ro.Mailbox Is Nothing Then
                            Dim mailbox As Independentsoft.Exchange.Mailbox
                            mailbox = ro.Mailbox
                            Log.Debug("Name = " & mailbox.Name)
                            Log.Debug("EmailAddress = " & mailbox.EmailAddress)

                            Dim myCloudUser As New CloudUsers With {
                             .Name = mailbox.Name,
                             .EMail = mailbox.EmailAddress
                         }
                            ' The same mailbox usually resolves under several letters; only its
                            ' first appearance is added to users.
                            If Not users1.ContainsKey(mailbox.EmailAddress) Then
                                users1.Add(mailbox.EmailAddress, myCloudUser)

                                Dim myUser As New OofUser(mailbox.EmailAddress) With {
                             .Login = mailbox.EmailAddress,
                             .DisplayName = mailbox.Name
                         }
                                users.Add(myUser)
                            End If
                        End If

                        ' Resolutions that carry a contact are only logged; they add nothing to
                        ' the result.
                        If Not ro Is Nothing AndAlso Not ro.Contact Is Nothing Then

                            Dim contact As Independentsoft.Exchange.Contact
                            contact = ro.Contact
                            Log.Debug("GivenName = " & contact.GivenName)
                            Log.Debug("GivenName = " & contact.Surname)
                            Log.Debug("EmailAddress = " & contact.Email1Address)

                        End If


                    Next

                Catch ex1 As Independentsoft.Exchange.ServiceRequestException
                    Log.Debug("Error: " & ex1.Message)
                Catch ex1 As Net.WebException
                    Log.Debug("Error: " & ex1.Message)
                End Try
            Next
            Return users

        Catch ex As Independentsoft.Exchange.ServiceRequestException
            Log.Debug("Error: " & ex.Message)
            Log.Debug("Error: " & ex.XmlMessage)
        Catch ex As Net.WebException
            Log.Debug("Error: " & ex.Message)
        End Try


    End Function
    ''' <summary>
    ''' Lists every item of the service mailbox's Contacts folder, 100 per page without a filter,
    ''' and rebuilds each contact as an OofUser through Service_Contact_Read using its Subject. This
    ''' costs one extra search and fetch per contact on top of each page request.
    ''' ServiceRequestException and WebException during paging are logged and rethrown as a plain
    ''' Exception.
    ''' </summary>
    Public Function Service_Contact_Read_All() As List(Of OofUser)
        Dim users As New List(Of OofUser)
        Try

            InitServiceMailbox()

            Dim myMailbox As New Independentsoft.Exchange.Mailbox(gSettings.hk.EWSMail)
            Dim myFolder As New Independentsoft.Exchange.StandardFolderId(Exchange.StandardFolder.Contacts, myMailbox)

            Dim currentoffset As Integer = 0
            Do
                Dim myIndexedPageView As New Independentsoft.Exchange.IndexedPageView(currentoffset, Exchange.IndexBasePoint.Beginning, 100)
                Dim myResponse As Independentsoft.Exchange.FindItemResponse

                myResponse = myServiceService.FindItem(myFolder, Independentsoft.Exchange.AppointmentPropertyPath.AllPropertyPaths, myIndexedPageView)

                For i As Integer = 0 To myResponse.Items.Count - 1
                    ' Reports progress within the current page as index against last index, while
                    ' the call after the page reports the paging offset against the total.
                    RaiseEvent BgwInfo(i, myResponse.Items.Count - 1)
                    If TypeOf myResponse.Items(i) Is Independentsoft.Exchange.Contact Then
                        ' A failure on one contact is logged and that contact skipped, so one bad
                        ' entry does not stop the listing.
                        Try
                            If Not String.IsNullOrEmpty(myResponse.Items(i).Subject) Then
                                ' Works because Service_Contact_Create sets Subject to the stored
                                ' Email1Address; contacts whose Subject differs from their
                                ' Email1Address are not found and end in the log below.
                                Dim user As OofUser = Service_Contact_Read(myResponse.Items(i).Subject)
                                ' Service_Contact_Read returns Nothing when nothing matched or
                                ' when it swallowed a request error.
                                If Not user Is Nothing Then
                                    users.Add(user)
                                Else
                                    Log.Debug("USER IS NOTHING (Subject)= " & myResponse.Items(i).Subject)
                                End If
                            Else
                                Log.Debug("USER Subject is empty= " & myResponse.Items(i).Subject)
                            End If
                        Catch ex As Exception
                            Log.Error("Contact read failed (Subject)= " & myResponse.Items(i).Subject & " Ex: " & ex.Message)
                        End Try

                    End If
                Next

                ' Same end condition as in Service_Contact_Create: stop once the returned offset
                ' reaches the total item count.
                If myResponse.IndexedPagingOffset >= myResponse.TotalItemsInView Then Exit Do
                currentoffset = myResponse.IndexedPagingOffset
                RaiseEvent BgwInfo(myResponse.IndexedPagingOffset, myResponse.TotalItemsInView)
            Loop
            Return users

        Catch ex As Independentsoft.Exchange.ServiceRequestException
            Log.Error("SRE: " & ex.Message)
            Throw New Exception(ex.Message.ToString)
        Catch ex As Net.WebException
            Log.Error(If(ex.Message, ""))
            Throw New Exception(ex.Message.ToString)
        End Try


    End Function
    ''' <summary>
    ''' Looks up one contact and rebuilds the user from the XML in its body. The argument is matched
    ''' against Email1Address when it contains "@", otherwise against AssistantName, where
    ''' Service_Contact_Create stores the login. Returns Nothing when no contact matches or a
    ''' request error was caught.
    ''' </summary>
    Public Function Service_Contact_Read(sUserMail As String) As OofUser

        ' Info: Service_ReadUser() uses the contacts BodyText to read the user from xml

        InitServiceMailbox()

        Dim myMailbox As New Independentsoft.Exchange.Mailbox(gSettings.hk.EWSMail)
        Dim myFolder As New Independentsoft.Exchange.StandardFolderId(Exchange.StandardFolder.Contacts, myMailbox)

        Dim oOofUser As OofUser = Nothing

        Try
            Dim contactspropertypath As Independentsoft.Exchange.IsEqualTo
            ' A suffixed mail such as "M-3" contains "@" and is matched against Email1Address; a
            ' suffixed login such as "L-3" is matched against AssistantName.
            If sUserMail.IndexOf("@") > -1 Then
                contactspropertypath = New Independentsoft.Exchange.IsEqualTo(Exchange.ContactPropertyPath.Email1Address, sUserMail)
            Else
                contactspropertypath = New Independentsoft.Exchange.IsEqualTo(Exchange.ContactPropertyPath.AssistantName, sUserMail)
            End If
            Dim myResponse As Independentsoft.Exchange.FindItemResponse

            ' Single request without paging; every matching contact is fetched in full in the loop
            ' below.
            myResponse = myServiceService.FindItem(Exchange.StandardFolder.Contacts, Independentsoft.Exchange.ContactPropertyPath.AllPropertyPaths, contactspropertypath)

            ' With several matches, the user from the last contact overwrites the earlier ones.
            For i As Integer = 0 To myResponse.Items.Count - 1
                If TypeOf myResponse.Items(i) Is Independentsoft.Exchange.Contact Then

                    Dim contact As Independentsoft.Exchange.Contact = myServiceService.GetContact(myResponse.Items(i).ItemId)
                    Log.Debug("GivenName = " & contact.GivenName)
                    Log.Debug("Surname = " & contact.Surname)
                    Log.Debug("CompanyName = " & contact.CompanyName)
                    Log.Debug("BusinessAddress = " & contact.BusinessAddress)
                    Log.Debug("BusinessPhone = " & contact.BusinessPhone)
                    Log.Debug("Email1DisplayName = " & contact.Email1DisplayName)
                    Log.Debug("Email1Address = " & contact.Email1Address)

                    Log.Debug("----------------------------------------------------------------")

                    ' Contacts updated by Service_Contact_Create carry BodyPlainText; when that is
                    ' Nothing, the body text written at creation is used instead.
                    Dim xml As String = contact.BodyPlainText
                    If xml Is Nothing AndAlso Not contact.Body Is Nothing Then
                        xml = contact.Body.Text
                    End If

                    oOofUser = xmlService_XmlToUser(xml)
                    ' Records the Exchange item id on the returned user so the caller can tell
                    ' which contact it came from.
                    oOofUser.ExchangeID = contact.ItemId.Id
                End If
            Next

        Catch ex As Independentsoft.Exchange.ServiceRequestException
            ' Request errors are only logged, so the caller gets Nothing or a user from an earlier
            ' match instead of an exception.
            Log.Error("SRE: " & ex.Message)
        Catch ex As Net.WebException
            Log.Error(If(ex.Message, ""))
        End Try

        Return oOofUser
    End Function
    ''' <summary>
    ''' Writes the user as one XML document, with root cioofUser and attribute ServiceVersion, and
    ''' one element per property named like the matching directory attribute. Then follow
    ''' extensionAttribute1 to 15, the group list, and the two delegate back-link lists, each entry
    ''' resolved to a display name. The document text goes through xmlService_CreateCryptedString,
    ''' and that string is returned. Any exception is logged and rethrown as a plain Exception
    ''' carrying only the message.
    ''' </summary>
    Public Function xmlService_UserToXml(User As OofUser) As String
        Dim oSW As New System.IO.StringWriter

        Try
            Dim oXTW As New System.Xml.XmlTextWriter(oSW)
            ' No indentation or line breaks are written. Because the target is a StringWriter, the
            ' XML declaration names utf-16 as encoding.
            oXTW.Formatting = System.Xml.Formatting.None
            oXTW.WriteStartDocument()
            oXTW.WriteStartElement("cioofUser")
            oXTW.WriteAttributeString("ServiceVersion", "1.0")
            'write Elements 
            oXTW.WriteElementString("sAMAccountName", User.Login)
            ' Booleans are written with ToString, giving "True" or "False".
            oXTW.WriteElementString("msExchHideFromAddressLists", User.HideFromAddressLists.ToString)
            oXTW.WriteElementString("displayName", User.DisplayName)
            oXTW.WriteElementString("mail", User.Mail)
            oXTW.WriteElementString("altRecipient", User.AltRecipient)
            oXTW.WriteElementString("givenName", User.givenName)
            oXTW.WriteElementString("sn", User.sn)
            oXTW.WriteElementString("initials", User.initials)
            oXTW.WriteElementString("description", User.Description)
            oXTW.WriteElementString("PhysicalDeliveryOfficeName", User.PhysicalDeliveryOfficeName)
            oXTW.WriteElementString("telephoneNumber", User.TelephoneNumber)
            oXTW.WriteElementString("otherTelephone", User.otherTelephone)
            oXTW.WriteElementString("mailNickname", User.MailNickName)
            oXTW.WriteElementString("wWWHomepage", User.wWWHomepage)
            oXTW.WriteElementString("url", User.url)
            oXTW.WriteElementString("streetAddress", User.streetAdress)
            oXTW.WriteElementString("postOfficeBox", User.postOfficeBox)
            oXTW.WriteElementString("l", User.l)
            oXTW.WriteElementString("st", User.st)
            oXTW.WriteElementString("postalCode", User.postalCode)
            oXTW.WriteElementString("CO", User.CO)
            oXTW.WriteElementString("UserPrincipalName", User.UserPrincipalName)
            oXTW.WriteElementString("logonWorkstations", User.logonWorkstations)
            oXTW.WriteElementString("profilePath", User.profilePath)
            oXTW.WriteElementString("scriptPath", User.scriptPath)
            oXTW.WriteElementString("homeDirectory", User.homeDirectory)
            oXTW.WriteElementString("homeDrive", User.homeDrive)      'drivename z:
            oXTW.WriteElementString("homePhone", User.homePhone)
            oXTW.WriteElementString("otherHomePhone", User.otherHomePhone)
            oXTW.WriteElementString("pager", User.pager)
            oXTW.WriteElementString("otherPager", User.otherPager)
            oXTW.WriteElementString("mobile", User.mobile)
            oXTW.WriteElementString("otherMobile", User.otherMobile)
            oXTW.WriteElementString("facsimileTelephoneNumber", User.FacsimileTelephoneNumber)
            oXTW.WriteElementString("otherFacsimileTelephoneNumber", User.otherFacsimileTelephoneNumber)
            oXTW.WriteElementString("ipPhone", User.ipPhone)
            oXTW.WriteElementString("otherIpPhone", User.otherIpPhone)
            oXTW.WriteElementString("info", User.info)
            oXTW.WriteElementString("title", User.title)
            oXTW.WriteElementString("preferredLanguage", User.preferredLanguage)
            oXTW.WriteElementString("department", User.department)
            oXTW.WriteElementString("company", User.company)
            oXTW.WriteElementString("manager", User.manager)
            oXTW.WriteElementString("distinguishedName", User.DistinguishedName)
            oXTW.WriteElementString("personalTitle", User.personalTitle)
            oXTW.WriteElementString("extensionName", User.extensionName)
            oXTW.WriteElementString("OurDisplayName", User.OurDisplayName)
            oXTW.WriteElementString("deliverAndRedirect", User.DeliverAndRedirect.ToString)

            ' xData is read at indexes 1 through 15, matching element names extensionAttribute1 to
            ' extensionAttribute15.
            For i As Integer = 1 To 15
                oXTW.WriteElementString("extensionAttribute" & i.ToString, User.xData(i))
            Next

            'Personal Groups  ----------------------------------------------------------------------
            oXTW.WriteStartElement("memberOf")
            For i As Integer = 0 To User.MemberOf.Count - 1
                oXTW.WriteElementString("Group", User.MemberOf(i))
            Next
            oXTW.WriteEndElement()
            ' Each back-link entry is a distinguished name that myADcontroller resolves to a user.
            ' Only users with a non-empty Mail are written, and what is written is their
            ' OurDisplayName, not the distinguished name.
            oXTW.WriteStartElement("msExchDelegateListBL")
            For i As Integer = 0 To User.delegateBL.Count - 1
                Try
                    ' The flag is cleared before the lookup and set again only after it succeeds,
                    ' so after a failed lookup it stays False.
                    ReadDelegateBL = False
                    Dim userbl As OofUser = myADcontroller.GetUserByDistinguishedName(User.delegateBL(i))
                    ReadDelegateBL = True
                    If Not String.IsNullOrEmpty(userbl.Mail) Then oXTW.WriteElementString("msExchDelegateUser", userbl.OurDisplayName)
                Catch ex As Exception
                    ' A lookup that throws is logged and that entry skipped; the remaining entries
                    ' are still written.
                    Log.Debug(User.delegateBL(i) & " User.delegateBL Ex: " & ex.Message)
                End Try
            Next
            oXTW.WriteEndElement()

            oXTW.WriteStartElement("publicDelegatesBL")
            For i As Integer = 0 To User.publicDelegatesBL.Count - 1
                Try
                    ReadPublicDelegatesBL = False
                    Dim userpubl As OofUser = myADcontroller.GetUserByDistinguishedName(User.publicDelegatesBL(i))
                    ReadPublicDelegatesBL = True
                    ' Each entry uses the same element name as its container, publicDelegatesBL.
                    If Not String.IsNullOrEmpty(userpubl.Mail) Then oXTW.WriteElementString("publicDelegatesBL", userpubl.OurDisplayName)
                Catch ex As Exception
                    Log.Debug(User.publicDelegatesBL(i) & " User.delegateBL Ex: " & ex.Message)
                End Try

            Next
            oXTW.WriteEndElement()


            oXTW.WriteEndElement()
            'End Users 
            oXTW.Flush()
            ' Flush comes first so that everything buffered in the writer is part of the string
            ' that is passed on.
            Dim s = xmlService_CreateCryptedString(oSW.ToString)
            oXTW = Nothing
            Return s
        Catch ex As Exception
            Log.Error($"UserToXml - {ex.Message}")
            Throw New Exception(ex.Message.ToString)
        End Try

    End Function
    ''' <summary>
    ''' Fills app from an appointment whose Comment starts with "V6|". The Comment holds three
    ''' booleans and then a forwarding value, and a "{oofX:length}" block in the plain-text body
    ''' holds the time and template fields. Any other Comment only sets IsReadComplete to False.
    ''' </summary>
    Private Function HandleComment(appointment As Independentsoft.Exchange.Appointment, app As UserPropertiesInfo) As UserPropertiesInfo
        If Not String.IsNullOrEmpty(appointment.Comment) AndAlso appointment.Comment.StartsWith("V6|") Then
            ' A Comment with fewer than four fields makes the index accesses below throw
            ' IndexOutOfRangeException, which is not caught here.
            Dim values As String() = appointment.Comment.Split("|"c)

            Dim version As String = values(0)
            app.OutOfOffice = CBool(values(1))
            app.ForwardInfoOnly = CBool(values(2))
            app.ToMeToo = CBool(values(3))
            app.Forward = String.Empty

            ' Everything after the third flag is joined back with "|", so a forwarding value may
            ' contain pipes. "V6|True|False|True|A|B" gives Forward "A|B", and with exactly four
            ' fields Forward stays empty.
            For i As Integer = 4 To values.Length - 1
                app.Forward += values(i)
                If i < values.Length - 1 Then
                    app.Forward += "|"
                End If
            Next

            ' Group 1 is the declared length after "oofX:" up to "}", and group 2 is the text that
            ' follows, up to the next "{" or the end, across line breaks.
            Dim r As New System.Text.RegularExpressions.Regex("\{oofX:([^\}]\d*)\}([^{]+)", System.Text.RegularExpressions.RegexOptions.IgnoreCase Or System.Text.RegularExpressions.RegexOptions.Singleline)
            Dim m As System.Text.RegularExpressions.Match = r.Match(appointment.BodyPlainText)
            If m.Success Then
                ' This conversion sits outside the inner Try, so a group 1 that is not a number
                ' throws FormatException straight to the caller.
                Dim len As Integer = Convert.ToInt32(m.Groups(1).Value)
                ' Line feeds are widened to CRLF before measuring, so each line break counts as
                ' two characters: "a" LF "b" becomes length 4.
                Dim xml2 As String = m.Groups(2).Value.Replace(vbLf, vbCrLf)
                ' A length mismatch only logs; the time and template fields keep their previous
                ' values.
                If len = xml2.Length Then
                    Try
                        ' Fields by position: 0 TFrom, 1 TTo, 2 Switchfrom, 3 WLBActive, 4
                        ' WLBStart, 5 WLBDeliver, 6 Template, 7 NoteXtnd.
                        Dim p As String() = xml2.Split("|"c)

                        app.TFrom = p(0)
                        app.TTo = p(1)
                        Dim n = p(2)
                        ' Dates are taken by fixed positions: day 0-1, month 3-4, year 6-9, hour
                        ' 11-12, minute 14-15. The characters between them are not checked, so
                        ' only a 16-character day.month.year hour:minute layout parses.
                        app.Switchfrom = DateSerial(CInt(n.Substring(6, 4)), CInt(n.Substring(3, 2)), CInt(n.Substring(0, 2))).AddHours(CInt(n.Substring(11, 2))).AddMinutes(CInt(n.Substring(14, 2)))
                        app.WLBActive = CBool(p(3))

                        n = p(4)
                        app.WLBStart = DateSerial(CInt(n.Substring(6, 4)), CInt(n.Substring(3, 2)), CInt(n.Substring(0, 2))).AddHours(CInt(n.Substring(11, 2))).AddMinutes(CInt(n.Substring(14, 2)))
                        n = p(5)
                        app.WLBDeliver = DateSerial(CInt(n.Substring(6, 4)), CInt(n.Substring(3, 2)), CInt(n.Substring(0, 2))).AddHours(CInt(n.Substring(11, 2))).AddMinutes(CInt(n.Substring(14, 2)))

                        app.Template = p(6)
                        app.NoteXtnd = p(7)

                    Catch ex As Exception
                        ' A missing field or an unparsable date or boolean is logged and rethrown
                        ' as a plain Exception carrying only the message.
                        Log.Error("xmlServiceGetXmlFromCryptedString (RegEx) - crypted string could not get uncrypted.")
                        Throw New Exception(ex.Message.ToString)
                    End Try
                Else
                    Log.Error("xmlServiceGetXmlFromCryptedString (RegEx) - Supposed length does not match length of crypted string. Seems like values have been changed.")
                End If
            Else
                Log.Error("xmlServiceGetXmlFromCryptedString (RegEx) - Search Pattern ""{oofItemStart:123}xxx{oofItemEnd}"" not found.")
            End If
            ' Set for every "V6|" Comment, even when the body block was missing or its length did
            ' not match.
            app.IsReadComplete = True
        Else
            app.IsReadComplete = False
        End If
        ' Returns app with the changes made above, so callers should use the returned value.
        Return app
    End Function


End Class
