' Serializes the main settings object to XML and keeps a per-user contact in an Exchange mailbox
' in step with a user record. The settings writer encrypts the three password fields first. It
' then writes every setting as a child element of one root, and passes the finished document
' through xmlService_CreateCryptedString. The contact method pages through the Contacts folder of
' the mailbox in gSettings.hk.EWSMail for entries whose first e-mail address equals the user's
' mail. It then either updates the last match field by field or creates a new contact whose body
' is the crypted user XML from xmlService_UserToXml. Both methods log failures and rethrow them as
' a plain Exception that carries only the message.
Imports System.Xml
Imports DevComponents.DotNetBar.SuperGrid
Imports DevComponents.DotNetBar
Imports System.Data.OleDb
Imports Independentsoft
Imports Janus.Windows.GridEX
Imports System.Net
Imports System.Security.AccessControl
Imports System.Threading
Imports System.Net.Security
Imports System.Security.Cryptography.X509Certificates
Imports System.IO

Partial Public Class clsWebService

#Region "xmlService"


    ''' <summary>
    ''' Returns the crypted form of the XML, not the XML itself. Readers must decode it first and
    ''' then look up values by the element names written here.
    ''' </summary>
    Private Function xmlService_MainSettingsToXml(cSettings As Settings) As String
        Dim crypt As New CryptEncrypt
        Dim sw As New System.IO.StringWriter

        Try
            With cSettings
                Dim sAdminPass As String
                Dim sPass As String
                Dim sMailPass As String

                ' Only AdminPass, Password and MailPass go through PassWord_Crypt, so these three
                ' elements hold crypted text and every other element holds the property value as
                ' given.
                sAdminPass = crypt.PassWord_Crypt(.AdminPass)
                sPass = crypt.PassWord_Crypt(.Password)
                sMailPass = crypt.PassWord_Crypt(.MailPass)

                ' With Formatting.None the document has no indentation or line breaks between
                ' elements. Because the target is a StringWriter, the declaration written by
                ' WriteStartDocument names UTF-16.
                Dim oXmlWriter As New System.Xml.XmlTextWriter(sw) With {.Formatting = System.Xml.Formatting.None}
                oXmlWriter.WriteStartDocument()

                oXmlWriter.WriteStartElement("cioofSettings")
                ' The ServiceVersion attribute is fixed at "1.0" and is the only attribute in the
                ' document; everything else is an element.
                oXmlWriter.WriteAttributeString("ServiceVersion", "1.0")
                oXmlWriter.WriteElementString("Adminpass", sAdminPass)
                ' Non-string properties are written through ToString, so the reader has to parse
                ' that textual form back into the property's type.
                oXmlWriter.WriteElementString("LicenceFromCICloudPortal", .LicenceFromCICloudPortal.ToString)
                oXmlWriter.WriteElementString("useOauth", .UseOauth.ToString)
                oXmlWriter.WriteElementString("isCIPVerified", .IsCIPVerified.ToString)
                oXmlWriter.WriteElementString("customerID", .CustomerID)
                oXmlWriter.WriteElementString("webCode", .WebCode)
                oXmlWriter.WriteElementString("HourMode", .HourMode.ToString)
                oXmlWriter.WriteElementString("Name", .Name)
                oXmlWriter.WriteElementString("EMail", .EMail)
                oXmlWriter.WriteElementString("AllowTimeline", .AllowTimeLine.ToString)
                oXmlWriter.WriteElementString("SubjectOnlyFromList", .SubjectOnlyFromList.ToString)
                oXmlWriter.WriteElementString("Domain", .Domain)
                ' Several element names differ from their property names, for example ExchangeUser
                ' from User, ExServerversion from ExchangeSrvVersion, Username from INI_Username
                ' and DFormatStr from DateFormatString. Renaming a property does not change the
                ' XML, but renaming an element breaks any reader that looks it up by name.
                oXmlWriter.WriteElementString("ExchangeUser", .User)
                oXmlWriter.WriteElementString("Password", sPass)
                oXmlWriter.WriteElementString("ExchangeServer", .ExchangeServer)
                oXmlWriter.WriteElementString("useEx2010SSL", .UseSSL2010.ToString)
                oXmlWriter.WriteElementString("HideCategoryMail", .HideCategoryMail)
                oXmlWriter.WriteElementString("AllowDelegateAccess", .AllowDelegateAccess.ToString)
                oXmlWriter.WriteElementString("GroupDelegate", .GroupDelegate)
                oXmlWriter.WriteElementString("GroupTemplates", .GroupTemplates)
                oXmlWriter.WriteElementString("DelegateConfig", .DelegateConfig)
                oXmlWriter.WriteElementString("ForwardOverADOnly", .ForwardOverADOnly.ToString)
                oXmlWriter.WriteElementString("ForwardInRuleAsAttachent", .ForwardInRuleAsAttachent.ToString)
                oXmlWriter.WriteElementString("DeleteADForwardingToo", .DeleteADForwardingToo.ToString)
                oXmlWriter.WriteElementString("AutoSyncAd2Contact", .AutoSyncAd2Contact.ToString)
                oXmlWriter.WriteElementString("AD2ContactLastSyncDate", .AD2ContactLastSyncDate)
                oXmlWriter.WriteElementString("AllowAccessToFAUser", .allowAccessToFAUser.ToString)
                oXmlWriter.WriteElementString("AllowUserDelegate", .allowAccessToDelegate.ToString)
                oXmlWriter.WriteElementString("AllowAdminViewInUserdialog", .AllowAdminViewInUserdialog.ToString)
                oXmlWriter.WriteElementString("ShowOOFUsersInTree", .ShowOOFUsersInTree.ToString)
                oXmlWriter.WriteElementString("ShowStateinGroup", .ShowStateinGroup.ToString)
                oXmlWriter.WriteElementString("showMeButton", .showMeButton.ToString)
                oXmlWriter.WriteElementString("RequiredColor", .RequiredColor)
                oXmlWriter.WriteElementString("NoReadOnStartup", .NoReadOnStartup.ToString)
                oXmlWriter.WriteElementString("UserDialogNCP", .UserDialogNCP.ToString)
                oXmlWriter.WriteElementString("GALDisplay", .GALDisplay)
                oXmlWriter.WriteElementString("GroupADFilter1", .GroupADFilter1)
                oXmlWriter.WriteElementString("GroupADFilter2", .GroupADFilter2)
                oXmlWriter.WriteElementString("GroupADFilter3", .GroupADFilter3)
                oXmlWriter.WriteElementString("ClpAdmin", .ClpAdmin)
                oXmlWriter.WriteElementString("ClpUser", .ClpUser)
                oXmlWriter.WriteElementString("MoreDomains", .MoreDomains)
                oXmlWriter.WriteElementString("ExServerversion", .ExchangeSrvVersion)
                oXmlWriter.WriteElementString("Username", .INI_Username)
                oXmlWriter.WriteElementString("Quantity", .INI_Quantity.ToString)
                oXmlWriter.WriteElementString("MDate", .INI_MaintenanceDate)
                oXmlWriter.WriteElementString("Maintenance", .INI_MaintenanceDuration.ToString)
                oXmlWriter.WriteElementString("Serial", .INI_Serial)
                oXmlWriter.WriteElementString("Dayfinder", .Dayfinder.ToString)
                oXmlWriter.WriteElementString("maxAppointmentDuration", .maxAppointmentDuration.ToString)
                oXmlWriter.WriteElementString("maxLoadBevoreMonth", .maxLoadBevoreMonth.ToString)
                oXmlWriter.WriteElementString("maxLoadAfterMonth", .maxLoadAfterMonth.ToString)
                oXmlWriter.WriteElementString("maxLoadBevoreItems", .maxLoadBevoreItems.ToString)
                oXmlWriter.WriteElementString("StartDayOfWeek", .StartDayOfWeek.ToString)
                oXmlWriter.WriteElementString("DaysOfWeek", .DaysOfWeek.ToString)
                oXmlWriter.WriteElementString("SetOnly", .SetOnly.ToString)
                oXmlWriter.WriteElementString("SetPublic", .SetPublic.ToString)
                oXmlWriter.WriteElementString("SetLocal", .SetLocal.ToString)
                oXmlWriter.WriteElementString("chkResetOofRules", .chkResetOofRules.ToString)
                oXmlWriter.WriteElementString("Publicfolder", .PublicFolder)
                oXmlWriter.WriteElementString("PublicText", .PublicText)
                oXmlWriter.WriteElementString("Multiserver", .MultiServer.ToString)
                oXmlWriter.WriteElementString("DFormatStr", .DateFormatString)
                oXmlWriter.WriteElementString("AllowEMailAccess", .AllowEMailAccess.ToString)
                oXmlWriter.WriteElementString("AllowEMailAccessGroup", .AllowEMailAccessGroup)
                oXmlWriter.WriteElementString("chkShowCalendarOptions", .ShowCalendarOptions.ToString)
                oXmlWriter.WriteElementString("AllowRecurrenceApps", .AllowRecurrenceApps.ToString)
                oXmlWriter.WriteElementString("chkSendDelegateReport", .SendDelegateReport.ToString)
                oXmlWriter.WriteElementString("LowerCaseMail", .LowerCaseMail.ToString)
                oXmlWriter.WriteElementString("chkAllowTask", .AllowTask.ToString)
                oXmlWriter.WriteElementString("chkAllowCalendar", .AllowCalendar.ToString)
                oXmlWriter.WriteElementString("chkShowADPickerBn", .ShowADPickerBn.ToString)
                oXmlWriter.WriteElementString("chkShowCNOUSelector", .ShowCNOUSelector.ToString)
                oXmlWriter.WriteElementString("chkShowADGroupSelector", .ShowADGroupSelector.ToString)
                oXmlWriter.WriteElementString("chkShowOUSelector", .ShowOUSelector.ToString)
                oXmlWriter.WriteElementString("ShutDown", .Shutdown)
                oXmlWriter.WriteElementString("BgwWorkersCount", .BgwWorkersCount.ToString)
                oXmlWriter.WriteElementString("WLBGroup", .WLBGroup)
                oXmlWriter.WriteElementString("WLBActive", .WLBActive.ToString)
                oXmlWriter.WriteElementString("WLBAllowPrivate", .WLBAllowPrivate.ToString)
                oXmlWriter.WriteElementString("SaveOOFState", .SaveOOFState.ToString)
                oXmlWriter.WriteElementString("HideUserPreview", .HideUserPreview.ToString)
                oXmlWriter.WriteElementString("TemplateDir", .TemplateDir)
                oXmlWriter.WriteElementString("MailLogsOverMail", .MailLogsOverMail.ToString)
                oXmlWriter.WriteElementString("SendLogJustOnError", .SendLogJustOnError.ToString)
                oXmlWriter.WriteElementString("MailServer", .MailServer)
                oXmlWriter.WriteElementString("MailUser", .MailUser)
                oXmlWriter.WriteElementString("MailPass", sMailPass)
                oXmlWriter.WriteElementString("MailFrom", .MailFrom)
                oXmlWriter.WriteElementString("MailTo", .MailTo)
                oXmlWriter.WriteElementString("MailSubject", .MailSubject)
                oXmlWriter.WriteElementString("AllowScheduled", .AllowScheduled.ToString)
                oXmlWriter.WriteElementString("AllowDateTemplate", .AllowDateTemplate.ToString)
                oXmlWriter.WriteElementString("JustSwitchFullDay", .JustSwitchFullDay.ToString)
                oXmlWriter.WriteElementString("PublicFolderIsRessourceMailbox", .PublicFolderIsRessourceMailbox.ToString)
                oXmlWriter.WriteElementString("xtensionAttribut", .xtensionAttribut)
                oXmlWriter.WriteElementString("SwichtAtAdjust", .SwichtAtAdjust.ToString)

                ' Each subject entry becomes one element whose text joins Recognition, Subject and
                ' Category with semicolons. For example, the parts "A", "B" and "C" give "A;B;C".
                ' An empty list still writes the wrapper element, with no children.
                oXmlWriter.WriteStartElement("DEFSubjects_All_Languages_List")
                For i As Integer = 0 To .DEFSubject_All_Languages.Count - 1
                    oXmlWriter.WriteElementString("DEFSubjects_All_Languages", .DEFSubject_All_Languages(i).Recognition & ";" & .DEFSubject_All_Languages(i).Subject & ";" & .DEFSubject_All_Languages(i).Category)
                Next
                oXmlWriter.WriteEndElement()

                ' The per-installation subject list follows the all-languages list in the same
                ' three-part form, inside its own wrapper element.
                oXmlWriter.WriteStartElement("DEFSubjects")
                For i As Integer = 0 To .DEFSubject.Count - 1
                    oXmlWriter.WriteElementString("DEFSubject", .DEFSubject(i).Recognition & ";" & .DEFSubject(i).Subject & ";" & .DEFSubject(i).Category)
                Next
                oXmlWriter.WriteEndElement()

                ' This closes the root element. Flush then pushes any buffered output into the
                ' StringWriter, so that sw.ToString sees the complete document.
                oXmlWriter.WriteEndElement()
                oXmlWriter.Flush()

                Dim sgetSetting As String

                ' The whole serialized document is handed to xmlService_CreateCryptedString, and
                ' the caller gets only that result.
                sgetSetting = xmlService_CreateCryptedString(sw.ToString)


                Return sgetSetting
            End With
        Catch ex As Exception
            ' The log prefix names WriteMainSettingsToXml. The rethrown exception is a new plain
            ' Exception built from the message, so callers do not see the original exception type.
            Log.Error("WriteMainSettingsToXml - " & ex.Message)
            Throw New Exception(ex.Message.ToString)

        End Try

    End Function

