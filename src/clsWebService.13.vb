' Reads calendar items from the service mailbox and turns them into UserPropertiesInfo records.
' Service_Appointment_GetByExchangeID fetches one item and rebuilds an XML payload from ten
' extended properties in myPropertyNames order. It then normalizes time zone, dates and template,
' and if anything changed writes the payload back and re-reads it. Finally it adjusts keys and
' times for recurring masters, occurrences and exceptions.
' Service_Appointments_Get_by_ItemID_With_ChangeKey starts from a record's MasterKey, builds a
' base record from the master's subject, times and pipe-separated Location, and walks occurrences
' by index. Both methods call InitServiceMailbox first and share myServiceService.
Imports Independentsoft.Exchange

Partial Public Class clsWebService

    ''' <summary>
    ''' Returns the stored properties for the item, repairing and saving them when needed, and sets
    ''' IsReadComplete to True. Any exception raised inside is rethrown as a plain Exception
    ''' carrying only the message, so the original exception type and stack trace do not reach the
    ''' caller.
    ''' </summary>
    Public Function Service_Appointment_GetByExchangeID(ExchangeID As String) As UserPropertiesInfo
        InitServiceMailbox()
        Dim UserPropInfo As UserPropertiesInfo = Nothing
        ' Set only when a payload was found but could not be parsed. It later forces the
        ' Handle_Appointment_Version1 path and a write-back.
        Dim bDeserializationError As Boolean = False
        Try
            Dim _appointment As Independentsoft.Exchange.Appointment = Nothing
            Dim mySerialized As String = String.Empty
            Log.Debug("Service_Appointment_GetByExchangeID: 1")
            ' The id carries only Id and no ChangeKey.
            Dim itemId_App As Independentsoft.Exchange.ItemId = New Independentsoft.Exchange.ItemId With {
                .Id = ExchangeID
            }
            Dim item As Item = myServiceService.GetItem(itemId_App, propertyPaths)
            ' If the item is missing or is not an appointment, _appointment stays Nothing and
            ' mySerialized stays empty, which leads to the Handle_Appointment_Version1 path below.
            If Not item Is Nothing AndAlso TypeOf item Is Independentsoft.Exchange.Appointment Then
                _appointment = item
                If Not _appointment.ExtendedProperties Is Nothing Then
                    ' The payload is spread over ten extended properties and joined in name order,
                    ' for example "abc" in slot 0 and "def" in slot 1 give "abcdef". Missing slots
                    ' are skipped and lookup errors are swallowed, so a partial payload yields a
                    ' shorter string that may then fail to parse.
                    For i As Integer = 0 To 9
                        Try
                            If Not _appointment.ExtendedProperties(myPropertyNames(i)) Is Nothing Then
                                mySerialized = mySerialized & _appointment.ExtendedProperties(myPropertyNames(i)).Value
                            End If
                        Catch ex As Exception

                        End Try
                    Next
                End If
                ' A parse failure does not stop the method. It is logged, added to
                ' gSettings.ErrorMessages and flagged so the data is rebuilt and saved.
                Try
                    If Not String.IsNullOrEmpty(mySerialized) Then
                        UserPropInfo = xmlService_XmlToAppointment(mySerialized)
                    End If
                Catch ex As Exception
                    bDeserializationError = True
                    Dim sMsg As String = "EX: " & ex.ToString & " - ID: " & ExchangeID
                    Log.Error(sMsg)
                    gSettings.ErrorMessages.Add(sMsg & " - Warum ist der Termin Version 1.0?")
                End Try
                Dim mytz As Independentsoft.Exchange.TimeZoneDefinition
                ' When the item has no start zone but the payload names one, the resolved
                ' definition is set on the in-memory appointment only, so the time zone checks
                ' below see a start zone.
                If _appointment.StartTimeZone Is Nothing AndAlso Not UserPropInfo Is Nothing AndAlso Not String.IsNullOrEmpty(UserPropInfo.UserTimezone) Then
                    mytz = Nothing

                    Log.Debug("clsWebservice->Service_Appointment_GetByExchangeID GetTimezoneDefinition for: " & UserPropInfo.UserTimezone)
                    mytz = gSettings.cWS.GetTimeZoneDefinitionFromId(UserPropInfo.UserTimezone)
                    _appointment.StartTimeZone = mytz
                End If
            End If
            ' Logging has its own Try because _appointment or item can be Nothing at this point.
            Try
                Log.Debug("Service_Appointment_GetByExchangeID: 2 " & _appointment.StartTime & " " & item.Subject)
            Catch ex As Exception
                Log.Debug("Service_Appointment_GetByExchangeID: 2")
            End Try
            ' Collects every normalization below. If any sets it, the payload is written back and
            ' re-read.
            Dim bNeedUpdate As Boolean = False
            ' An empty payload, either because no properties were set or because the item was not
            ' an appointment, means the data is rebuilt by Handle_Appointment_Version1 and marked
            ' for saving.
            If String.IsNullOrEmpty(mySerialized) Then
                UserPropInfo = Handle_Appointment_Version1(ExchangeID)
                bNeedUpdate = True
            End If
            If bDeserializationError Then
                UserPropInfo = Handle_Appointment_Version1(ExchangeID)
                bNeedUpdate = True
            End If
            ' Time zone rules. An empty value becomes W. Europe Standard Time. A value starting
            ' with "(" is treated as a display name such as "(UTC+01:00) ..." and replaced by the
            ' Id of the system zone whose DisplayName matches exactly, or by W. Europe Standard
            ' Time if none matches. Otherwise an update is needed when the item has no start zone
            ' or its Id differs.
            If String.IsNullOrEmpty(UserPropInfo.UserTimezone) Then
                UserPropInfo.UserTimezone = "W. Europe Standard Time"
                bNeedUpdate = True
            ElseIf UserPropInfo.UserTimezone.StartsWith("(") Then
                Dim bFound As Boolean = False
                For Each el As TimeZoneInfo In TimeZoneInfo.GetSystemTimeZones
                    Log.Debug(el.DisplayName)
                    If el.DisplayName = UserPropInfo.UserTimezone Then
                        UserPropInfo.UserTimezone = el.Id
                        bNeedUpdate = True
                        bFound = True
                        Exit For
                    End If
                Next
                If Not bFound Then
                    UserPropInfo.UserTimezone = "W. Europe Standard Time"
                    bNeedUpdate = True
                End If
                Log.Debug("Service_Appointment_GetByExchangeID: LOCAL Displayname..." & TimeZoneInfo.Local.DisplayName)
            ElseIf _appointment.StartTimeZone Is Nothing OrElse UserPropInfo.UserTimezone <> _appointment.StartTimeZone.Id Then
                bNeedUpdate = True
            End If
            ' Dates before 2 Jan 1980, such as an unset DateTime, count as missing and are taken
            ' from the appointment's own start and end.
            If UserPropInfo.From < DateSerial(1980, 1, 2) Then
                UserPropInfo.From = _appointment.StartTime
                bNeedUpdate = True
            End If
            If UserPropInfo.To < DateSerial(1980, 1, 2) Then
                UserPropInfo.To = _appointment.EndTime
                bNeedUpdate = True
            End If
            ' Template names ending in .txt in any case switch to .htm, so "Report.TXT" becomes
            ' "Report.htm".
            If UserPropInfo.Template.ToLower.EndsWith(".txt") Then
                UserPropInfo.Template = UserPropInfo.Template.Substring(0, UserPropInfo.Template.Length - 4) & ".htm"
                bNeedUpdate = True
            End If
            ' Any failure inside this write-back is only logged. The method then returns the
            ' values already built in memory.
            If bNeedUpdate Then
                Try
                    Dim mytz As Independentsoft.Exchange.TimeZoneDefinition = Nothing
                    Log.Debug("clsWebservice->Service_Appointment_GetByExchangeID GetTimezoneDefinition for: " & UserPropInfo.UserTimezone)
                    ' If the stored zone Id cannot be resolved, it is reset to W. Europe Standard
                    ' Time and looked up again. Without a definition, nothing is written.
                    mytz = gSettings.cWS.GetTimeZoneDefinitionFromId(UserPropInfo.UserTimezone)
                    If mytz Is Nothing Then
                        UserPropInfo.UserTimezone = "W. Europe Standard Time"
                        Log.Debug("Service_Appointment_GetByExchangeID Set Timezone Manually: AppointmentNeedUpdate Timezone: " & UserPropInfo.UserTimezone)
                        mytz = gSettings.cWS.GetTimeZoneDefinitionFromId(UserPropInfo.UserTimezone)
                    End If
                    If Not mytz Is Nothing Then
                        Dim updItemId As ItemId = _appointment.ItemId
                        ' The payload is stored twice: whole in the plain-text body, and in
                        ' 250-character chunks for the ten extended properties.
                        Dim storeSerial As String = xmlService_AppointmentToXml(UserPropInfo)
                        Dim fastProp As Independentsoft.Exchange.Property = New Independentsoft.Exchange.Property(ItemPropertyPath.BodyPlainText, storeSerial)
                        Dim serializedSplitted = New List(Of String)
                        Dim x As Integer
                        ' The loop slices 250-character chunks. A 600-character payload gives
                        ' chunks at 0, 250 and 500 with lengths 250, 250 and 100. Only ten slots
                        ' are written below, so characters past 2500 do not reach the extended
                        ' properties.
                        For x = 0 To storeSerial.Length - 1 Step 250
                            serializedSplitted.Add(storeSerial.Substring(x, IIf(x + 250 < storeSerial.Length, 250, storeSerial.Length - x)))
                        Next
                        ' Both branches send the same sequence of updates to the item's own id.
                        If _appointment.InstanceType = InstanceType.Occurrence Then
                            Dim itemIdMaster = New Independentsoft.Exchange.RecurringMasterItemId(_appointment.ItemId.Id, _appointment.ItemId.ChangeKey)
                            Dim _appointmentM As Independentsoft.Exchange.Appointment = Service_Get_Item_Appointment(itemIdMaster)
                            Dim propTimezoneStart = New Independentsoft.Exchange.Property(AppointmentPropertyPath.StartTimeZone, mytz)
                            ' Each UpdateItem returns the id with its new change key. The next
                            ' call uses that returned id, not the original one.
                            updItemId = myServiceService.UpdateItem(updItemId, propTimezoneStart)
                            Try
                                ' A failure setting the end zone is only logged, so the payload,
                                ' slot and Location updates still run.
                                Dim propTimezoneEnd = New Independentsoft.Exchange.Property(AppointmentPropertyPath.EndTimeZone, mytz)
                                updItemId = myServiceService.UpdateItem(updItemId, propTimezoneEnd)
                            Catch ex As Exception
                                Log.Debug("EX End-Timezone Service_Appointment_GetByExchangeID: " & ex.ToString)
                            End Try
                            updItemId = myServiceService.UpdateItem(updItemId, fastProp)
                            Dim myprop As List(Of ExtendedProperty) = New List(Of ExtendedProperty)
                            ' All ten slots are written, and slots past the last chunk get empty
                            ' strings. This keeps leftovers from a longer earlier payload from
                            ' being appended on the next read.
                            For i As Integer = 0 To 9
                                If i <= serializedSplitted.Count - 1 Then
                                    myprop.Add(New ExtendedProperty(myPropertyNames(i), serializedSplitted(i)))
                                Else
                                    myprop.Add(New ExtendedProperty(myPropertyNames(i), ""))
                                End If
                                updItemId = myServiceService.UpdateItem(updItemId, myprop(i))
                            Next
                            ' Location is set from CreateLocationLine.
                            ' Service_Appointments_Get_by_ItemID_With_ChangeKey reads Location
                            ' back by splitting on "|".
                            Dim propLocation = New Independentsoft.Exchange.Property(AppointmentPropertyPath.Location, CreateLocationLine(UserPropInfo))
                            updItemId = myServiceService.UpdateItem(updItemId, propLocation)
                            Threading.Thread.Sleep(300)
                        Else
                            Dim propTimezoneStart = New Independentsoft.Exchange.Property(AppointmentPropertyPath.StartTimeZone, mytz)
                            updItemId = myServiceService.UpdateItem(updItemId, propTimezoneStart)
                            Try
                                Dim propTimezoneEnd = New Independentsoft.Exchange.Property(AppointmentPropertyPath.EndTimeZone, mytz)
                                updItemId = myServiceService.UpdateItem(updItemId, propTimezoneEnd)
                            Catch ex As Exception
                                Log.Debug("EX End-Timezone Service_Appointment_GetByExchangeID: " & ex.ToString)
                            End Try
                            updItemId = myServiceService.UpdateItem(updItemId, fastProp)
                            Dim myprop As List(Of ExtendedProperty) = New List(Of ExtendedProperty)
                            For i As Integer = 0 To 9
                                If i <= serializedSplitted.Count - 1 Then
                                    myprop.Add(New ExtendedProperty(myPropertyNames(i), serializedSplitted(i)))
                                Else
                                    myprop.Add(New ExtendedProperty(myPropertyNames(i), ""))
                                End If
                                updItemId = myServiceService.UpdateItem(updItemId, myprop(i))
                            Next
                            Dim propLocation = New Independentsoft.Exchange.Property(AppointmentPropertyPath.Location, CreateLocationLine(UserPropInfo))
                            updItemId = myServiceService.UpdateItem(updItemId, propLocation)
                            Threading.Thread.Sleep(300)
                        End If
                        ' Re-reads the updated item and parses its slots again, so the returned
                        ' record reflects what was stored. If the re-read slots are empty, the
                        ' in-memory values are kept.
                        _appointment = Service_Get_Item_Appointment(updItemId)
                        mySerialized = String.Empty
                        For i As Integer = 0 To 9
                            Try
                                mySerialized = mySerialized & _appointment.ExtendedProperties(myPropertyNames(i)).Value
                            Catch ex As Exception

                            End Try
                        Next
                        If Not String.IsNullOrEmpty(mySerialized) Then
                            UserPropInfo = xmlService_XmlToAppointment(mySerialized)
                        End If
                    End If
                Catch ex As Exception
                    Log.Error("EX Timezone Service_Appointment_GetByExchangeID: " & ex.ToString)
                End Try
            End If
            ' For a recurring master, the loop runs once with index 1. It copies the ChangeKey of
            ' an occurrence id built from the master's own id and change key.
            If _appointment.InstanceType = InstanceType.RecurringMaster Then
                Dim iItemId As Independentsoft.Exchange.OccurrenceItemId = New Independentsoft.Exchange.OccurrenceItemId(_appointment.ItemId.Id, _appointment.ItemId.ChangeKey)
                For i As Integer = 1 To 1
                    Try
                        iItemId.Index = i
                        UserPropInfo.ChangeKey = iItemId.ChangeKey
                    Catch ex As Exception
                        Exit For
                    End Try
                Next
            ElseIf _appointment.InstanceType = InstanceType.Occurrence Then
                ' Switchfrom is truncated to the minute. MasterTimeDiff is the number of minutes
                ' from From's day plus TFrom to that value. For example, TFrom "08:30" and
                ' Switchfrom 09:15 on the same day give 45.
                Dim ChangekeyRecurrence As DateTime = DateSerial(UserPropInfo.Switchfrom.Year, UserPropInfo.Switchfrom.Month, UserPropInfo.Switchfrom.Day).AddHours(UserPropInfo.Switchfrom.Hour).AddMinutes(UserPropInfo.Switchfrom.Minute)
                Dim From As DateTime = UserPropInfo.From
                If Not String.IsNullOrEmpty(UserPropInfo.TFrom) Then
                    Dim AstartS() As String = Split(UserPropInfo.TFrom, ":")
                    ' TFrom must split on ":" into two numeric parts. Otherwise the conversion
                    ' throws and the outer Catch rethrows.
                    Dim AstartH As Integer = AstartS(0)
                    Dim AstartM As Integer = AstartS(1)
                    From = New DateTime(UserPropInfo.From.Ticks).Date.AddHours(AstartH).AddMinutes(AstartM)
                Else
                    From = New DateTime(UserPropInfo.From.Ticks).Date.AddHours(0).AddMinutes(0)

                End If
                Dim MasterTimeDiff As Long = DateDiff(DateInterval.Minute, From, ChangekeyRecurrence)
                Log.Debug("Service_Appointment_GetByExchangeID: MasterTimeDiff: " & MasterTimeDiff)
                ' ChangeKey comes from this occurrence, and MasterKey from the master fetched
                ' through its RecurringMasterItemId.
                UserPropInfo.ChangeKey = _appointment.ItemId.ChangeKey
                Dim itemIdMaster = New Independentsoft.Exchange.RecurringMasterItemId(_appointment.ItemId.Id, _appointment.ItemId.ChangeKey)
                Dim _appointmentM As Independentsoft.Exchange.Appointment = Service_Get_Item_Appointment(itemIdMaster)
                'Calendaritem setzen
                UserPropInfo.MasterKey = _appointmentM.ItemId.Id
                ' Moves the stored times onto this occurrence by the stored offset from the
                ' master's start. Master at 10:00 and stored From at 10:30 give 30, so an
                ' occurrence starting at 10:00 gets From 10:30 on its own day.
                Dim TimeDiff As Long = DateDiff(DateInterval.Minute, _appointmentM.StartTime, UserPropInfo.From)
                UserPropInfo.From = _appointment.StartTime.AddMinutes(TimeDiff)
                UserPropInfo.To = _appointment.EndTime.AddMinutes(TimeDiff)
                ' All-day items end at the next midnight, so one day is subtracted to make To the
                ' last included day.
                If _appointment.IsAllDayEvent Then
                    UserPropInfo.To = _appointment.EndTime.AddDays(-1).AddMinutes(TimeDiff)
                End If
                If Not String.IsNullOrEmpty(UserPropInfo.TFrom) Then
                    Dim AstartS() As String = Split(UserPropInfo.TFrom, ":")
                    Dim AstartH As Integer = AstartS(0)
                    Dim AstartM As Integer = AstartS(1)
                    ' Switchfrom is rebuilt on the occurrence's date as midnight plus
                    ' MasterTimeDiff plus TFrom, so it keeps its stored distance from the start
                    ' time.
                    UserPropInfo.Switchfrom = New DateTime(UserPropInfo.From.Ticks).Date.AddMinutes(MasterTimeDiff).AddHours(AstartH).AddMinutes(AstartM)
                Else
                    UserPropInfo.Switchfrom = New DateTime(UserPropInfo.From.Ticks).Date.AddMinutes(MasterTimeDiff).AddHours(0).AddMinutes(0)
                End If
            ElseIf _appointment.InstanceType = InstanceType.Exception Then

                ' Exception instances are logged as errors but still get ChangeKey and MasterKey,
                ' without any time shifting.
                Log.Error("Service_Appointment_GetByExchangeID: got InstanceType.Exception")

                UserPropInfo.ChangeKey = _appointment.ItemId.ChangeKey
                Dim itemIdMaster = New Independentsoft.Exchange.RecurringMasterItemId(_appointment.ItemId.Id, _appointment.ItemId.ChangeKey)
                Dim _appointmentM As Independentsoft.Exchange.Appointment = Service_Get_Item_Appointment(itemIdMaster)
                'Calendaritem setzen
                UserPropInfo.MasterKey = _appointmentM.ItemId.Id
            End If
            UserPropInfo.ExchangeID = _appointment.ItemId.Id
        Catch ex As Exception
            Throw New System.Exception(ex.Message.ToString)
        End Try
        ' IsReadComplete is True here. The other method sets it False for records built only from
        ' the master.
        UserPropInfo.IsReadComplete = True
        Return UserPropInfo
    End Function

    ''' <summary>
    ''' Looks for the occurrence whose Id and ChangeKey match the given record, starting from its
    ''' MasterKey. It returns Nothing when MasterKey is empty, when the master is not a recurring
    ''' master, or when indexes 1 to 50 hold no match. Service and web errors are logged and
    ''' rethrown with the message only.
    ''' </summary>
    Public Function Service_Appointments_Get_by_ItemID_With_ChangeKey(item As UserPropertiesInfo) As UserPropertiesInfo
        InitServiceMailbox()
        Dim myOutlookFolderId As Independentsoft.Exchange.StandardFolderId = New Independentsoft.Exchange.StandardFolderId(StandardFolder.Calendar, myServiceMailbox)
        Try
            If String.IsNullOrEmpty(item.MasterKey) Then
                Return Nothing
            End If
            Dim folderItemId As Independentsoft.Exchange.ItemId = New Independentsoft.Exchange.ItemId With {
                .Id = item.MasterKey
            }
            Dim _appointment As Independentsoft.Exchange.Appointment = Service_Get_Item_Appointment(folderItemId)
            Dim myOut As UserPropertiesInfo = New UserPropertiesInfo
            ' Location is split on "|". Part 1 is CategoryID, part 2 is Notes and part 3 is a time
            ' zone fallback, while part 0 is not read. A missing part leaves the field unset
            ' because the index error is swallowed.
            Dim myLocationParts() As String = _appointment.Location.Split("|")
            Try
                myOut.CategoryID = myLocationParts(1)
            Catch ex As Exception
            End Try
            Try
                myOut.Notes = myLocationParts(2)
            Catch ex As Exception
            End Try
            Dim sUserTimeZoneFromSubject As String = String.Empty
            Try
                sUserTimeZoneFromSubject = myLocationParts(3)
            Catch ex As Exception
            End Try

            ' The item's subject is used as SAMAccountName.
            myOut.SAMAccountName = _appointment.Subject
            myOut.From = _appointment.StartTime
            myOut.To = _appointment.EndTime
            If _appointment.IsAllDayEvent Then
                myOut.To = _appointment.EndTime.AddDays(-1)
            End If
            myOut.ExchangeID = _appointment.ItemId.Id
            ' IsReadComplete is False because only subject, times and Location are read here, not
            ' the stored payload.
            myOut.IsReadComplete = False

            ' Zone priority is the item's start zone Id unless it is the UTC zone (compared
            ' case-insensitively), then Location part 3, then W. Europe Standard Time.
            If Not _appointment.StartTimeZone Is Nothing AndAlso _appointment.StartTimeZone.Id.ToLower <> "tzone://microsoft/utc" Then
                myOut.UserTimezone = _appointment.StartTimeZone.Id
            ElseIf Not _appointment.StartTimeZone Is Nothing AndAlso _appointment.StartTimeZone.Id.ToLower = "tzone://microsoft/utc" Then
                Log.Error("Service_Appointments_Get_by_ItemID_With_ChangeKey - Timezone is tzone://Microsoft/Utc, now set manually")
                If Not String.IsNullOrEmpty(sUserTimeZoneFromSubject) Then
                    Log.Debug("Service_Appointments_Get_by_ItemID_With_ChangeKey - Timezone set manually from sUserTimeZoneFromSubject")
                    myOut.UserTimezone = sUserTimeZoneFromSubject
                Else
                    Log.Debug("Service_Appointments_Get_by_ItemID_With_ChangeKey - Timezone set manually to W. Europe Standard Time")
                    myOut.UserTimezone = "W. Europe Standard Time"
                End If
            Else
                Log.Error("Service_Appointments_Get_by_ItemID_With_ChangeKey - Timezone is Nothing, now set manually")
                If Not String.IsNullOrEmpty(sUserTimeZoneFromSubject) Then
                    Log.Debug("Service_Appointments_Get_by_ItemID_With_ChangeKey - Timezone set manually from sUserTimeZoneFromSubject")
                    myOut.UserTimezone = sUserTimeZoneFromSubject
                Else
                    Log.Debug("Service_Appointments_Get_by_ItemID_With_ChangeKey - Timezone set manually to W. Europe Standard Time")
                    myOut.UserTimezone = "W. Europe Standard Time"
                End If

            End If
            If _appointment.InstanceType = InstanceType.RecurringMaster Then
                Dim iItemId As Independentsoft.Exchange.OccurrenceItemId = New Independentsoft.Exchange.OccurrenceItemId(_appointment.ItemId.Id, _appointment.ItemId.ChangeKey)
                ' Occurrences are fetched by index from 1 to 50. The first fetch or step that
                ' throws ends the search.
                For i As Integer = 1 To 50
                    Try
                        iItemId.Index = i
                        Dim myUserProp As New UserPropertiesInfo
                        ' Each candidate starts from myOut's Clone, taken again on every index.
                        myUserProp = CType(myOut.Clone, UserPropertiesInfo)

                        Dim _occurrenceAppointment = Service_Get_Item_Appointment(iItemId)

                        ' A candidate matches only if both its Id and its ChangeKey equal the
                        ' record's.
                        If _occurrenceAppointment.ItemId.Id = item.ExchangeID AndAlso _occurrenceAppointment.ItemId.ChangeKey = item.ChangeKey Then

                            myUserProp.From = _occurrenceAppointment.StartTime
                            myUserProp.To = _occurrenceAppointment.EndTime
                            If _occurrenceAppointment.IsAllDayEvent Then
                                myUserProp.To = _occurrenceAppointment.EndTime.AddDays(-1)
                            End If
                            myUserProp.ExchangeID = _occurrenceAppointment.ItemId.Id
                            myUserProp.MasterKey = myOut.ExchangeID
                            ' ChangeKey is taken from the occurrence id built from the master's
                            ' change key, not from the fetched occurrence.
                            myUserProp.ChangeKey = iItemId.ChangeKey
                            ' Switchfrom is set to From's date plus TFrom as "H:M", or to midnight
                            ' when TFrom is empty.
                            If Not String.IsNullOrEmpty(myUserProp.TFrom) Then
                                Dim AstartS() As String = Split(myUserProp.TFrom, ":")
                                Dim AstartH As Integer = AstartS(0)
                                Dim AstartM As Integer = AstartS(1)
                                myUserProp.Switchfrom = New DateTime(myUserProp.From.Ticks).Date.AddHours(AstartH).AddMinutes(AstartM)
                            Else
                                myUserProp.Switchfrom = New DateTime(myUserProp.From.Ticks).Date.AddHours(0).AddMinutes(0)
                            End If
                            If Not myUserProp Is Nothing Then
                                Return myUserProp
                            End If
                        End If
                    Catch ex As Exception
                        Exit For
                    End Try
                Next
            End If
        Catch ex As Independentsoft.Exchange.ServiceRequestException
            Log.Error("SRE: " & ex.Message)
            Throw New System.Exception(ex.Message.ToString)
        Catch ex As System.Net.WebException
            Log.Error(ex.Message & "")
            Throw New System.Exception(ex.Message.ToString())
        End Try
        ' Reached when the master is not recurring or no indexed occurrence matched.
        Return Nothing
    End Function

End Class
