' Reads calendar absences and keeps a temporary out-of-office user list in Exchange through the
' EWS client held by the class (myServiceService), which InitServiceMailbox prepares before each
' call. The day view turns each calendar appointment into a UserPropertiesInfo. For a recurring
' master it reads the extended-property XML and then expands the occurrences. If the day view
' fails for any reason, it hands the untouched original dates to a slower fallback. The temp-user
' list lives in the body of one marker contact: Create deletes any existing marker contacts before
' writing a new one, and Read_All and Delete find them by the marker email address.
Option Explicit On
Imports System.Collections.Generic
Imports Independentsoft.Exchange
Imports System.Linq

Partial Public Class clsWebService


#Region "Appointments"
    ''' <summary>
    ''' Returns one entry per plain appointment, or one per expanded occurrence for a recurring
    ''' master, across the widened window. It raises ReadDone only when it succeeds. On any
    ''' exception it returns the fallback's result instead.
    ''' </summary>
    Public Function Service_Appointments_Get_DayView(ByVal fromDate As Date, ByVal toDate As Date) As List(Of UserPropertiesInfo)

        InitServiceMailbox()
        Dim myReturn As New List(Of UserPropertiesInfo)
        Dim mySourceFolder As New Independentsoft.Exchange.StandardFolderId(Independentsoft.Exchange.StandardFolder.Calendar, myServiceMailbox)


        'code: https://help.independentsoft.de/exchange-web-services/9.0/entities/calendarview.html


        Dim orgFromDate As Date = fromDate
        ' The original arguments are kept because fromDate and toDate are overwritten below, and
        ' the fallback must get the caller's values.
        Dim orgtoDate As Date = toDate

        Try

            ' The window is widened: the start is cut to midnight and the end is pushed to
            ' 23:59:59 plus four days. For example, toDate 2018-07-31 14:00 becomes 2018-08-04
            ' 23:59:59.
            fromDate = DateSerial(fromDate.Year, fromDate.Month, fromDate.Day) 'clear Time = 00:00:00)
            toDate = DateSerial(toDate.Year, toDate.Month, toDate.Day)
            Dim dtxEnd As Date = toDate.AddHours(23)
            dtxEnd = dtxEnd.AddMinutes(59)
            dtxEnd = dtxEnd.AddSeconds(59)  'end: 2018-07-31 23:59:59
            toDate = dtxEnd.AddDays(4)  'buffer

            Dim calView As New Independentsoft.Exchange.CalendarView(fromDate, toDate)

            ' The calendar view makes the server return single occurrences of recurring series
            ' that fall within the window, not only their masters.
            Dim myResponse As Independentsoft.Exchange.FindItemResponse = myServiceService.FindItem(Independentsoft.Exchange.StandardFolder.Calendar, Independentsoft.Exchange.AppointmentPropertyPath.AllPropertyPaths, calView)


            For i As Integer = 0 To myResponse.Items.Count - 1

                If TypeOf (myResponse.Items(i)) Is Independentsoft.Exchange.Appointment Then

                    Dim UserPropertiesInfoX As New UserPropertiesInfo

                    Dim theAppointment As Independentsoft.Exchange.Appointment = myResponse.Items(i)


                    ' Location is read as pipe-separated fields: index 1 is CategoryID, 2 is Notes
                    ' and 3 is a time zone name. Each field is read in its own Try, so a short
                    ' Location leaves the later properties at their defaults.
                    Dim sLocationSplitted() As String
                    If theAppointment.Location IsNot Nothing Then
                        Try
                            sLocationSplitted = theAppointment.Location.Split("|"c)
                        Catch ex As Exception
                            Log.Debug("Error: Service_Appointments_Get_ForNow LOCATION is Nothing:" & theAppointment.Subject)
                        End Try

                        Try
                            UserPropertiesInfoX.CategoryID = CInt(sLocationSplitted(1))
                        Catch ex As Exception

                        End Try
                        Try
                            UserPropertiesInfoX.Notes = sLocationSplitted(2)
                        Catch ex As Exception

                        End Try


                        Dim sUserTimeZoneFromSubject As String = String.Empty
                        Try
                            ' Despite the variable's name, this value comes from the fourth
                            ' Location field, not from the subject.
                            sUserTimeZoneFromSubject = sLocationSplitted(3)
                        Catch ex As Exception

                        End Try

                        'IF REMARK Exists, sets Userproperties to Remark List
                        UserPropertiesInfoX = HandleComment(theAppointment, UserPropertiesInfoX)

                        ' The appointment subject holds the user's account name.
                        UserPropertiesInfoX.SAMAccountName = theAppointment.Subject
                        UserPropertiesInfoX.From = theAppointment.StartTime
                        UserPropertiesInfoX.To = theAppointment.EndTime

                        If theAppointment.IsAllDayEvent = True Then
                            ' The all-day end is moved back one day so To names the last day
                            ' rather than the following midnight. For example, end 2018-07-31
                            ' 00:00 becomes 2018-07-30 00:00.
                            UserPropertiesInfoX.To = theAppointment.EndTime.AddDays(-1) 'correct EWS: ALLDayEvent Error
                        End If

                        UserPropertiesInfoX.ExchangeID = theAppointment.ItemId.Id


                        'SET TimeZone
                        If Not theAppointment.StartTimeZone Is Nothing AndAlso theAppointment.StartTimeZone.Id.ToLower <> "tzone://microsoft/utc" Then
                            ' The server time zone is used unless it is missing or the UTC id. In
                            ' that case the Location field is used if it is not empty, and W.
                            ' Europe Standard Time is the last fallback.
                            UserPropertiesInfoX.UserTimezone = theAppointment.StartTimeZone.Id
                        Else
                            If Not theAppointment.StartTimeZone Is Nothing AndAlso theAppointment.StartTimeZone.Id.ToLower = "tzone://microsoft/utc" Then
                                Log.Debug("Error: Service_Appointments_Get_For_Now - Timezone is tzone://Microsoft/Utc, now set manually")
                            End If

                            If Not String.IsNullOrEmpty(sUserTimeZoneFromSubject) Then
                                Log.Debug("Service_Appointments_Get_For_Now - Timezone set manually from sUserTimeZoneFromSubject: " & sUserTimeZoneFromSubject)
                                UserPropertiesInfoX.UserTimezone = sUserTimeZoneFromSubject
                            Else
                                Log.Debug("Service_Appointments_Get_For_Now - Timezone set manually to W. Europe Standard Time")
                                UserPropertiesInfoX.UserTimezone = "W. Europe Standard Time"
                            End If
                        End If

                        UserPropertiesInfoX.IsReadComplete = False
                        If theAppointment.InstanceType = InstanceType.OccurrenceMaster Then
                            ' The full item is fetched so its extended properties are available.
                            ' The occurrence id reuses the master's Id and ChangeKey, and its
                            ' Index is set in the loop below.
                            Dim theAppointment_WithProperties As Independentsoft.Exchange.Appointment = Service_Get_Item_Appointment(myResponse.Items.Item(i).ItemId)
                            Dim AppointmentID As New Independentsoft.Exchange.OccurrenceItemId(theAppointment_WithProperties.ItemId.Id, theAppointment_WithProperties.ItemId.ChangeKey)


                            'GET MASTER_XML INFO
                            Dim strXmlMaster As String = String.Empty

                            ' The master XML is stored in up to ten extended properties, named by
                            ' the first ten entries of myPropertyNames, and joined in order.
                            ' Missing properties throw and are skipped.
                            For iPro As Integer = 0 To 9
                                Try
                                    strXmlMaster = strXmlMaster & theAppointment_WithProperties.ExtendedProperties(myPropertyNames.Item(iPro)).Value
                                Catch ex As Exception

                                End Try
                            Next

                            ' Without stored XML, the master's own entry is used, so From is the
                            ' master's StartTime.
                            Dim uMaster As UserPropertiesInfo = UserPropertiesInfoX

                            If Not String.IsNullOrEmpty(strXmlMaster) Then
                                uMaster = modXMLHelperOoF.xmlService_XmlToAppointment(strXmlMaster)
                            End If

                            Dim MasterSwitchFrom As Date
                            Dim MasterFromFrom As Date
                            MasterSwitchFrom = DateSerial(uMaster.Switchfrom.Year, uMaster.Switchfrom.Month, uMaster.Switchfrom.Day)
                            MasterSwitchFrom = MasterSwitchFrom.AddHours(uMaster.Switchfrom.Hour)
                            MasterSwitchFrom = MasterSwitchFrom.AddMinutes(uMaster.Switchfrom.Minute)

                            MasterFromFrom = uMaster.From

                            ' TFrom is expected as "hours:minutes". For example, "08:30" gives 8
                            ' and 30, which are added to the midnight of uMaster.From.
                            If Not String.IsNullOrEmpty(uMaster.TFrom) Then
                                Dim FromSplitted() As String = Split(uMaster.TFrom, ":")
                                Dim SwitchFromHour As Integer = FromSplitted(0)
                                Dim SwitchFromMinute As Integer = FromSplitted(1)
                                MasterFromFrom = New Date(uMaster.From.Ticks).Date
                                MasterFromFrom = MasterFromFrom.AddHours(SwitchFromHour)
                                MasterFromFrom = MasterFromFrom.AddMinutes(SwitchFromMinute)
                            Else
                                MasterFromFrom = New Date(uMaster.From.Ticks).Date
                                MasterFromFrom = MasterFromFrom.AddHours(0)
                                MasterFromFrom = MasterFromFrom.AddMinutes(0)
                            End If
                            ' This is the signed offset in minutes from the master's start (date
                            ' plus TFrom) to its Switchfrom, with seconds dropped. For example,
                            ' From 2018-07-02 with TFrom 08:30 and Switchfrom 2018-07-01 17:00
                            ' gives -930.
                            Dim MasterTimeDiff As Long = DateDiff(DateInterval.Minute, MasterFromFrom, MasterSwitchFrom)
                            Log.Debug("Service_Appointment_GetForNow: MasterTimeDiff: " & MasterTimeDiff)

                            Dim bMorethanFirst As Boolean = False
                            ' Occurrences are requested by index from 1 up to 50. The first index
                            ' that throws, for example one past the last occurrence, ends the
                            ' expansion.
                            For iappo As Integer = 1 To 50
                                Try
                                    AppointmentID.Index = iappo

                                    Dim UserPropertiesInfoAppo As New UserPropertiesInfo
                                    ' Each occurrence starts from a clone of the master's entry,
                                    ' so category, notes and time zone carry over while times and
                                    ' ids are replaced.
                                    UserPropertiesInfoAppo = UserPropertiesInfoX.Clone

                                    Dim theAppointment_Occurance As Independentsoft.Exchange.Appointment = Service_Get_Item_Appointment(AppointmentID)
                                    UserPropertiesInfoAppo.From = theAppointment_Occurance.StartTime
                                    UserPropertiesInfoAppo.To = theAppointment_Occurance.EndTime

                                    If theAppointment_Occurance.IsAllDayEvent = True Then
                                        UserPropertiesInfoAppo.To = theAppointment_Occurance.EndTime.AddDays(-1) 'correct EWS: ALLDayEvent Error
                                    End If
                                    UserPropertiesInfoAppo.ExchangeID = theAppointment_Occurance.ItemId.Id
                                    ' The ChangeKey comes from the occurrence id, which holds the
                                    ' master's ChangeKey.
                                    UserPropertiesInfoAppo.ChangeKey = AppointmentID.ChangeKey

                                    If Not String.IsNullOrEmpty(uMaster.TFrom) Then
                                        Dim FromSplitted() As String = Split(uMaster.TFrom, ":")
                                        Dim SwitchFromHour As Integer = FromSplitted(0)
                                        Dim SwitchFromMinute As Integer = FromSplitted(1)
                                        ' Adding MasterTimeDiff and then TFrom again places
                                        ' Switchfrom at the same offset from the occurrence's
                                        ' midnight as the master's Switchfrom has from the
                                        ' master's start date. Using the example above, an
                                        ' occurrence on 2018-07-09 gets 2018-07-08 17:00.
                                        UserPropertiesInfoAppo.Switchfrom = New Date(UserPropertiesInfoAppo.From.Ticks).Date.AddMinutes(MasterTimeDiff).AddHours(SwitchFromHour).AddMinutes(SwitchFromMinute)
                                    Else
                                        UserPropertiesInfoAppo.Switchfrom = New Date(UserPropertiesInfoAppo.From.Ticks).Date.AddMinutes(MasterTimeDiff).AddHours(0).AddMinutes(0)
                                    End If

                                    If Not UserPropertiesInfoAppo Is Nothing Then
                                        bMorethanFirst = True
                                        myReturn.Add(UserPropertiesInfoAppo)
                                    End If
                                Catch ex As Exception
                                    Exit For
                                End Try
                            Next


                            ' If not even the first occurrence could be read, the master's own
                            ' entry is returned in its place.
                            If bMorethanFirst = False Then
                                myReturn.Add(UserPropertiesInfoX)
                            End If

                        Else
                            If Not UserPropertiesInfoX Is Nothing Then
                                myReturn.Add(UserPropertiesInfoX)
                            End If

                        End If
                    End If

                End If
            Next

            RaiseEvent ReadDone()
            Return myReturn

        Catch ex As Independentsoft.Exchange.ServiceRequestException
            ' Every catch records the message in the shared error list before falling back. This
            ' includes errors in the window arithmetic or in the XML parsing.
            modSome.gSettings.ErrorMessages.Add(ex.Message)
            Log.Error("Error SRE - Try it slow...: " & ex.Message)
            Return Service_Appointments_Get_DayView_SaveButSlow(orgFromDate, orgtoDate)
        Catch ex As System.Net.WebException
            modSome.gSettings.ErrorMessages.Add(ex.Message)
            Log.Error("Error WE - Try it slow..." & ex.Message)
            Return Service_Appointments_Get_DayView_SaveButSlow(orgFromDate, orgtoDate)
        Catch ex As Exception
            modSome.gSettings.ErrorMessages.Add(ex.Message)
            Log.Error("Error EX - Try it slow..." & ex.Message)
            Return Service_Appointments_Get_DayView_SaveButSlow(orgFromDate, orgtoDate)
        End Try

    End Function

    ''' <summary>
    ''' Fallback of Service_Appointments_Get_DayView: reads all stored absences page by page and keeps
    ''' those that overlap fromDate's day to toDate's day.
    ''' </summary>
    Public Function Service_Appointments_Get_DayView_SaveButSlow(ByVal fromDate As Date, ByVal toDate As Date) As List(Of UserPropertiesInfo)
        ' The window runs from midnight of fromDate up to, but not including, midnight after
        ' toDate. For example, 2018-07-30 15:00 to 2018-07-31 gives [07-30 00:00, 08-01 00:00). An
        ' entry is kept when From is before that end and ScheduleControlTo is after that start.
        Dim dayStart As Date = fromDate.Date
        Dim dayEnd As Date = toDate.Date.AddDays(1)
        Return Service_Appointments_Get(String.Empty).FindAll(Function(a) a.From < dayEnd AndAlso a.ScheduleControlTo > dayStart)
    End Function


#End Region
#Region "Users"
    ''' <summary>
    ''' Variant to safe cache for Temp-oof Users
    ''' </summary>
    ''' <param name="users"></param>
    ''' <returns></returns>
    Public Function Service_TempOofUsers_Create(ByVal users As SynchronizedCollection(Of String)) As Boolean
        ' Any marker contacts already stored are removed first. If that removal throws, the
        ' function exits with False and creates nothing.
        Try
            Service_TempOofUsers_Delete()
        Catch ex As Exception
            Exit Function
        End Try

        Try
            InitServiceMailbox()
            Dim sourceMailbox As New Independentsoft.Exchange.Mailbox(gSettings.hk.EWSMail)
            Dim sourceFolderT As New Independentsoft.Exchange.StandardFolderId(Independentsoft.Exchange.StandardFolder.Contacts, sourceMailbox)


            ' The marker address is written to Email1Address, Subject and Surname. Read_All and
            ' Delete find the contact by Email1Address only.
            Dim sItemLocation As String = "_ci-oof-temp-users@defaultdomain.com"

            Dim oContactT1 As New Independentsoft.Exchange.Contact
            With oContactT1
                .Email1Address = sItemLocation
                .Subject = sItemLocation
                .Surname = sItemLocation
                .FileAsMapping = FileAsMapping.EmailAddress
                .Email1Type = "SMTP"
            End With

            ' The user list is stored as text-only XML in the body, which Read_All parses back
            ' from BodyPlainText.
            Dim sxml As String = modXMLHelper.xmlService_TempOofUsersToXml(users)
            oContactT1.Body = New Independentsoft.Exchange.Body(sxml) With {.Type = BodyType.TextOnly}

            myServiceService.CreateItem(oContactT1, sourceFolderT)
            Return True

        Catch ex As Independentsoft.Exchange.ServiceRequestException
            Log.Error("SRE: " & ex.Message)
            ' Service and web errors are logged and rethrown as plain exceptions carrying only the
            ' message. Other exception types pass through unchanged.
            Throw New Exception(ex.Message.ToString)
        Catch ex As System.Net.WebException
            Log.Error(ex.Message & "")
            Throw New Exception(ex.Message.ToString)
        End Try

    End Function

    ''' <summary>
    ''' Variant to safe cache for Temp-oof Users
    ''' </summary>
    ''' <returns></returns>
    Public Function Service_TempOofUsers_Read_All() As SynchronizedCollection(Of String)

        InitServiceMailbox()

        Dim sourceMailbox As New Independentsoft.Exchange.Mailbox(gSettings.hk.EWSMail)
        Dim sourceFolderT As New Independentsoft.Exchange.StandardFolderId(Independentsoft.Exchange.StandardFolder.Contacts, sourceMailbox)

        Dim sSearchContactTempString As String = "_ci-oof-temp-users@defaultdomain.com"
        Dim myRestrictionT As New IsEqualTo(Independentsoft.Exchange.ContactPropertyPath.Email1Address, sSearchContactTempString)
        Dim myReturn As New SynchronizedCollection(Of String)
        Try

            ' This search uses the Contacts folder without the mailbox-specific folder id that
            ' Create and Delete use.
            Dim myResponseT As Independentsoft.Exchange.FindItemResponse = myServiceService.FindItem(Independentsoft.Exchange.StandardFolder.Contacts, Independentsoft.Exchange.ContactPropertyPath.AllPropertyPaths, myRestrictionT)


            For i As Integer = 0 To myResponseT.Items.Count - 1
                If TypeOf ((myResponseT.Items.Item(i))) Is Independentsoft.Exchange.Contact Then
                    ' The full contact is fetched by id so its plain-text body can be parsed.
                    Dim myContact As Independentsoft.Exchange.Contact = myServiceService.GetContact(myResponseT.Items.Item(i).ItemId)
                    ' Each match replaces the previous result, so with several marker contacts the
                    ' last one found wins. With no match, an empty collection is returned.
                    myReturn = xmlService_XmlToTempOofUsers(myContact.BodyPlainText)
                End If

            Next


            Return myReturn

        Catch ex As Independentsoft.Exchange.ServiceRequestException
            Log.Error("SRE: " & ex.Message)
        Catch ex As System.Net.WebException
            Log.Error(ex.Message & "")
        End Try

    End Function

    ''' <summary>
    ''' Variant to safe cache for Temp-oof Users
    ''' </summary>
    Public Sub Service_TempOofUsers_Delete()
        Try
            InitServiceMailbox()
            Dim sourceMailbox As New Independentsoft.Exchange.Mailbox(gSettings.hk.EWSMail)
            Dim sourceFolderT As New Independentsoft.Exchange.StandardFolderId(Independentsoft.Exchange.StandardFolder.Contacts, sourceMailbox)

            Dim sSearchContactTempString As String = "_ci-oof-temp-users@defaultdomain.com"
            Dim myRestrictionT As New IsEqualTo(Independentsoft.Exchange.ContactPropertyPath.Email1Address, sSearchContactTempString)
            Log.Debug("Service_TempOofUsers_Delete")

            ' Matching contacts are deleted in pages of 100 read from offset iStart.
            Dim iStart As Integer = 0
            Do
                Dim firstAppID As New Independentsoft.Exchange.IndexedPageView(iStart, Independentsoft.Exchange.IndexBasePoint.Beginning, 100)
                Dim myResponseppp As Independentsoft.Exchange.FindItemResponse = myServiceService.FindItem(sourceFolderT, Independentsoft.Exchange.AppointmentPropertyPath.AllPropertyPaths, myRestrictionT, firstAppID)


                Dim iDeleted As Integer = 0
                For i As Integer = 0 To myResponseppp.Items.Count - 1
                    If TypeOf ((myResponseppp.Items.Item(i))) Is Independentsoft.Exchange.Contact Then
                        ' Items are moved to Deleted Items rather than removed permanently.
                        myServiceService.DeleteItem(myResponseppp.Items(i).ItemId, Independentsoft.Exchange.DeleteType.MoveToDeletedItems)
                        iDeleted += 1
                    End If
                Next
                ' The loop stops once the returned offset reaches the total number of items in the
                ' view.
                If myResponseppp.IndexedPagingOffset >= myResponseppp.TotalItemsInView Then Exit Do
                ' Deleted items drop out of the view and the ones behind them move forward, so the
                ' next start is pulled back by the deletion count. For example, offset 100 with
                ' 100 deleted restarts at 0.
                iStart = myResponseppp.IndexedPagingOffset - iDeleted
                ' BgwInfo reports the offset and total after each page that does not end the loop.
                RaiseEvent BgwInfo(myResponseppp.IndexedPagingOffset, myResponseppp.TotalItemsInView)
            Loop

        Catch ex As Independentsoft.Exchange.ServiceRequestException
            Log.Error("SRE: " & ex.Message)
            Throw New Exception(ex.Message.ToString)
        Catch ex As Exception
            Throw New Exception(ex.Message.ToString)
        End Try

    End Sub

    ''' <summary>
    ''' This reads an appointment stored in the older layout, where the XML sits in the body. It
    ''' tries the plain-text body first, then Body.Text, and returns an empty UserPropertiesInfo
    ''' when neither is present.
    ''' </summary>
    Private Function Handle_Appointment_Version1(ByVal ExchangeID As String) As UserPropertiesInfo
        Log.Debug("OLD Appointment...  Convert to New... Service_Appointment_GetByExchangeID: 3")
        Dim theAppointment As Independentsoft.Exchange.Appointment = myServiceService.GetAppointment(ExchangeID)
        Log.Debug("Service_Appointment_GetByExchangeID: 4")
        If TypeOf theAppointment.BodyPlainText Is String And theAppointment.BodyPlainText IsNot Nothing Then
            Return modXMLHelperOoF.xmlService_XmlToAppointment(theAppointment.BodyPlainText)
        ElseIf TypeOf theAppointment.Body.Text Is String And theAppointment.Body.Text IsNot Nothing Then
            Return modXMLHelperOoF.xmlService_XmlToAppointment(theAppointment.Body.Text)
        Else
            Return New UserPropertiesInfo
        End If
    End Function


#End Region
End Class