#End Region

#Region "Exchange Ews Task"
    ''' <summary>
    ''' Returns True on both the update path and the create path. Failures surface as exceptions
    ''' rather than as False. Exception types other than the two caught at the end propagate
    ''' unchanged.
    ''' </summary>
    Public Function Service_Contact_Create(user As OofUser, bforceCreateNew As Boolean) As Boolean
        Dim Exmailbox As Exchange.Mailbox
        Dim sFolder As Exchange.StandardFolderId


        Try
            ' InitServiceMailbox runs before any use of myServiceService in this method.
            InitServiceMailbox()

            ' The contact is kept in the Contacts folder of the mailbox named by
            ' gSettings.hk.EWSMail, not in the user's own mailbox.
            Exmailbox = New Exchange.Mailbox(gSettings.hk.EWSMail)
            sFolder = New Exchange.StandardFolderId(Exchange.StandardFolder.Contacts, Exmailbox)

            ' Contacts are matched only by Email1Address equal to user.Mail; other fields play no
            ' part in finding an existing entry.
            Dim query As New Exchange.IsEqualTo(Exchange.ContactPropertyPath.Email1Address, user.Mail)
            Dim pageOffset As Integer = 0
            Dim foundContact As Exchange.Contact = Nothing

            While True
                Dim fview As New Exchange.IndexedPageView(pageOffset, Exchange.IndexBasePoint.Beginning, 100)
                ' Each page asks for at most 100 items starting at pageOffset; the next page
                ' starts at the offset the server returns less the contacts deleted from this
                ' page, and the loop ends once that offset reaches the total, so a single page
                ' of 40 hits ends after one call.
                Dim findResults As Exchange.FindItemResponse = myServiceService.FindItem(sFolder, Exchange.AppointmentPropertyPath.AllPropertyPaths, query, fview)

                ' Filtern der Ergebnisse
                Dim iDeleted As Integer = 0
                ' Only items of type Contact are handled, and each one is read again in full with
                ' GetContact. Because foundContact is overwritten on every hit, the contact that
                ' is updated later is the last one seen on the last page.
                For i As Integer = 0 To findResults.Items.Count - 1
                    If TypeOf findResults.Items(i) Is Exchange.Contact Then
                        foundContact = myServiceService.GetContact(findResults.Items(i).ItemId)

                        ' When bforceCreateNew is True, every matching contact is hard-deleted and
                        ' foundContact is cleared each time. The method therefore always takes the
                        ' create path and never updates.
                        If bforceCreateNew = True Then
                            myServiceService.DeleteItem(findResults.Items(i).ItemId, Exchange.DeleteType.HardDelete)
                            iDeleted += 1
                            foundContact = Nothing
                        End If
                    End If
                Next

                If findResults.IndexedPagingOffset >= findResults.TotalItemsInView Then
                    Exit While
                Else
                    ' Worked example: the first page returns offset 100 of a total of 150. If all
                    ' 100 contacts were deleted, the remaining 50 have moved down, so the next
                    ' request starts at 100 - 100 = 0. Without deletions it starts at 100.
                    pageOffset = findResults.IndexedPagingOffset - iDeleted
                    ' Progress is reported only between pages, with the server's offset and total.
                    ' A search that fits in one page raises no BgwInfo event.
                    RaiseEvent BgwInfo(findResults.IndexedPagingOffset, findResults.TotalItemsInView)
                End If
            End While

            ' The crypted user XML is built once and serves as the body on both the update path
            ' and the create path.
            Dim sUser As String = xmlService_UserToXml(user)
            ' On the update path, each property is compared and written separately. After each
            ' UpdateItem the method waits 500 ms and reads the contact again, so the next
            ' comparison uses the stored state. With all ten properties differing, this adds five
            ' seconds of waiting.
            If foundContact IsNot Nothing Then
                Log.Debug("GivenName = " & foundContact.GivenName)
                Log.Debug("Surname = " & foundContact.Surname)
                Log.Debug("Email1Address = " & foundContact.Email1Address)
                Log.Debug("----------------------------------------------------------------")


                If foundContact.Email1Address <> user.Mail Then
                    Dim updateEmail As New Exchange.Property(Exchange.ContactPropertyPath.Email1Address, user.Mail)
                    myServiceService.UpdateItem(foundContact.ItemId, updateEmail)
                    System.Threading.Thread.Sleep(500)
                    foundContact = myServiceService.GetContact(foundContact.ItemId)
                End If

                ' Subject is kept equal to the mail address, matching what the create path sets.
                If foundContact.Subject <> user.Mail Then
                    Dim updateSubject As New Exchange.Property(Exchange.ItemPropertyPath.Subject, user.Mail)
                    myServiceService.UpdateItem(foundContact.ItemId, updateSubject)
                    System.Threading.Thread.Sleep(500)
                    foundContact = myServiceService.GetContact(foundContact.ItemId)
                End If

                If foundContact.GivenName <> user.givenName Then
                    Dim updateGivenName As New Exchange.Property(Exchange.ContactPropertyPath.GivenName, user.givenName)
                    myServiceService.UpdateItem(foundContact.ItemId, updateGivenName)
                    System.Threading.Thread.Sleep(500)
                    foundContact = myServiceService.GetContact(foundContact.ItemId)
                End If

                If foundContact.Surname <> user.sn Then
                    Dim updateSurname As New Exchange.Property(Exchange.ContactPropertyPath.Surname, user.sn)
                    myServiceService.UpdateItem(foundContact.ItemId, updateSurname)
                    System.Threading.Thread.Sleep(500)
                    foundContact = myServiceService.GetContact(foundContact.ItemId)
                End If

                ' AssistantName carries the user's login, on this path and on the create path.
                If foundContact.AssistantName <> user.Login Then
                    Dim updateUsername As New Exchange.Property(Exchange.ContactPropertyPath.AssistantName, user.Login)
                    myServiceService.UpdateItem(foundContact.ItemId, updateUsername)
                    System.Threading.Thread.Sleep(500)
                    foundContact = myServiceService.GetContact(foundContact.ItemId)
                End If

                If foundContact.CompanyName <> user.company Then
                    Dim updateCompanyName As New Exchange.Property(Exchange.ContactPropertyPath.CompanyName, user.company)
                    myServiceService.UpdateItem(foundContact.ItemId, updateCompanyName)
                    System.Threading.Thread.Sleep(500)
                    foundContact = myServiceService.GetContact(foundContact.ItemId)
                End If

                If foundContact.BusinessPhone <> user.TelephoneNumber Then
                    Dim updateBusinessPhone As New Exchange.Property(Exchange.ContactPropertyPath.BusinessPhone, user.TelephoneNumber)
                    myServiceService.UpdateItem(foundContact.ItemId, updateBusinessPhone)
                    System.Threading.Thread.Sleep(500)
                    foundContact = myServiceService.GetContact(foundContact.ItemId)
                End If

                ' Both Email1DisplayName and Email1DisplayAs are kept equal to the user's
                ' DisplayName.
                If foundContact.Email1DisplayName <> user.DisplayName Then
                    Dim updateEmail1DisplayName As New Exchange.Property(Exchange.ContactPropertyPath.Email1DisplayName, user.DisplayName)
                    myServiceService.UpdateItem(foundContact.ItemId, updateEmail1DisplayName)
                    System.Threading.Thread.Sleep(500)
                    foundContact = myServiceService.GetContact(foundContact.ItemId)
                End If


                If foundContact.Email1DisplayAs <> user.DisplayName Then
                    Dim updateEmail1DisplayAs As New Exchange.Property(Exchange.ContactPropertyPath.Email1DisplayAs, user.DisplayName)
                    myServiceService.UpdateItem(foundContact.ItemId, updateEmail1DisplayAs)
                    System.Threading.Thread.Sleep(500)
                    foundContact = myServiceService.GetContact(foundContact.ItemId)
                End If

                ' An empty or missing body leaves sExistingBody empty, so the body is rewritten
                ' unless the decoded user XML is empty as well.
                Dim sExistingBody As String = String.Empty

                If foundContact.BodyPlainText IsNot Nothing Then
                    sExistingBody = xmlService_GetXmlFromCryptedString(foundContact.BodyPlainText)
                End If

                ' Both sides are compared after decoding with xmlService_GetXmlFromCryptedString.
                ' The body is therefore rewritten only when the decoded XML differs, not merely
                ' when the crypted text differs.
                Dim sUserbody As String = xmlService_GetXmlFromCryptedString(sUser)
                If sExistingBody <> sUserbody Then
                    ' The stored body is the crypted sUser string as plain text, the same form the
                    ' create path writes.
                    Dim updateBody As New Exchange.Property(Exchange.ItemPropertyPath.BodyPlainText, sUser)
                    myServiceService.UpdateItem(foundContact.ItemId, updateBody)
                    System.Threading.Thread.Sleep(500)
                    foundContact = myServiceService.GetContact(foundContact.ItemId)
                End If

                Return True
            Else
                ' A new contact gets the same field mapping as the update path. It also gets
                ' FileAsMapping FirstSpaceLast and Email1Type "SMTP", which are set only here and
                ' never corrected later by the update path.
                Dim newContact As New Exchange.Contact With {
                    .Email1Address = user.Mail,
                    .Subject = user.Mail,
                    .GivenName = user.givenName,
                    .Surname = user.sn,
                    .AssistantName = user.Login,
                    .FileAsMapping = Exchange.FileAsMapping.FirstSpaceLast,
                    .CompanyName = user.company,
                    .BusinessPhone = user.TelephoneNumber,
                    .Email1DisplayName = user.DisplayName,
                    .Email1DisplayAs = user.DisplayName,
                    .Email1Type = "SMTP",
                .Body = New Exchange.Body(sUser) With {
                        .Type = Exchange.BodyType.PlainText
                    }
                }

                ' The contact is created in the same folder that was searched, so the next call
                ' finds it by its Email1Address.
                myServiceService.CreateItem(newContact, sFolder)
                Return True
            End If

        Catch ex As Exchange.ServiceRequestException
            Log.Error("SRE: " & ex.Message)
            Throw New Exception(ex.Message.ToString)
        Catch ex As WebException
            Log.Error(ex.Message & "")
            Throw New Exception(ex.Message.ToString)
        End Try


    End Function
#End Region

End Class
