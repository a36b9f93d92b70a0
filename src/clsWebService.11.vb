' Reads, filters and relocates the absence appointments kept in the calendar of the service
' mailbox, using the Independentsoft Exchange client. Each method that reads the calendar first
' calls InitServiceMailbox, either directly or through Service_Appointments_Find. It then queries
' the calendar of myServiceMailbox through myServiceService in pages of 100 and raises BgwInfo
' between pages. Service_Appointments_Get and Service_Appointments_GetOlder1Year differ only in
' the restriction they pass to Service_Appointments_Find. That method turns each appointment into
' a UserPropertiesInfo by splitting its Location on "|", expands recurring masters into their
' occurrences, sorts by From and may trim old history. Service_Appointments_Get_by_ItemID maps a
' single item the same way, and Service_Appointments_Move shifts matching appointments into a
' MovedByCI calendar folder under the mailbox root.
Option Explicit On

Imports NLog
Imports Independentsoft.Exchange

Imports System.Net
Imports System.ServiceModel
Imports System.Runtime.CompilerServices
Imports System.Xml.Serialization

Partial Public Class clsWebService

    ''' <summary>
    ''' Moves every appointment whose subject starts with sUserMail, ignoring case, into the
    ''' MovedByCI folder. It returns True when paging finishes, even if single moves failed, because
    ''' those failures are only logged. It returns False if the folder cannot be found after
    ''' creating it, or on a ServiceRequestException or WebException.
    ''' </summary>
    Function Service_Appointments_Move(ByVal sUserMail As String) As Boolean
        Dim mResponse As FindItemResponse
        Dim IDMoveFolder As FolderId = Nothing
        ' InitServiceMailbox must run before myServiceMailbox is used to address the calendar.
        InitServiceMailbox()
        Dim sourceId As StandardFolderId = New StandardFolderId(StandardFolder.Calendar, myServiceMailbox)

        Try
            ' Identify the CalendarItems to find. The Restriction identifies
            ' all CalendarItems whose Subject matches the user given.
            Dim SearchFilter As Contains = New Contains(ItemPropertyPath.Subject, sUserMail, ContainmentMode.Prefixed, ContainmentComparison.IgnoreCase)

            ' Start offset of the current page, counted from the beginning of the calendar view.
            Dim OffsetCount As Integer = 0
            While (True)
                Dim View As IndexedPageView = New IndexedPageView(OffsetCount, IndexBasePoint.Beginning, 100)
                ' Identify the properties to retrieve for the matching CalendarItems.
                mResponse = myServiceService.FindItem(sourceId, propertyPaths, SearchFilter, View)
                ' Declared inside the While, so the folder check runs again on each page. Within a
                ' page it repeats for every appointment until GetFolder has confirmed the folder.
                Dim PropertyFoundOnce As Boolean = False 'the folder lookup shall be done only once
                Dim MovedCount As Integer = 0
                For iii As Integer = 0 To mResponse.Items.Count - 1
                    ' Loop through each item in the response and move each matching CalendarItem.
                    If TypeOf mResponse.Items(iii) Is Appointment Then
                        Try
                            If (Not PropertyFoundOnce) Then
                                Dim sMoveSubFolder As String = "MovedByCI"
                                ' A Nothing result means no MovedByCI folder was found. The folder
                                ' is then created as a calendar folder under the mailbox root and
                                ' looked up once more.
                                IDMoveFolder = GetMoveFolderID(sMoveSubFolder)
                                If (IDMoveFolder) Is Nothing Then
                                    Dim myFolder As New Folder(sMoveSubFolder, FolderClass.CalendarFolder)
                                    myServiceService.CreateFolder(myFolder, StandardFolder.MailboxRoot)
                                    IDMoveFolder = GetMoveFolderID(sMoveSubFolder)
                                    If (IDMoveFolder) Is Nothing Then
                                        ' If the folder still cannot be found after creating it,
                                        ' the whole method stops with False and the rest of the
                                        ' items stay where they are.
                                        Return False
                                    Else
                                        ' Moves are only done once GetFolder returns the folder.
                                        ' Otherwise the item is skipped without being counted, and
                                        ' the lookup is tried again for the next item.
                                        If Not (myServiceService.GetFolder(IDMoveFolder)) Is Nothing Then
                                            Log.Debug("Move Folder already exist")
                                            PropertyFoundOnce = True
                                        End If
                                    End If
                                Else
                                    If Not (myServiceService.GetFolder(IDMoveFolder)) Is Nothing Then
                                        Log.Debug("Move Folder already exist")
                                        PropertyFoundOnce = True
                                    End If
                                End If
                            End If

                            If PropertyFoundOnce Then
                                Dim ItemResults As MoveResponse
                                ' MoveItem takes the item out of the calendar. This is why
                                ' MovedCount must be subtracted from the next page offset.
                                ItemResults = myServiceService.MoveItem(mResponse.Items(iii).ItemId, IDMoveFolder)
                                ' Reading Items(0) throws if the response has no entries. The
                                ' catch below logs that and the item is not counted, because
                                ' MovedCount is only raised after this read.
                                Dim MoveDone As MoveCopyResult = ItemResults.Items(0)
                                Dim sResponse As String = MoveDone.ItemId.Id
                                MovedCount += 1
                            End If

                        Catch axc As Exception
                            Log.Error("Service_Appointments_Move: " & axc.Message)
                        End Try

                    End If

                Next 'iii
                ' The next page starts at the response offset less the items moved out of the view.
                ' Paging stops once the offset reaches the total, so BgwInfo is never raised for
                ' the last page.
                If mResponse.IndexedPagingOffset >= mResponse.TotalItemsInView Then

                    Exit While
                Else
                    ' Example: the server returns offset 100 and 100 items were moved. The next
                    ' request starts at 0 again, because the items that stayed behind have shifted
                    ' down into the freed positions.
                    OffsetCount = mResponse.IndexedPagingOffset - MovedCount
                    RaiseEvent BgwInfo(mResponse.IndexedPagingOffset, mResponse.TotalItemsInView)
                End If
            End While

            Service_Appointments_Move = True

        Catch SRE As ServiceRequestException
            ' Only these two exception types are turned into False. Any other exception raised
            ' outside the inner per-item Try leaves the method.
            Log.Error("SRE: " & SRE.Message)
            Service_Appointments_Move = False
        Catch WE As WebException
            Log.Error(WE.Message & "")
            Service_Appointments_Move = False
        End Try
    End Function

    ''' <summary>
    ''' Returns the absences whose start time is on or before midnight today minus
    ''' gSettings.hk.maxLoadBevoreMonth months. For example, a setting of 12 puts the cutoff at
    ''' midnight of the same day one year back. sUserMail does not narrow the search here; it only
    ''' switches on the history trimming inside Service_Appointments_Find.
    ''' </summary>
    Function Service_Appointments_GetOlder1Year(ByVal sUserMail As String) As List(Of UserPropertiesInfo)
        Dim MinPath As UnindexedPropertyPath = AppointmentPropertyPath.StartTime
        ' DateSerial removes the time of day, so the cutoff is always at midnight.
        Return Service_Appointments_Find(sUserMail, New IsLessThanOrEqualTo(MinPath, DateSerial(Today.Year, Today.Month, Today.Day).AddMonths(-gSettings.hk.maxLoadBevoreMonth)))
    End Function

    ''' <summary>
    ''' The stored absences of one user (subject = sUserMail, ignoring case), or of all users for "".
    ''' </summary>
    Function Service_Appointments_Get(ByVal sUserMail As String) As List(Of UserPropertiesInfo)
        ' An empty or Nothing sUserMail passes no restriction, so FindItem returns every calendar
        ' item.
        Return Service_Appointments_Find(sUserMail, If(String.IsNullOrEmpty(sUserMail), Nothing, New IsEqualTo(ItemPropertyPath.Subject, sUserMail)))
    End Function

    ''' <summary>
    ''' The absences in the service calendar that meet SearchFilter (Nothing = all), read page by
    ''' page.
    ''' </summary>
    Private Function Service_Appointments_Find(ByVal sUserMail As String, ByVal SearchFilter As Restriction) As List(Of UserPropertiesInfo)
        ' Must run first, because the folder id below is built from myServiceMailbox.
        InitServiceMailbox()
        Dim mUserProperties As List(Of UserPropertiesInfo) = New List(Of UserPropertiesInfo)
        Dim sourceId As StandardFolderId = New StandardFolderId(StandardFolder.Calendar, myServiceMailbox)

        Try

            Dim OffsetCount As Integer = 0
            While (True)
                Dim View As IndexedPageView = New IndexedPageView(OffsetCount, IndexBasePoint.Beginning, 100)
                ' Identify the properties to retrieve for the matching CalendarItems.
                Dim response As FindItemResponse
                ' A Nothing restriction selects the FindItem overload without a filter.
                If SearchFilter Is Nothing Then
                    response = myServiceService.FindItem(sourceId, propertyPaths, View)
                Else
                    response = myServiceService.FindItem(sourceId, propertyPaths, SearchFilter, View)
                End If
                For iii As Integer = 0 To response.Items.Count - 1
                    If TypeOf response.Items(iii) Is Appointment Then
                        Try
                            Dim uProp As UserPropertiesInfo = New UserPropertiesInfo
                            Dim sUserMailFromSubject As String

                            Dim mAppointment As Appointment = CType(response.Items(iii), Appointment)
                            ' Appointments without a Location are skipped entirely. Only items
                            ' whose Location carries the "|"-separated fields are turned into
                            ' entries.
                            If Not mAppointment Is Nothing AndAlso (mAppointment.Location Is Nothing) Then
                                'Appointment not in OutOfOfficeCalendar
                            Else
                                ' Field 0 of the Location is not read. Field 1 is CategoryID,
                                ' field 2 is Notes, and field 3 is a time zone id that is only
                                ' used as a fallback. Each read has its own Try, so a short
                                ' Location leaves the missing values at their defaults. For
                                ' example, "a|3|Trip" gives CategoryID 3, Notes "Trip" and an
                                ' empty field 3.
                                Dim sSplitter() As String = mAppointment.Location.Split("|")
                                ' the Appointment is in OutOfOfficeCalendar
                                Try
                                    uProp.CategoryID = CInt(sSplitter(1))
                                Catch ex As Exception

                                End Try
                                Try
                                    uProp.Notes = sSplitter(2)
                                Catch ex As Exception

                                End Try
                                sUserMailFromSubject = String.Empty
                                Try
                                    sUserMailFromSubject = sSplitter(3)
                                Catch ex As Exception

                                End Try
                                uProp.SAMAccountName = mAppointment.Subject                        'Set AD SamAccountname from subject
                                uProp.From = mAppointment.StartTime                                'Set From date
                                uProp.To = mAppointment.EndTime                                    'Set to date
                                If mAppointment.IsAllDayEvent Then
                                    uProp.To = mAppointment.EndTime.AddDays(-1)             'an all day event ends next day 00:00, subtract one to display the correct date for the user
                                End If
                                uProp.ExchangeID = (mAppointment).ItemId.Id                                       'Save ExchangeID
                                uProp.IsReadComplete = False
                                ' A missing start time zone, or the UTC zone, is treated as
                                ' unsaved. The zone is then taken from Location field 3, or set to
                                ' "W. Europe Standard Time" when that field is empty.
                                If mAppointment.StartTimeZone Is Nothing OrElse mAppointment.StartTimeZone.Id.ToLower = "tzone://microsoft/utc" Then
                                    'Timezone not saved!
                                    If Not (mAppointment.StartTimeZone Is Nothing) AndAlso mAppointment.StartTimeZone.Id.ToLower = "tzone://microsoft/utc" Then
                                        Log.Error("Service_Appointments_Get - Timezone is tzone://Microsoft/Utc, now set manually")
                                    Else
                                        Log.Error("Service_Appointments_Get - Timezone is Nothing, now set manually")
                                    End If
                                    If Not String.IsNullOrEmpty(sUserMailFromSubject) Then
                                        Log.Debug("Service_Appointments_Get - Timezone set manually from sUserTimeZoneFromSubject")
                                        uProp.UserTimezone = sUserMailFromSubject
                                    Else
                                        Log.Debug("Service_Appointments_Get - Timezone set manually to W. Europe Standard Time")
                                        uProp.UserTimezone = "W. Europe Standard Time"
                                    End If
                                Else
                                    uProp.UserTimezone = mAppointment.StartTimeZone.Id                 'Set user's timezone
                                End If
                                ' A recurring master is expanded into one entry per occurrence.
                                ' The master is loaded again with Service_Get_Item_Appointment so
                                ' that its extended properties can be read.
                                If mAppointment.InstanceType = InstanceType.RecurringMaster Then
                                    Dim rApoint As Appointment = Me.Service_Get_Item_Appointment(response.Items(iii).ItemId)
                                    Dim mID As OccurrenceItemId = New OccurrenceItemId(rApoint.ItemId.Id, rApoint.ItemId.ChangeKey)

                                    Dim sExtProp As String = String.Empty
                                    Dim mAppointment2 As UserPropertiesInfo = Nothing
                                    ' The XML of the master is spread over up to ten named
                                    ' extended properties, myPropertyNames(0) to (9). They are
                                    ' joined in that order, and any that are missing are skipped
                                    ' by the empty Catch.
                                    For iiiP As Integer = 0 To 9
                                        Try
                                            sExtProp &= rApoint.ExtendedProperties(myPropertyNames(iiiP)).Value
                                        Catch ex As Exception
                                        End Try
                                    Next
                                    If Not String.IsNullOrEmpty(sExtProp) Then
                                        mAppointment2 = xmlService_XmlToAppointment(sExtProp)
                                    End If
                                    ' Switchfrom of the master is cut down to whole minutes.
                                    ' Seconds and smaller units are dropped.
                                    Dim dSDate As Date = DateSerial(mAppointment2.Switchfrom.Year, mAppointment2.Switchfrom.Month, mAppointment2.Switchfrom.Day).AddHours(mAppointment2.Switchfrom.Hour).AddMinutes(mAppointment2.Switchfrom.Minute)
                                    ' dFrom is the master's From date at the time in TFrom,
                                    ' written as "hours:minutes", or at midnight when TFrom is
                                    ' empty.
                                    Dim dFrom As Date = mAppointment2.From
                                    If Not String.IsNullOrEmpty(mAppointment2.TFrom) Then
                                        Dim sSplitTime() As String = Split(mAppointment2.TFrom, ":")
                                        Dim iHours As Integer = sSplitTime(0)
                                        Dim iMinutes As Integer = sSplitTime(1)
                                        dFrom = New Date(mAppointment2.From.Ticks).Date.AddHours(iHours).AddMinutes(iMinutes)
                                    Else
                                        dFrom = New Date(mAppointment2.From.Ticks).Date.AddHours(0).AddMinutes(0)
                                    End If
                                    ' Minutes from dFrom to Switchfrom. Example: TFrom "08:00" and
                                    ' a Switchfrom of 08:45 on the same day give 45.
                                    Dim mTimeDiff As Long = DateDiff(DateInterval.Minute, dFrom, dSDate)
                                    Log.Debug("Service_Appointment_Get: MasterTimeDiff: " & mTimeDiff)
                                    Dim hasInstance As Boolean = False
                                    ' Occurrences are fetched by index from 1. The first index
                                    ' that fails to load ends the loop, so at most 50 occurrences
                                    ' are listed for each master.
                                    For i As Integer = 1 To 50
                                        Try
                                            mID.Index = i
                                            Dim uProp2 As UserPropertiesInfo = New UserPropertiesInfo
                                            ' The clone carries CategoryID, Notes, SAMAccountName
                                            ' and UserTimezone over from the master. Only dates,
                                            ' ids and Switchfrom are replaced below.
                                            uProp2 = uProp.Clone
                                            mAppointment = Me.Service_Get_Item_Appointment(mID)
                                            uProp2.From = mAppointment.StartTime                                'Set From date
                                            uProp2.To = mAppointment.EndTime                                    'Set to date
                                            If mAppointment.IsAllDayEvent Then
                                                uProp2.To = mAppointment.EndTime.AddDays(-1)             'an all day event ends next day 00:00, subtract one to display the correct date for the user
                                            End If
                                            uProp2.ExchangeID = mAppointment.ItemId.Id
                                            ' mID was built from the ChangeKey of the master, so
                                            ' every occurrence entry stores that key.
                                            uProp2.ChangeKey = mID.ChangeKey
                                            If Not String.IsNullOrEmpty(mAppointment2.TFrom) Then
                                                Dim sSplitTime() As String = Split(mAppointment2.TFrom, ":")
                                                Dim iHours As Integer = CInt(sSplitTime(0))
                                                Dim iMinutes As Integer = CInt(sSplitTime(1))
                                                ' Switchfrom is the occurrence date at midnight plus
                                                ' the master offset, plus TFrom if the master has one.
                                                ' Example: offset 90 and no TFrom give 01:30 on the
                                                ' occurrence day.
                                                uProp2.Switchfrom = New Date(uProp2.From.Ticks).Date.AddMinutes(mTimeDiff).AddHours(iHours).AddMinutes(iMinutes)
                                            Else
                                                uProp2.Switchfrom = New Date(uProp2.From.Ticks).Date.AddMinutes(mTimeDiff).AddHours(0).AddMinutes(0)
                                            End If
                                            If Not uProp2 Is Nothing Then
                                                hasInstance = True
                                                mUserProperties.Add(uProp2)
                                            End If
                                        Catch ex2 As Exception
                                            Exit For
                                        End Try
                                    Next
                                    ' If not even occurrence 1 could be loaded, the master itself
                                    ' is listed with its own dates.
                                    If Not hasInstance Then
                                        mUserProperties.Add(uProp)
                                    End If
                                ElseIf Not uProp Is Nothing Then
                                    mUserProperties.Add(uProp)
                                End If
                            End If
                        Catch ex As Exception
                            ' A failure while mapping one appointment is logged and only that
                            ' appointment is left out. The rest of the page is still processed.
                            Log.Error("at Service_Appointments_Get: " & ex.Message)
                        End Try
                    End If

                Next iii
                If response.IndexedPagingOffset >= response.TotalItemsInView Then
                    Exit While
                Else
                    ' Nothing is removed here, so the offset returned by the server can be used
                    ' directly for the next page.
                    OffsetCount = response.IndexedPagingOffset
                    RaiseEvent BgwInfo(response.IndexedPagingOffset, response.TotalItemsInView)
                End If
            End While
            ' Raised once, after the last page and before sorting and trimming.
            RaiseEvent ReadDone()
            ' Sorts by From in ascending order through CompareUserPropInfo, which the trimming
            ' below relies on.
            mUserProperties.Sort(AddressOf CompareUserPropInfo)
            Dim Test As Integer = 0
            ' A value of 0 keeps all history. Trimming only applies when a single user is queried.
            Dim maxDateHistoryCount As Integer = gSettings.hk.maxLoadBevoreItems 'max 0 = alle
            If Not String.IsNullOrEmpty(sUserMail) AndAlso maxDateHistoryCount <> 0 Then
                ' The list is walked from the latest entry backwards, counting entries that start
                ' before today. The newest past entries are therefore kept and the older ones
                ' removed. Example with a limit of 2 and five past entries at indexes 0 to 4:
                ' indexes 4 and 3 stay, and indexes 2, 1 and 0 are removed.
                For iii As Integer = mUserProperties.Count - 1 To 0 Step -1
                    If mUserProperties(iii).From < Today Then
                        Test += 1
                        If Test > maxDateHistoryCount Then
                            mUserProperties.RemoveAt(iii)
                        End If
                    End If
                Next
            End If
            Return mUserProperties

        Catch SRE As ServiceRequestException
            Log.Error("SRE: " & SRE.Message)
            ' The error is logged and thrown again as a plain Exception that keeps only the
            ' message. Callers cannot tell the two failure types apart.
            Throw New Exception(SRE.Message.ToString)
        Catch WE As WebException
            Log.Error(WE.Message & "")
            Throw New Exception(WE.Message.ToString)
        End Try
    End Function

    ''' <summary>
    ''' Orders entries by From alone, earliest first. Entries with the same start compare as equal,
    ''' so List.Sort may leave them in any order.
    ''' </summary>
    Function CompareUserPropInfo(x As UserPropertiesInfo, y As UserPropertiesInfo) As Integer
        If x.From = y.From Then
            Return 0
        ElseIf x.From < y.From Then
            'x is smaller
            Return -1
        Else
            Return 1
        End If
    End Function

    ''' <summary>
    ''' Maps a single calendar item, found by its Exchange id, in the same way as
    ''' Service_Appointments_Find. A recurring master yields one entry per occurrence, and any other
    ''' item yields a single entry.
    ''' </summary>
    Function Service_Appointments_Get_by_ItemID(ByVal ExchangeID As String) As List(Of UserPropertiesInfo)
        InitServiceMailbox()
        Dim mUserProperties As List(Of UserPropertiesInfo) = New List(Of UserPropertiesInfo)
        Dim sourceId As StandardFolderId = New StandardFolderId(StandardFolder.Calendar, myServiceMailbox)

        Try
            ' The ItemId carries only the Id, without a ChangeKey.
            Dim itemid2 As ItemId = New ItemId With {.Id = ExchangeID}
            Dim mAppointment As Appointment = Me.Service_Get_Item_Appointment(itemid2)

            Dim uProp As UserPropertiesInfo = New UserPropertiesInfo
            Dim sUserMailFromSubject As String
            ' Location must be set here: unlike Service_Appointments_Find, there is no check
            ' before Split. The field layout is the same, with CategoryID at 1, Notes at 2 and the
            ' fallback time zone at 3.
            Dim sSplitter() As String = mAppointment.Location.Split("|")
            ' the Appointment is in OutOfOfficeCalendar
            Try
                uProp.CategoryID = CInt(sSplitter(1))
            Catch ex As Exception

            End Try
            Try
                uProp.Notes = sSplitter(2)
            Catch ex As Exception

            End Try
            sUserMailFromSubject = String.Empty
            Try
                sUserMailFromSubject = sSplitter(3)
            Catch ex As Exception

            End Try
            uProp.SAMAccountName = mAppointment.Subject                        'Set AD SamAccountname from subject
            uProp.From = mAppointment.StartTime                                'Set From date
            uProp.To = mAppointment.EndTime                                    'Set to date
            If mAppointment.IsAllDayEvent Then
                uProp.To = mAppointment.EndTime.AddDays(-1)             'an all day event ends next day 00:00, subtract one to display the correct date for the user
            End If
            uProp.ExchangeID = mAppointment.ItemId.Id                                       'Save ExchangeID
            uProp.IsReadComplete = False
            ' Same time zone rule as in Service_Appointments_Find: a missing or UTC zone is
            ' replaced by Location field 3, or by "W. Europe Standard Time" when that field is
            ' empty.
            If mAppointment.StartTimeZone Is Nothing OrElse mAppointment.StartTimeZone.Id.ToLower = "tzone://microsoft/utc" Then
                'Timezone not saved!
                If Not (mAppointment.StartTimeZone Is Nothing) AndAlso mAppointment.StartTimeZone.Id.ToLower = "tzone://microsoft/utc" Then
                    Log.Error("Service_Appointments_Get_by_ItemID - Timezone is tzone://Microsoft/Utc, now set manually")
                Else
                    Log.Error("Service_Appointments_Get_by_ItemID - Timezone is Nothing, now set manually")
                End If
                If Not String.IsNullOrEmpty(sUserMailFromSubject) Then
                    Log.Debug("Service_Appointments_Get_by_ItemID - Timezone set manually from sUserTimeZoneFromSubject")
                    uProp.UserTimezone = sUserMailFromSubject
                Else
                    Log.Debug("Service_Appointments_Get_by_ItemID - Timezone set manually to W. Europe Standard Time")
                    uProp.UserTimezone = "W. Europe Standard Time"
                End If
            Else
                uProp.UserTimezone = mAppointment.StartTimeZone.Id                 'Set user's timezone
            End If
            If mAppointment.InstanceType = InstanceType.RecurringMaster Then
                ' The master is not loaded a second time, and no extended properties or Switchfrom
                ' are computed for its occurrences in this method.
                Dim mID As OccurrenceItemId = New OccurrenceItemId(mAppointment.ItemId.Id, mAppointment.ItemId.ChangeKey)
                Dim hasInstance As Boolean = False
                ' As in Service_Appointments_Find, occurrences 1 to 50 are tried, and the first
                ' one that fails to load ends the loop.
                For i As Integer = 1 To 50
                    Try
                        mID.Index = i
                        Dim uProp2 As UserPropertiesInfo = New UserPropertiesInfo
                        uProp2 = uProp.Clone
                        Dim mAppointment2 As Appointment = Me.Service_Get_Item_Appointment(mID)
                        uProp2.From = mAppointment2.StartTime                                'Set From date
                        uProp2.To = mAppointment2.EndTime                                    'Set to date
                        If mAppointment2.IsAllDayEvent Then
                            uProp2.To = mAppointment2.EndTime.AddDays(-1)             'an all day event ends next day 00:00, subtract one to display the correct date for the user
                        End If
                        uProp2.ExchangeID = mAppointment2.ItemId.Id
                        ' Each occurrence records the Exchange id of its master in MasterKey,
                        ' which Service_Appointments_Find does not set.
                        uProp2.MasterKey = uProp.ExchangeID
                        uProp2.ChangeKey = mID.ChangeKey
                        If Not uProp2 Is Nothing Then
                            hasInstance = True
                            mUserProperties.Add(uProp2)
                        End If
                    Catch ex2 As Exception
                        Exit For
                    End Try
                Next
                If Not hasInstance Then
                    mUserProperties.Add(uProp)
                End If
            ElseIf Not uProp Is Nothing Then
                mUserProperties.Add(uProp)
            End If

            ' Not sorted, and no history trimming is applied here.
            Return mUserProperties

        Catch SRE As ServiceRequestException
            Log.Error("SRE: " & SRE.Message)
            Throw New Exception(SRE.Message.ToString)
        Catch WE As WebException
            Log.Error(WE.Message & "")
            Throw New Exception(WE.Message.ToString)
        End Try
    End Function
End Class
