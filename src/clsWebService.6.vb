' Stores out-of-office records and the service's main settings in one Exchange mailbox through the
' Independentsoft Exchange Web Services client. Service_Appointment_Create converts the user's
' times from the user's timezone to the server's local zone, adjusts all-day and recurring cases,
' and saves the appointment with its XML twice: split into ten extended properties, and in the
' body after a delimited header. Settings are kept as XML in the body of a contact found by its
' e-mail address; Service_Settings_Create deletes matching contacts before creating a new one, and
' Service_Settings_Read parses the first one found. Every method that contacts the server calls
' InitServiceMailbox first and then uses the shared myServiceService.
Imports Independentsoft.Exchange
Imports System.Globalization
Imports System.Net
Imports System.Text
Imports System.Text.RegularExpressions

Partial Public Class clsWebService

    ''' <summary>
    ''' Create Appointment oder Contact in users mailbox
    ''' Start, End, SunSon, Rec. etc. MUST BE set in app
    ''' </summary>
    ''' <param name="app"></param>
    ''' <param name="recurrence"></param>
    ''' <returns>ITem-ID</returns>
    ''' <remarks></remarks>
    Public Function Service_Appointment_Create(app As UserPropertiesInfo, recurrence As Recurrence) As String
        ' ServiceRequestException and WebException are logged and rethrown as a plain Exception
        ' carrying only the message; any other exception type passes to the caller unchanged.
        Try
            Log.Debug("ServiceAppointmentCreate: " & app.eMail)
            InitServiceMailbox()
            ' The item goes into the calendar of the mailbox named in gSettings.hk.EWSMail, and
            ' its subject carries the user's e-mail address.
            Dim myMailbox As New Mailbox(gSettings.hk.EWSMail)
            Dim myTargetFolderId As New StandardFolderId(StandardFolder.Calendar, myMailbox)
            Dim appointment As New Appointment With {.Subject = app.eMail}
            Dim userTimezone As TimeZoneDefinition = Nothing
            Try
                ' The default is written back into app, so the caller and the XML serialized later
                ' both see the timezone actually used.
                If String.IsNullOrEmpty(app.UserTimezone) Then app.UserTimezone = "W. Europe Standard Time"
                Log.Debug("clsWebservice->Service_Appointment_Create GetTimezoneDefinition for: " & app.UserTimezone)
                ' A Nothing result leaves the appointment without start and end timezones and
                ' skips the time conversion below.
                userTimezone = gSettings.cWS.GetTimeZoneDefinitionFromId(app.UserTimezone)
                If userTimezone IsNot Nothing Then
                    appointment.StartTimeZone = userTimezone
                    appointment.EndTimeZone = userTimezone
                    If app.UserTimezone <> appointment.StartTimeZone.Id Then
                        Log.Error("app.UserTimezone <> Timezone: " & app.UserTimezone & " <> " & userTimezone.Id)
                        app.UserTimezone = appointment.StartTimeZone.Id
                    End If
                End If
            Catch ex As Exception
                ' A timezone failure is only logged; creation continues with userTimezone possibly
                ' still Nothing.
                Log.Error("Timezone ServiceAppointmentCreate: " & ex.ToString)
            End Try

            appointment.IsAllDayEvent = False
            ' app.From and app.To are treated as wall-clock times in the user's timezone.
            appointment.StartTime = app.From
            appointment.EndTime = app.To

            'Convert times from app.UserTimezone to servers local timezone
            If userTimezone IsNot Nothing Then
                ' Copies kept so the unconverted times can be restored if the Id is not a system
                ' timezone or the conversion throws.
                Dim startLocal As DateTime = appointment.StartTime
                Dim endLocal As DateTime = appointment.EndTime
                Try
                    Dim targetTZ As TimeZoneInfo = TimeZoneInfo.FindSystemTimeZoneById(userTimezone.Id)
                    ' When the server already runs in the user's zone, the times are left as they
                    ' are.
                    If TimeZoneInfo.Local.Id <> targetTZ.Id Then
                        Log.Debug($"clsWebService->ServiceAppointmentCreate: Local timezone (ID: {TimeZoneInfo.Local.Id}) <> appointment timezone (ID: {targetTZ.Id}) -> convert times")

                        ' Setting the kind to Unspecified is needed because ConvertTime throws
                        ' when a Local or Utc kind disagrees with the given source zone. Example:
                        ' 09:00 in a UTC+2 summer zone on a server running UTC becomes 07:00.
                        Dim startLocalDateTime As DateTime = DateTime.SpecifyKind(appointment.StartTime, DateTimeKind.Unspecified)
                        startLocalDateTime = TimeZoneInfo.ConvertTime(startLocalDateTime, targetTZ, TimeZoneInfo.Local)

                        Dim endLocalDateTime As DateTime = DateTime.SpecifyKind(appointment.EndTime, DateTimeKind.Unspecified)
                        endLocalDateTime = TimeZoneInfo.ConvertTime(endLocalDateTime, targetTZ, TimeZoneInfo.Local)
                        Log.Debug($"clsWebService->ServiceAppointmentCreate: Times converted successfully. Timezone: {targetTZ.Id} -> {TimeZoneInfo.Local.Id} -- Starttime: {appointment.StartTime} -> {startLocalDateTime} -- Endtime: {appointment.EndTime} -> {endLocalDateTime}")
                        appointment.StartTime = startLocalDateTime
                        appointment.EndTime = endLocalDateTime
                    End If
                Catch ex As Exception
                    Log.Debug("clsWebService->ServiceAppointmentCreate: ERROR converting times from appointment timezone to local timezone. " & ex.Message)
                    ' On failure the appointment keeps the user's wall-clock times unchanged.
                    appointment.StartTime = startLocal
                    appointment.EndTime = endLocal
                End Try
            End If

            ' The end is moved one day later so the last absent day is still shown. Example: To at
            ' midnight on day 12 is stored as midnight on day 13.
            If app.OutOfOffice Then
                ' Server Exchange Outlook startdate show correct startday and enddate for allday events stays at enddate -1 day (.addDay(1)!!
                Log.Debug("ServiceAppointmentCreate: IsAllDayEvent")
                appointment.IsAllDayEvent = True
                appointment.EndTime = appointment.EndTime.AddDays(1)    ' Server Exchange Outlook startdate show correct startday and enddate for allday events stays at enddate -1 day (.addDay(1)!!
            End If

            If recurrence IsNot Nothing Then
                If Not app.OutOfOffice Then
                    ' TFrom and TTo are expected as "HH:mm"; a missing colon or non-numeric part
                    ' throws inside the Try and restores the converted times.
                    Dim fromTs As String() = app.TFrom.Split(CType(":", Char))
                    Dim toTs As String() = app.TTo.Split(CType(":", Char))
                    Dim startConverted As DateTime = appointment.StartTime
                    Dim endConverted As DateTime = appointment.EndTime
                    Try
                        ' The date part comes from the converted start, but the hour and minute
                        ' come from TFrom as given, without timezone conversion. Example:
                        ' converted start 07:00 with TFrom "08:30" gives 08:30 on the same date.
                        appointment.StartTime = DateSerial(appointment.StartTime.Year, appointment.StartTime.Month, appointment.StartTime.Day)
                        appointment.StartTime = appointment.StartTime.AddHours(fromTs(0)).AddMinutes(fromTs(1))
                        appointment.EndTime = DateSerial(appointment.EndTime.Year, appointment.EndTime.Month, appointment.EndTime.Day)
                        ' An end time of "00:00" means the end of that day, so 23:59:59 is used
                        ' instead of midnight.
                        If toTs(0) = "00" AndAlso toTs(1) = "00" Then
                            appointment.EndTime = appointment.EndTime.AddHours(23).AddMinutes(59).AddSeconds(59)
                        Else
                            appointment.EndTime = appointment.EndTime.AddHours(toTs(0)).AddMinutes(toTs(1))
                        End If
                    Catch ex As Exception
                        appointment.StartTime = startConverted
                        appointment.EndTime = endConverted
                    End Try
                End If

                appointment.Recurrence = recurrence
                ' Recurring records get category IDs below 10 raised by 10, for example 3 becomes
                ' 13; 10 and above stay unchanged. The change is made on app before serialization,
                ' so the XML carries the raised ID.
                If app.CategoryID < 10 Then app.CategoryID = app.CategoryID + 10
            End If
            Dim sUserAppXML As String = xmlService_AppointmentToXml(app)
            ' The limit matches the ten extended properties of 250 characters each (10 × 250 =
            ' 2500). Longer XML returns an empty Id instead of throwing.
            If sUserAppXML.Length > 2500 Then
                Log.Error("Appointment lenght > 2500! Notice field to long? Failed to create Appointment Exit.")
                Return String.Empty
            End If

            Dim sArray As New List(Of String)
            ' Splits the XML into 250-character chunks. Example: 2013 characters give eight full
            ' chunks and a ninth of 13.
            For i As Integer = 0 To sUserAppXML.Length - 1 Step 250
                sArray.Add(sUserAppXML.Substring(i, CInt(IIf(i + 250 < sUserAppXML.Length, 250, sUserAppXML.Length - i))))
            Next

            ' Built by hand as dd.MM.yyyy HH:mm so the text does not depend on the current
            ' culture. Example: day 5, month 3, hour 9, minute 7 give "05.03.<year> 09:07".
            Dim switchFrom As String = Format(app.Switchfrom.Day, "00") & "." & Format(app.Switchfrom.Month, "00") & "." & Format(app.Switchfrom.Year, "0000") & " " & Format(app.Switchfrom.Hour, "00") & ":" & Format(app.Switchfrom.Minute, "00")
            Dim wlbStart As String = Format(app.WLBStart.Day, "00") & "." & Format(app.WLBStart.Month, "00") & "." & Format(app.WLBStart.Year, "0000") & " " & Format(app.WLBStart.Hour, "00") & ":" & Format(app.WLBStart.Minute, "00")
            Dim wlbDeliver As String = Format(app.WLBDeliver.Day, "00") & "." & Format(app.WLBDeliver.Month, "00") & "." & Format(app.WLBDeliver.Year, "0000") & " " & Format(app.WLBDeliver.Hour, "00") & ":" & Format(app.WLBDeliver.Minute, "00")
            Dim strDel As String = app.TFrom & "|" & app.TTo & "|" & switchFrom & "|" & app.WLBActive & "|" & wlbStart & "|" & wlbDeliver & "|" & app.Template & "|" & app.NoteXtnd
            ' Wraps the pipe-joined block with its own length, for example a 120-character block
            ' becomes "{oofX:120}…{oofXEnd}". The length covers only this block, not the comment
            ' and location sections added after it.
            strDel = String.Format("{{oofX:{0}}}{1}{{oofXEnd}}", strDel.Length.ToString, strDel)
            appointment.Location = CreateLocationLine(app)

            ' Holds the marker "V6" and the flags as Boolean text ("True"/"False"), joined by
            ' pipes, followed by the forward value.
            appointment.Comment = "V6" & "|" & app.OutOfOffice.ToString & "|" & app.ForwardInfoOnly.ToString & "|" &
                app.ToMeToo.ToString & "|" & app.Forward
            strDel &= String.Format("{{oofComment:}}{0}{{oofCommentEnd}}", appointment.Comment)
            strDel &= String.Format("{{oofLocation:}}{0}{{oofLocationEnd}}", appointment.Location)

            ' The body is plain text: the header sections, a line break, then the full XML, which
            ' is also stored in the chunks.
            appointment.Body = New Body(strDel & Environment.NewLine & sUserAppXML, BodyType.Text)

            'Extended properties
            Dim myPropertyNames As List(Of PropertyName) = New List(Of PropertyName)()
            Dim myExtendedProperties As List(Of ExtendedProperty) = New List(Of ExtendedProperty)()
            ' Exactly ten string properties, ci-oof-0 to ci-oof-9, are written in PublicStrings;
            ' slots beyond the chunk count get an empty string, so every record carries the same
            ' ten properties.
            For i As Integer = 0 To 9
                myPropertyNames.Add(New PropertyName("ci-oof-" & i.ToString, StandardPropertySet.PublicStrings, MapiPropertyType.String))
                If i <= sArray.Count - 1 Then
                    myExtendedProperties.Add(New ExtendedProperty(myPropertyNames(i), sArray.Item(i)))
                Else
                    myExtendedProperties.Add(New ExtendedProperty(myPropertyNames(i), ""))
                End If
                appointment.ExtendedProperties.Add(myExtendedProperties(i))
            Next

            ' Marks the item private, without a reminder, not a meeting, and shown as out of
            ' office.
            appointment.ResponseStatus = ResponseStatus.None
            appointment.IsPrivate = True
            appointment.ReminderIsSet = False
            appointment.MeetingStatus = MeetingStatus.NotAMeeting
            appointment.BusyStatus = BusyStatus.OutOfOffice

            Try
                ' Takes the first language entry whose Recognition equals the startup language
                ' ignoring case, whose Subject equals app.Notes exactly, and whose Category is
                ' non-empty. Any error only skips the category.
                For i As Integer = 0 To gSettings.hk.DEFSubject_All_Languages.Count - 1
                    If gSettings.hk.DEFSubject_All_Languages(i).Recognition.ToLower = mySettingsOof.INI_StartUpLanguage.ToLower AndAlso _
                       gSettings.hk.DEFSubject_All_Languages(i).Subject = app.Notes AndAlso Not String.IsNullOrEmpty(gSettings.hk.DEFSubject_All_Languages(i).Category) Then
                        appointment.Categories.Add(gSettings.hk.DEFSubject_All_Languages(i).Category)
                        Log.Debug("ServiceAppointmentCreate: Category added: " & gSettings.hk.DEFSubject_All_Languages(i).Category)
                        Exit For
                    End If
                Next
            Catch ex As Exception
                Log.Debug("ServiceAppointmentCreate: Category EX: " & ex.Message)
            End Try

            ' Returns the new item's Id, which Service_Appointment_Delete later accepts.
            Return myServiceService.CreateItem(appointment, myTargetFolderId).Id
        Catch ex As ServiceRequestException
            Log.Error("SRE ServiceAppointmentCreate: " & ex.Message.ToString)
            Throw New Exception(ex.Message.ToString)
        Catch ex As WebException
            Log.Error("WE ServiceAppointmentCreate: " & ex.Message.ToString)
            Throw New Exception(ex.Message.ToString)
        End Try
    End Function

    ''' <summary>
    ''' Linear search for an exact, case-sensitive Id match in the server timezone list, returning
    ''' the first match. Returns Nothing when no zone matches or when enumerating the list throws.
    ''' </summary>
    Public Function GetTimeZoneDefinitionFromId(timeZoneDefinitionId As String) As TimeZoneDefinition
        Dim userTimzone As TimeZoneDefinition = Nothing
        Try
            For Each zone As TimeZoneDefinition In gSettings.myServiceServerTimezones
                If zone.Id = timeZoneDefinitionId Then
                    Log.Debug("clsWebService->GetTimeZoneDefinitionFromId Timezone: " & zone.Id)
                    userTimzone = zone
                    Exit For
                End If
            Next
        Catch ex As Exception
            Log.Error("in clsWebService->GetTimeZoneDefinitionFromId: " & ex.Message)
        End Try
        Return userTimzone
    End Function


    ''' <summary>
    ''' Removes every span from "&lt;" to the next "&gt;", for example "a&lt;b&gt;c&lt;/b&gt;"
    ''' becomes "ac"; a "&lt;" with no closing "&gt;" stays. Errors are rethrown with only their
    ''' message.
    ''' </summary>
    Public Function RemoveHTMLTags(HTMLCode As String) As String
        Try
            Dim pattern As String = "<[^>]*>"
            Dim replacement As String = ""
            Return System.Text.RegularExpressions.Regex.Replace(HTMLCode, pattern, replacement)
        Catch ex As Exception
            Throw New Exception(ex.Message.ToString)
        End Try
    End Function

    ''' <summary>
    ''' Delete User Mailbox Appiontment or Contact
    ''' </summary>
    ''' <param name="ItemId">User mailbox Itme (Calendar) ID</param>
    ''' <remarks></remarks>
    Public Sub Service_Appointment_Delete(ItemId As String)
        Try
            Log.Debug("Service_Appointment_Delete: " & ItemId)
            InitServiceMailbox()

            Dim ItemId2Delete As New ItemId With {.Id = ItemId}
            ' The item is fetched first so its InstanceType can decide what is deleted.
            Dim app As Appointment = Service_Get_Item_Appointment(ItemId2Delete)
            ' For a single occurrence, the recurring master is looked up from the occurrence's Id
            ' and ChangeKey and deleted, which removes the whole series.
            If app.InstanceType = InstanceType.Occurrence Then
                Dim recurMasterId As New RecurringMasterItemId(app.ItemId.Id, app.ItemId.ChangeKey)
                Dim appM As Appointment = Service_Get_Item_Appointment(recurMasterId)
                myServiceService.DeleteItem(appM.ItemId)
            Else
                ' Items that are not occurrences are deleted directly by the given Id with the
                ' default delete type.
                myServiceService.DeleteItem(ItemId2Delete)
            End If
        Catch ex As ServiceRequestException
            Log.Error("SRE: " & ex.Message)
            Throw New Exception(ex.Message.ToString)
        Catch ex As Exception
            Throw New Exception(ex.Message.ToString)
        End Try
    End Sub

    '#################################################################################################################################################################

    Private Sub Service_Settings_Delete(userMail As String)
        Try
            InitServiceMailbox()
            Dim myMailbox As New Mailbox(gSettings.hk.EWSMail)
            Dim folder As New StandardFolderId(StandardFolder.Contacts, myMailbox)
            ' Matches contacts in the service mailbox whose first e-mail address equals userMail.
            Dim filter2 As New IsEqualTo(ContactPropertyPath.Email1Address, userMail)
            Dim offset As Integer = 0

            Do
                ' Reads results in pages of 100 starting at offset.
                Dim myPageView As New IndexedPageView(offset, IndexBasePoint.Beginning, 100)
                Dim findFolderResponse As FindItemResponse = myServiceService.FindItem(folder, _
                                                                     AppointmentPropertyPath.AllPropertyPaths, _
                                                                     filter2, _
                                                                     myPageView)
                Dim deleted As Integer = 0
                For i As Integer = 0 To findFolderResponse.Items.Count - 1
                    If TypeOf findFolderResponse.Items(i) Is Contact Then
                        ' Contacts are hard-deleted; other item types in the result are skipped.
                        myServiceService.DeleteItem(findFolderResponse.Items(i).ItemId, DeleteType.HardDelete)
                        deleted += 1
                    End If
                Next
                ' Deleted items no longer occupy positions in the view, so the next offset is
                ' reduced by the number deleted. Example: a page of 100 all deleted with 250 in
                ' view gives a next offset of 0. BgwInfo reports progress, and the loop ends once
                ' the returned offset reaches the total.
                If findFolderResponse.IndexedPagingOffset < findFolderResponse.TotalItemsInView Then
                    offset = findFolderResponse.IndexedPagingOffset - deleted
                    RaiseEvent BgwInfo(findFolderResponse.IndexedPagingOffset, findFolderResponse.TotalItemsInView)
                Else
                    Exit Do
                End If
            Loop
        Catch ex As ServiceRequestException
            Log.Error("SRE: " & ex.Message)
            Throw New Exception(ex.Message.ToString)
        Catch ex As Exception
            Throw New Exception(ex.Message.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Returns the first matching contact's last-modified time as text, or the current time when
    ''' nothing matches or the request fails.
    ''' </summary>
    Public Function Service_Settings_Get_DateLastmodified() As String

        InitServiceMailbox()
        Dim myMailbox As New Mailbox(gSettings.hk.EWSMail)
        Dim folder As New StandardFolderId(StandardFolder.Contacts, myMailbox)
        Dim sUser As String = "_ci-oof-service@defaultdomain.com"


        Try
            Dim filter2 As New IsEqualTo(ContactPropertyPath.Email1Address, sUser)
            Dim findFolderResponse As FindItemResponse = myServiceService.FindItem(StandardFolder.Contacts,
                                                                                   ContactPropertyPath.AllPropertyPaths,
                                                                                   filter2)
            For i As Integer = 0 To findFolderResponse.Items.Count - 1
                If TypeOf findFolderResponse.Items(i) Is Contact Then
                    Dim dat As DateTime = (CType(findFolderResponse.Items(i), Contact).LastModifiedTime)
                    ' DateSerial gives the date at midnight and TimeSerial gives the time alone;
                    ' each is converted with VB's date-to-string rules under the current culture
                    ' and joined with a space.
                    Return DateSerial(dat.Year, dat.Month, dat.Day) & " " & TimeSerial(dat.Hour, dat.Minute, dat.Second)
                End If
            Next
            ' If items are found but none is a Contact, the function reaches its end without a
            ' Return and yields Nothing. Exceptions other than the two caught ones pass to the
            ' caller.
            If findFolderResponse.Items.Count = 0 Then
                Return DateSerial(Now.Year, Now.Month, Now.Day) & " " & TimeSerial(Now.Hour, Now.Minute, Now.Second)
            End If
        Catch ex As ServiceRequestException
            Log.Error("SRE: " & ex.Message)
            Return DateSerial(Now.Year, Now.Month, Now.Day) & " " & TimeSerial(Now.Hour, Now.Minute, Now.Second)
        Catch ex As WebException
            Log.Error(ex.Message & "")
            Return DateSerial(Now.Year, Now.Month, Now.Day) & " " & TimeSerial(Now.Hour, Now.Minute, Now.Second)
        End Try
    End Function

    ''' <summary>
    ''' Reading main Settings from EWS Store
    ''' DEFSubject_All_Languages is filled by first run UpdateOOFInboxrules
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function Service_Settings_Read() As Boolean
        InitServiceMailbox()
        ' The customer ID is saved before parsing so it can be put back if the stored settings
        ' leave it empty.
        Dim customerIDServer As String = gSettings.hk.CustomerID
        Dim myMailbox As New Mailbox(gSettings.hk.EWSMail)
        Dim folder As New StandardFolderId(StandardFolder.Contacts, myMailbox)
        Dim sUser As String = "_ci-oof-service@defaultdomain.com"

        Try
            Dim filterUser As New IsEqualTo(ContactPropertyPath.Email1Address, sUser)
            Dim fileResponse As FindItemResponse = myServiceService.FindItem(StandardFolder.Contacts,
                                                                             ContactPropertyPath.AllPropertyPaths,
                                                                             filterUser)
            For i As Integer = 0 To fileResponse.Items.Count - 1
                If TypeOf fileResponse.Items(i) Is Contact Then
                    ' The contact is fetched again by Id so its body text is available for
                    ' parsing.
                    Dim contact As Contact = myServiceService.GetContact(fileResponse.Items(i).ItemId)
                    Log.Debug("Email1Address = " & contact.Email1Address)
                    Log.Debug("----------------------------------------------------------------")
                    ' Fills gSettings.hk from the stored XML; only the first contact found is
                    ' used.
                    xmlService_XmlToMainSettings(contact.BodyPlainText, gSettings.hk)
                    Exit For
                End If
            Next
            ' With no results the function returns False; if results exist but none is a Contact,
            ' it still returns True without parsing anything.
            If fileResponse.Items.Count = 0 Then
                Log.Debug($"Service_Settings_Read: Response.Items.Count = 0 -> Service contact not found.")
                Return False
            End If
            'Update customerID from webservice extraHH to settings from server
            If String.IsNullOrEmpty(gSettings.hk.CustomerID) Then gSettings.hk.CustomerID = customerIDServer
            Return True
        Catch ex As ServiceRequestException
            Log.Error("SRE: " & ex.Message)
            Return False
        Catch ex As WebException
            Log.Error(ex.Message & "")
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Saving main Settings to EWS Store
    ''' </summary>
    ''' <param name="sServicemail"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function Service_Settings_Create(sServicemail As String) As Boolean
        Try
            InitServiceMailbox()
            Dim myMailbox As New Mailbox(gSettings.hk.EWSMail)
            Dim myTargetFolderId As New StandardFolderId(StandardFolder.Contacts, myMailbox)
            ' Removes every existing contact with this address first, so after creation only the
            ' new settings contact remains.
            Service_Settings_Delete(sServicemail)
            Dim sEWS As String = xmlService_MainSettingsToXml(gSettings.hk)
            Dim contact As New Contact With {.Email1Address = sServicemail}
            contact.Subject = sServicemail
            contact.Surname = sServicemail
            contact.FileAsMapping = FileAsMapping.CompanyLastSpaceFirst
            contact.Email1Type = "SMTP"
            ' The settings XML is stored as the plain-text body, which Service_Settings_Read
            ' passes to xmlService_XmlToMainSettings.
            contact.Body = New Body(sEWS) With {.Type = BodyType.Text}

            myServiceService.CreateItem(contact, myTargetFolderId)
            Return True
        Catch ex As ServiceRequestException
            Log.Error("SRE: " & ex.Message)
            Throw New Exception(ex.Message.ToString)
        Catch ex As WebException
            Log.Error(ex.Message & "")
            Throw New Exception(ex.Message.ToString)
        End Try
    End Function

End Class
