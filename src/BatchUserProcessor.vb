' Runs one out-of-office batch pass on a BackgroundWorker. Start launches DoWork, which builds
' _groupsTable (groups mapped to directory users) through PrepareGroups or one of three fast
' Prepare routines, then walks its groups and users. For each user it reads the Exchange
' out-of-office settings through UserResource. Then, as global mode flags dictate, it changes
' appointment categories, rewrites stored entries, or resets, initializes, schedules or forces the
' state and forwarding. The web service's stored entries and the UTC window checks decide when a
' user is away. Log sends every message to the trace and, during a run, through progress reporting
' to LogMessage.
Imports System.ComponentModel
Imports Independentsoft.Exchange

''' <summary>
''' A Component, so it can sit on a designer surface and be disposed through a container. An
''' instance runs at most one pass at a time, because Start refuses to launch while the worker is
''' busy.
''' </summary>
Public Class BatchUserProcessor
    Inherits Component
    ''' <summary>
    ''' Scratch list of stored appointment records for the user being handled. Several steps clear
    ''' it and then replace it with a fresh list from the web service, so its content is only
    ''' meaningful within the step that last loaded it. Template expansion receives whatever it
    ''' holds at that moment.
    ''' </summary>
    Private UserAppointments As New List(Of UserPropertiesInfo)
    ''' <summary>
    ''' Processed-user count seen at the previous user. A user already counted in an earlier group
    ''' does not raise the count, so the log line for that user omits the Processed figure. Example:
    ''' previous count 4, next user raises it to 5 and shows 5, and a repeated user keeps 5 and gets
    ''' the short line. The field is not reset between runs.
    ''' </summary>
    Private lastCount As Integer = 0
#Region "Delegates"
    ''' <summary>
    ''' Raised right after Start has launched the worker and again from RunWorkerCompleted, so
    ''' listeners can re-read IsBusy at both edges of a run.
    ''' </summary>
    Public Event StateChanged As EventHandler
    ''' <summary>
    ''' Raised only from ProgressChanged, when a progress report carries AsyncCompletedEventArgs as
    ''' its payload; other payloads never reach it.
    ''' </summary>
    Public Event UserProcessed As AsyncCompletedEventHandler
    ''' <summary>
    ''' Carries every message passed to Log. During a run it arrives through the worker's progress
    ''' reporting, so it is raised on the synchronization context captured when Start was called
    ''' (the UI thread when Start runs on a form).
    ''' </summary>
    Public Event LogMessage As EventHandler(Of LogEventArgs)
#End Region

#Region "Declarations"
    ''' <summary>
    ''' Groups to process, each mapped to the users chosen for it. Every Prepare routine replaces it
    ''' with a new dictionary, DoWork enumerates it, and an empty table ends the run before any user
    ''' is touched.
    ''' </summary>
    Private _groupsTable As Dictionary(Of GroupInfo, List(Of User))
    ''' <summary>
    ''' Mail addresses of users whose state is not disabled after their processing, kept free of
    ''' duplicates. Cleared at the start of each run and stored as a named list at the end when
    ''' SaveOOFState is set.
    ''' </summary>
    Private _CurrentOutOfOffice As New List(Of String)
    ''' <summary>
    ''' True in the three fast modes: the per-group template lookup is skipped and storing the
    ''' out-of-office list is turned off. DoWork clears it before calling a Prepare routine, and the
    ''' routine sets it, so that order matters.
    ''' </summary>
    Private IgnoreTemplateCheck As Boolean = False
#End Region

    ''' <summary>
    ''' Designer constructor. It chains to the parameterless constructor so the worker exists before
    ''' registration; registering with the container lets the container's disposal dispose this
    ''' component too.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New(container As IContainer)
        MyClass.New()

        ' A Nothing container is accepted; the component is then just not registered anywhere.
        If container IsNot Nothing Then
            container.Add(Me)
        End If
    End Sub

    ''' <summary>
    ''' Creates the worker with progress reporting and cancellation switched on. Log depends on the
    ''' first, since ReportProgress throws InvalidOperationException without it, and Stop on the
    ''' second, since CancelAsync throws likewise. Every other member assumes backgroundWorker is
    ''' set.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        InitializeComponent()
    End Sub


#Region "Constructors & Destructors"
    ''' <summary>
    ''' Standard component disposal: child components are released only on an explicit Dispose, and
    ''' the base Dispose runs in Finally so it is reached even if releasing the children throws.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(disposing As Boolean)
        Try
            If disposing Then
                If components IsNot Nothing Then
                    components.Dispose()
                End If
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub
#End Region

#Region "Initialization"
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        backgroundWorker = New BackgroundWorker()
        backgroundWorker.WorkerReportsProgress = True
        backgroundWorker.WorkerSupportsCancellation = True
    End Sub
#End Region

#Region "Components"
    Private components As System.ComponentModel.IContainer
    ''' <summary>
    ''' WithEvents lets the Handles clauses bind DoWork, ProgressChanged and RunWorkerCompleted to
    ''' this worker; assigning another worker to the field would unhook the old one and hook the new
    ''' one automatically.
    ''' </summary>
    Friend WithEvents backgroundWorker As BackgroundWorker
#End Region

    ''' <summary>
    ''' True from RunWorkerAsync until the worker has finished; Start refuses to run and Stop waits
    ''' on this value.
    ''' </summary>
    Public ReadOnly Property IsBusy() As Boolean
        Get
            Return backgroundWorker.IsBusy
        End Get
    End Property

    Private _fastExecute As Boolean = False
    ''' <summary>
    ''' Chosen before Start. True makes DoWork use one of the fast Prepare routines, picked by the
    ''' global temp and optimal flags, and the fast branches of the scheduling step instead of the
    ''' group pass. It is read on the worker thread for each user, so changing it during a run
    ''' affects the users that follow.
    ''' </summary>
    Public Property FastExecute() As Boolean
        Get
            Return _fastExecute
        End Get
        Set(value As Boolean)
            _fastExecute = value
        End Set
    End Property

    Private _totalUsersToProcess As Integer
    Public ReadOnly Property TotalUsersToProcess() As Integer
        Get
            Return _totalUsersToProcess
        End Get
    End Property

    Private _processedUsers As Integer
    Public ReadOnly Property ProcessedUsers() As Integer
        Get
            Return _processedUsers
        End Get
    End Property

    ''' <summary>
    ''' Throws a plain Exception when a run is already active, instead of letting RunWorkerAsync
    ''' throw InvalidOperationException.
    ''' </summary>
    Public Sub Start()
        If IsBusy Then
            Throw New Exception("BatchUserProcessor is in running state")
        End If
        ' RunWorkerAsync captures the caller's synchronization context, which later decides the
        ' thread for ProgressChanged and RunWorkerCompleted. StateChanged fires after the launch,
        ' while DoWork may already be running on a pool thread.
        backgroundWorker.RunWorkerAsync()
        RaiseEvent StateChanged(Me, EventArgs.Empty)
    End Sub

    ''' <summary>
    ''' Requests cancellation and, unless async is True, polls IsBusy every half second until the
    ''' worker ends. DoWork checks CancellationPending only before each group and each user, so the
    ''' wait covers at least the user in progress. A call while nothing runs returns at once.
    ''' </summary>
    Public Sub [Stop]([async] As Boolean)
        If Not backgroundWorker.IsBusy Then
            Return
        End If
        'Stops the thread. Lets cancel work.
        backgroundWorker.CancelAsync()

        'Lets wait till the work is cancelled, and thread is stopped.
        If Not [async] Then
            While backgroundWorker.IsBusy
                System.Threading.Thread.Sleep(500)
            End While
        End If
    End Sub

    ''' <summary>
    ''' Builds a single pseudo-group from the stored entries the web service returns for the date
    ''' AddWorkingDays gives for one day after today, keeping only entries flagged OutOfOffice.
    ''' Users are looked up by SAM account name once per entry and added without de-duplication, so
    ''' a user with two such entries appears twice and is processed twice.
    ''' </summary>
    Private Sub PrepareFastExecuteGroup()
        ' A new dictionary replaces the table, so nothing from an earlier run survives; the
        ' pseudo-group has no template, hence IgnoreTemplateCheck.
        _groupsTable = New Dictionary(Of GroupInfo, List(Of User))
        Dim myGroupinfo As New GroupInfo
        myGroupinfo.Groupname = "Fast Execute Group"
        IgnoreTemplateCheck = True
        _groupsTable.Add(myGroupinfo, New List(Of User))

        Dim newDate As Date = AddWorkingDays(Today, 1)

        ' The web service client is created lazily and kept in the global settings, so every later
        ' step of this run reuses it; all three fast routines use this pattern.
        If gSettings.cWS Is Nothing Then gSettings.cWS = New clsWebService(gSettings.d, False, DebugMode)
        ' The same date is passed as both bounds, so one day is queried.
        Dim myListofUserappointments As List(Of UserPropertiesInfo) = gSettings.cWS.Service_Appointments_Get_ForFastExecute(newDate, newDate)
        For n As Integer = 0 To myListofUserappointments.Count - 1
            Dim xinfo As UserPropertiesInfo = myListofUserappointments(n)

            If xinfo.OutOfOffice Then
                'Should process this one
                Dim newUser As User = myADcontroller.GetUserBysAMAccountName(xinfo.SAMAccountName)
                _groupsTable(myGroupinfo).Add(newUser)
            Else
                'Should not process this one
            End If

        Next
    End Sub

    ''' <summary>
    ''' Same single pseudo-group, built from today's entries whose From to To range contains today.
    ''' This routine does not test the OutOfOffice flag; the scheduling step tests it for each entry
    ''' it applies.
    ''' </summary>
    Private Sub PrepareFastOptimizedExecute()
        _groupsTable = New Dictionary(Of GroupInfo, List(Of User))
        Dim myGroupinfo As New GroupInfo
        myGroupinfo.Groupname = "Fast Execute Group"
        IgnoreTemplateCheck = True
        _groupsTable.Add(myGroupinfo, New List(Of User))

        If gSettings.cWS Is Nothing Then gSettings.cWS = New clsWebService(gSettings.d, False, DebugMode)
        Dim myListofUserappointments As List(Of UserPropertiesInfo) = gSettings.cWS.Service_Appointments_Get_ForSpecificDate(Today, Today)

        For n As Integer = 0 To myListofUserappointments.Count - 1
            Dim xinfo As UserPropertiesInfo = myListofUserappointments(n)
            ' Example: an entry from yesterday to tomorrow passes. One whose From carries a time
            ' later than midnight today fails, because Today is midnight.
            If xinfo.From <= Today And xinfo.To >= Today Then
                'Should process this one
                Dim newUser As User = myADcontroller.GetUserBysAMAccountName(xinfo.SAMAccountName)
                _groupsTable(myGroupinfo).Add(newUser)
            Else
                'Should not process this one
            End If

        Next
    End Sub

    ''' <summary>
    ''' Takes every entry the service reports as current now, with an empty mail filter and no
    ''' further filtering. Naming, IgnoreTemplateCheck and duplicate handling match the other fast
    ''' routines.
    ''' </summary>
    Private Sub PrepareFastTempExecuteGroup()
        _groupsTable = New Dictionary(Of GroupInfo, List(Of User))
        Dim myGroupinfo As New GroupInfo
        myGroupinfo.Groupname = "Fast TEMP Execute Group"
        IgnoreTemplateCheck = True
        _groupsTable.Add(myGroupinfo, New List(Of User))

        If gSettings.cWS Is Nothing Then gSettings.cWS = New clsWebService(gSettings.d, False, DebugMode)
        ' The temp branch of the scheduling step calls this service again for each user, with that
        ' user's mail as filter.
        Dim myListofUserappointments As List(Of UserPropertiesInfo) = gSettings.cWS.Service_Appointments_Get_ForNow(Now, "")

        For n As Integer = 0 To myListofUserappointments.Count - 1
            Dim xinfo As UserPropertiesInfo = myListofUserappointments(n)
            'Should process this one
            Dim newUser As User = myADcontroller.GetUserBysAMAccountName(xinfo.SAMAccountName)
            _groupsTable(myGroupinfo).Add(newUser)
        Next
    End Sub

#Region "Prepareroutine"
    'Prüfen auf Selected UserNames gegen Enabled Groups
    Private Function CheckedNames() As List(Of String)
        ' Collects the texts of the checked nodes of the main form's directory tree, for
        ' selected-group mode.
        Dim mylist As New List(Of String)
        Dim frmx As MainForm = EntryPoint._context.MainForm
        ' From the worker thread the function re-enters itself on the UI thread through Invoke and
        ' returns that result, because the tree control may only be read on its own thread.
        If frmx.InvokeRequired Then
            Return CType(frmx.Invoke(New Func(Of List(Of String))(AddressOf CheckedNames)), List(Of String))
        End If
        ' Only the root node collection is walked, so checked child nodes are not collected.
        For Each xnode As TreeNode In frmx.adTree.Nodes()
            If xnode.Checked Then
                mylist.Add(xnode.Text)
            End If
        Next
        Return mylist
    End Function

    ''' <summary>
    ''' Builds _groupsTable for the normal pass. It keeps groups that have a template, exist in the
    ''' directory and, in selected-group mode, are checked in the tree. It orders them so the
    ''' all-users group and higher priorities come early, then fills each with members capped by
    ''' INI_Quantity and optionally by a first-letter range from Letters. myAllUsers accumulates the
    ''' users seen so far, keyed by login.
    ''' </summary>
    Private Sub PrepareGroups()
        IgnoreTemplateCheck = False
        Dim listOfSelectedGroups As New List(Of GroupInfo)
        Dim myAllUsers As SortedList(Of String, User)

        _groupsTable = New Dictionary(Of GroupInfo, List(Of User))

        'Prüfung auf Bestimmte Gruppennamen
        Dim mylistofselectedGroupNames As New List(Of String)
        ' SetJustSelectedGroups limits the pass to groups whose names are checked in the tree; the
        ' names are read once, before the loop.
        If SetJustSelectedGroups Then
            Log("Prepare: Selected-Group Mode is ON")
            mylistofselectedGroupNames = CheckedNames()
        End If

        'Nur enabled Groups mit Template übergeben der List (sortieren)
        For i As Integer = 0 To gSettings.d.GroupInfoList.Count - 1
            ' Localized display name of the all-users group for the current UI language; a group
            ' with this name is filled from the whole directory rather than from group membership.
            Dim AlluserGroupnameString As String = clr(gSettings.UserLanguage).ReturnLngString(clsLanguageStringContainer.LngString.xallUsersGroup)
            Dim xgroup As GroupInfo = gSettings.d.GroupInfoList(i)
            Log("Prepare: " & xgroup.Groupname & " --- Template: " & xgroup.OOFTemplate & " --- Name of AllusersGroup: " & AlluserGroupnameString)
            ' A group without a template counts as disabled and is never processed.
            If String.IsNullOrEmpty(xgroup.OOFTemplate) Then
                'Disabled and do nothing
                Log("Empty Template in: " & xgroup.Groupname)
            Else
                '###################################################################################################
                'Neues Feature 5.0.0.79. Check Queue On/Off für Exchange 2010 + 2013
                Dim CheckinAD As Boolean = True
                ' These two fixed names, compared without case, skip the directory lookup. Every
                ' other group must resolve to a directory group with a non-empty distinguished
                ' name, or it is dropped.
                If xgroup.Groupname.ToLower = "All Users (oof)".ToLower Then
                    Log("Groupname is: <All Users (oof)> -> Set CheckinAD to False")
                    CheckinAD = False
                End If
                If xgroup.Groupname.ToLower = "Alle Benutzer".ToLower Then
                    Log("Groupname is: <Alle Benutzer> -> Set CheckinAD to False")
                    CheckinAD = False
                End If
                If CheckinAD Then
                    ' A Nothing result would throw on the next line. Exceptions in PrepareGroups
                    ' are not caught in this class; they end DoWork and the worker passes them to
                    ' RunWorkerCompleted.
                    Dim xgroupCheckinAD As Group = myADcontroller.GetGroupByName(xgroup.Groupname)
                    If Not xgroupCheckinAD.DistinguishedName Is Nothing Then
                        Log("Prepare 2: " & xgroupCheckinAD.Name & " --- DistinguishedName: " & xgroupCheckinAD.DistinguishedName)
                        If String.IsNullOrEmpty(xgroupCheckinAD.DistinguishedName) Then
                            'Group not exist in AD / Ignore this group
                            Continue For
                        End If

                    Else
                        Log("Group Distinguishedname is empty!")
                        Continue For
                    End If
                Else
                    Log("AlluserGroup ignored because CheckinAD is False")
                End If
                '###################################################################################################

                Dim check1 As Boolean = True
                ' check1 stays True outside selected-group mode. In that mode the name must be in
                ' the checked list, matched with the list's default string equality, which is
                ' case-sensitive.
                If SetJustSelectedGroups Then
                    check1 = False
                    If mylistofselectedGroupNames.Contains(xgroup.Groupname) Then
                        Log("Prepare 2 : " & xgroup.Groupname & " will be added")
                        check1 = True
                    Else
                        Log("Prepare 2 : " & xgroup.Groupname & " Not in selected groups. NOT added")
                    End If
                End If

                If check1 Then
                    listOfSelectedGroups.Add(xgroup)
                End If
            End If
        Next


        ' No usable group leaves _groupsTable empty, and DoWork stops right after preparation.
        If listOfSelectedGroups.Count = 0 Then
            Log("Groups Count 0!!! Exit here, because not Group with template exist")
            Return
        End If

        Log("Groups Count: " & listOfSelectedGroups.Count)

        ' In-place exchange sort over the selected groups. For each slot n the later entries are
        ' scanned: the all-users group is swapped into n at once and the scan for n ends;
        ' otherwise any entry with a higher Priority is swapped into n. Example with A=1, B=3,
        ' All=0 in that order: slot 0 becomes B, then All, and the scan stops; slot 1 then takes B
        ' over A, giving All, B, A. The all-users group is only pulled forward when found after n,
        ' so a higher-priority group can still take slot n from it.
        For n As Integer = 0 To listOfSelectedGroups.Count - 2
            Dim startIndex As Integer = n + 1
            For i As Integer = startIndex To listOfSelectedGroups.Count - 1
                If listOfSelectedGroups.Item(i).Groupname = clr(gSettings.UserLanguage).ReturnLngString(clsLanguageStringContainer.LngString.xallUsersGroup) Then
                    Dim tmpGroup As GroupInfo = listOfSelectedGroups.Item(i)
                    listOfSelectedGroups(i) = listOfSelectedGroups(n)
                    listOfSelectedGroups(n) = tmpGroup
                    Exit For
                Else
                    If listOfSelectedGroups.Item(i).Priority > listOfSelectedGroups.Item(n).Priority Then
                        Dim tmpGroup As GroupInfo = listOfSelectedGroups.Item(i)
                        listOfSelectedGroups(i) = listOfSelectedGroups(n)
                        listOfSelectedGroups(n) = tmpGroup
                    End If
                End If
            Next
        Next

        ' Starts empty. When the all-users group is reached this variable is replaced by the
        ' directory listing, so users collected for groups handled before it are dropped from it
        ' at that point.
        myAllUsers = New SortedList(Of String, User)
        For Each xGroup As GroupInfo In listOfSelectedGroups
            Log("Prepare 3: " & xGroup.Groupname & " --- Template: " & xGroup.OOFTemplate)
            ' iy counts scanned entries for this group, not added ones, so with a letter filter
            ' fewer than INI_Quantity users may be added.
            Dim iy As Integer = 0
            _groupsTable.Add(xGroup, New List(Of User))
            If xGroup.Groupname = clr(gSettings.UserLanguage).ReturnLngString(clsLanguageStringContainer.LngString.xallUsersGroup) Then
                Log(String.Format("Read all-users: {0}", Now.ToString))

                'Feature Request https://technet.microsoft.com/en-us/library/office/ff321522.aspx
                If UseOtherLdap.ToLower.StartsWith("cn=") Then
                    TraceUtils.WriteLine("BindActiveDirectory CN LDAP: " & UseOtherLdap)
                    myAllUsers = myADcontroller.GetCNGroupMembersSortedKey(UseOtherLdap)
                Else
                    'DefaultLoad
                    myAllUsers = myADcontroller.GetAllUsersSortedKey() 'Need for right order of users
                End If

                Log(String.Format("Read all-users done: {0}", Now.ToString))
                ' Stops at whichever comes first, the end of the sorted list or INI_Quantity
                ' scanned entries. Example: 500 users and a quantity of 100 scan entries 0 to 99.
                While iy < myAllUsers.Count AndAlso iy < gSettings.d.INI_Quantity
                    ' Letters, when set, holds a lower and an upper bound. A key is kept when its
                    ' first character, lowered, lies between the trimmed, lowered bounds
                    ' inclusive; example: bounds A and M keep miller (m) and drop nash (n). The VB
                    ' string operators follow the project's Option Compare setting, and an empty
                    ' key makes Substring throw.
                    If Not (Letters Is Nothing) Then
                        Dim uL As String = Letters(0).ToLower.Trim
                        Dim oL As String = Letters(1).ToLower.Trim
                        Dim firstLetter As String = myAllUsers.Keys(iy).Substring(0, 1).ToLower
                        If firstLetter >= uL AndAlso firstLetter <= oL Then
                            _groupsTable(xGroup).Add(myAllUsers.Values(iy))
                            Log(String.Format("All-Users Working with letters {0}-{1} user: {2} added", uL, oL, myAllUsers.Keys(iy)))
                        Else
                            Log(String.Format("All-Users Working with letters {0}-{1} user: {2} not added", uL, oL, myAllUsers.Keys(iy)))
                        End If
                    Else
                        _groupsTable(xGroup).Add(myAllUsers.Values(iy))
                    End If

                    iy = iy + 1
                End While
            Else
                Log(String.Format("Read group-users: {0} at {1}", xGroup.Groupname, Now.ToString))

                Dim xADgroup As Group = myADcontroller.GetGroupByName(xGroup.Groupname)
                Dim listOfGroupUsers As List(Of User) = myADcontroller.GetUserListOfGroup(xADgroup, myAllUsers)

                For n As Integer = 0 To listOfGroupUsers.Count - 1

                    'Wenn User nicht in myAllUsers dann auch nicht ignorieren!!!
                    If Not myAllUsers.ContainsKey(listOfGroupUsers(n).Login) Then
                        '16.8.2015 Set filter for alluser-letters
                        If Not (Letters Is Nothing) Then
                            Dim uL As String = Letters(0).ToLower.Trim
                            Dim oL As String = Letters(1).ToLower.Trim
                            Dim firstLetter As String = listOfGroupUsers(n).Login.Substring(0, 1).ToLower
                            If firstLetter >= uL AndAlso firstLetter <= oL Then
                                myAllUsers.Add(listOfGroupUsers(n).Login, listOfGroupUsers(n))
                                Log(String.Format("All-Users Working with letters {0}-{1} user: {2} added", uL, oL, listOfGroupUsers(n).Login))
                            Else
                                Log(String.Format("All-Users Working with letters {0}-{1} user: {2} not added", uL, oL, listOfGroupUsers(n).Login))
                            End If
                        Else
                            myAllUsers.Add(listOfGroupUsers(n).Login, listOfGroupUsers(n))
                        End If


                    End If

                    ' iy grows for every member, whether added or filtered out.
                    iy = iy + 1

                    '16.8.2015 Set filter for letters
                    If Not (Letters Is Nothing) Then
                        Dim uL As String = Letters(0).ToLower.Trim
                        Dim oL As String = Letters(1).ToLower.Trim
                        Dim firstLetter As String = listOfGroupUsers(n).Login.Substring(0, 1).ToLower
                        If firstLetter >= uL AndAlso firstLetter <= oL Then
                            _groupsTable(xGroup).Add(listOfGroupUsers(n))
                            Log(String.Format("Group-Users Working with letters {0}-{1} user: {2} added", uL, oL, listOfGroupUsers(n).Login))
                        Else
                            Log(String.Format("Group-Users Working with letters {0}-{1} user: {2} not added", uL, oL, listOfGroupUsers(n).Login))
                        End If
                    Else
                        _groupsTable(xGroup).Add(listOfGroupUsers(n))
                    End If

                    ' Tested after the member is handled, so a group takes at most INI_Quantity +
                    ' 1 scanned members. Example: quantity 10 stops after the eleventh member,
                    ' when iy reaches 11.
                    If iy > gSettings.d.INI_Quantity Then
                        Exit For
                    End If
                Next

                Log(String.Format("Read group-users done: {0} at {1}", xGroup.Groupname, Now.ToString))
            End If


        Next
    End Sub
#End Region
    ''' <summary>
    ''' Writes to the trace first, then forwards the text. During a run the message travels through
    ''' ReportProgress with percent 0, and ProgressChanged raises LogMessage on the starting
    ''' synchronization context. Otherwise, for example from RunWorkerCompleted, LogMessage is
    ''' raised directly on the caller's thread.
    ''' </summary>
    Private Sub Log(message As String)
        ' Log message to system trace
        TraceUtils.WriteLine(message)

        ' IsBusy, not the calling thread, decides the route, so a Log call made on the UI thread
        ' during a run also goes through ReportProgress.
        If backgroundWorker.IsBusy Then
            backgroundWorker.ReportProgress(0, New LogEventArgs(message))
        Else
            RaiseEvent LogMessage(Me, New LogEventArgs(message))
        End If
    End Sub

    'Langer Hupfer
    Private Sub backgroundWorker_DoWork(sender As Object, e As System.ComponentModel.DoWorkEventArgs) Handles backgroundWorker.DoWork
        ' Runs on a pool thread. It resets per-run state, prepares the groups and prunes old debug
        ' logs, then handles each group and each of its users. The enabled steps run in a fixed
        ' order: category change, reorganization, reset, INIT, scheduling, forced off, forced on,
        ' then list recording and set-back. Exceptions outside the per-user handler end the
        ' method, and the worker passes them to RunWorkerCompleted.
        IgnoreTemplateCheck = False
        ' Cleared so the list stored at the end reflects only this run.
        _CurrentOutOfOffice.Clear()
        'Prepare List of Users0
        Dim myAllProcessedUsers As New Dictionary(Of String, Object)

        ' Besides the group pass there are three fast modes: temp (entries current now), optimal
        ' (today) and plain fast (next working day). Each also switches SetOOFState on, so the
        ' scheduling step always runs in fast mode.
        If Not FastExecute Then
            Log("Preparing groups")
            PrepareGroups()
        Else
            If myAppTempExecute Then
                Log("Preparing fast TEMP execute group")
                PrepareFastTempExecuteGroup()
                SetOOFState = True
            ElseIf myAppOptimalExecute Then
                Log("Preparing optimal execute group")
                PrepareFastOptimizedExecute()
                SetOOFState = True
            Else
                Log("Preparing fast execute group")
                PrepareFastExecuteGroup()
                SetOOFState = True
            End If

        End If

        ' With no group the method ends here, skipping the list storing and the temp cleanup at
        ' the end as well.
        If _groupsTable.Count = 0 Then
            Return
        End If

        Dim groupNames As New List(Of String)
        For Each gt As KeyValuePair(Of GroupInfo, List(Of User)) In _groupsTable
            groupNames.Add(gt.Key.Groupname)
        Next
        Log(String.Format("Found {0} groups to process: {1}", _groupsTable.Count, String.Join(", ", groupNames.ToArray)))

        'Delete Older debug files
        Try
            ' Pruning runs in its own Try, so a missing or locked folder only logs an error. An
            ' empty LogFilePath falls back to DBPath and keeps that value afterwards.
            Log("Delete DEBUG Files, older then 7 days")
            If String.IsNullOrEmpty(LogFilePath) Then LogFilePath = DBPath
            Dim directoryInfo As New System.IO.DirectoryInfo(LogFilePath)
            For Each fileObj As System.IO.FileInfo In directoryInfo.GetFiles("*_debug.log")
                Dim jetzt = Now()
                Dim span As TimeSpan = jetzt - fileObj.CreationTime
                ' TimeSpan.Days counts whole days, so a file goes only from eight full days of age
                ' on. Example: 7 days 23 hours gives Days = 7 and the file stays; 8 days gives 8
                ' and it is deleted.
                If span.Days > 7 Then
                    fileObj.Delete()
                End If
            Next
        Catch ex As Exception
            Log(String.Format("ERROR Exception in Delete DEBUG-Files: " & ex.ToString))
        End Try

        ' The fast modes have no per-group template, and their out-of-office list is never stored.
        If IgnoreTemplateCheck Then
            SaveOOFState = False
        End If

        ' Groups are taken in the table's enumeration order. Cancellation is honoured before each
        ' group and before each user, and returning here also skips the list storing and temp
        ' cleanup at the end.
        For Each up As KeyValuePair(Of GroupInfo, List(Of User)) In _groupsTable
            If backgroundWorker.CancellationPending Then
                Return
            End If
            Log(String.Format("Group {0}.", up.Key.Groupname))

            Dim Templine As String = String.Empty
            ' In the group pass a group is processed only if its template is one of the configured
            ' templates, compared without case, and the text is read into Templine. A missing
            ' template or a read error skips the whole group with all its users; later steps may
            ' overwrite Templine.
            If Not IgnoreTemplateCheck Then
                Try
                    '1. Templates abfragen!
                    Log(String.Format("Template {0}.", up.Key.OOFTemplate))
                    Dim checkT As Boolean = False
                    For iCount As Integer = 0 To gSettings.d.Templates.Count - 1
                        If gSettings.d.Templates(iCount).ToLower = up.Key.OOFTemplate.ToLower Then
                            checkT = True
                            Templine = gSettings.cWS.Service_Template_Read(up.Key.OOFTemplate)
                            Log(String.Format("Template-loaded: {0}", up.Key.OOFTemplate))
                            Exit For
                        End If
                    Next
                    If Not checkT Then
                        Log(String.Format("Template-Error (NOT FOUND): {0}", up.Key.OOFTemplate))
                        Continue For
                    End If
                Catch exx As Exception
                    Log(String.Format("Template-Error: {0}", exx))
                    Continue For
                End Try
            Else
                Log("Template not checked in this mode")
            End If


            ' A user listed in several groups is processed once per group; only the licence count
            ' is de-duplicated.
            For Each adUser As User In up.Value
                If backgroundWorker.CancellationPending Then
                    Return
                End If
                ' Keyed by distinguished name. This line is outside the per-user Try, so a Nothing
                ' name throws ArgumentNullException and ends the run.
                If Not myAllProcessedUsers.ContainsKey(adUser.DistinguishedName) Then myAllProcessedUsers.Add(adUser.DistinguishedName, Nothing)

                'Lizenzmanagment
                If myAllProcessedUsers.Count > gSettings.d.INI_Quantity Then
                    Log(String.Format("More than {0} users processed. To process more users, buy more licenses. ", gSettings.d.INI_Quantity))
                    Exit For
                End If

                ' Everything for one user runs inside this Try: a failure logs the message and
                ' moves to the next user, and settings already written for this user stay as
                ' written.
                Try
                    ' myUserResource wraps the mailbox calls for this user. The settings read here
                    ' are the baseline that the later steps change in place and write back through
                    ' SetOofSettings.
                    Dim myUserResource As New UserResource(adUser)
                    adUser.OofSettings = myUserResource.GetOofSettings(False, gSettings.d)
                    gSettings.mySelected_user = adUser
                    If Not lastCount = myAllProcessedUsers.Count Then
                        Log(String.Format("User {0}. Out-of-Office: {1}. Processed: {2}", adUser.OurDisplayName, adUser.OofSettings.State.ToString, myAllProcessedUsers.Count))
                    Else
                        Log(String.Format("User {0}. Out-of-Office: {1}.", adUser.OurDisplayName, adUser.OofSettings.State.ToString))
                    End If
                    lastCount = myAllProcessedUsers.Count

                    'Neuer Releasefeature ab 5.2.0.100

                    If SetCategoryState Then
                        '1. Appointments lesen
                        Log(String.Format("Check User {0}. Category: {1}.", adUser.OurDisplayName, SelectedCategory_in_Mainform))
                        ' Category step: every mailbox appointment whose categories contain the
                        ' category chosen in the main form gets its BusyStatus property set to the
                        ' value chosen there. The appointment is fetched first only for the
                        ' subject and start time written to the log. A failure on one appointment
                        ' is logged and the others continue.
                        Dim mylistx As List(Of clsAppointmentReturn) = gSettings.cWS.GetAppointmentsFromMailbox(adUser.Mail, 360)
                        Log(String.Format("Check User {0}. Appointment count: {1}.", adUser.OurDisplayName, mylistx.Count - 1))
                        Dim countchange As Integer = 0
                        For i As Integer = 0 To mylistx.Count - 1
                            Dim xappointment As clsAppointmentReturn = mylistx(i)

                            If xappointment.Categories.Contains(SelectedCategory_in_Mainform) Then
                                Try
                                    ' Counted after the update, so the total includes only
                                    ' entries whose update succeeded. Failures are logged.
                                    Dim EWSappointment As Appointment = gSettings.cWS.ewsService.GetAppointment(xappointment.ItemID)

                                    Dim pro As New [Property](AppointmentPropertyPath.BusyStatus, ChangeCategory_to_in_Mainform)
                                    Dim updatedItemId As ItemId = gSettings.cWS.ewsService.UpdateItem(xappointment.ItemID, pro)
                                    countchange = countchange + 1
                                    Log(String.Format("Changed User {0}. Appointment subject: {1} Starttime: {2}.", adUser.OurDisplayName, EWSappointment.Subject, EWSappointment.StartTime))

                                Catch exex As Exception
                                    Log(String.Format("ERROR changing appointment for user {0}: {1}", adUser.OurDisplayName, exex.Message))
                                End Try

                            End If
                        Next
                        Log(String.Format("User {0}. Appointments changed: {1}.", adUser.OurDisplayName, countchange))
                    End If

                    'Neuer Releasefeature ab 5.2.6200.7
                    'Globale Replacements von Appointment + State ++ included

                    If myAppRunReorganisation Then

                        ' Reorganization step, which reads SelectedTemplate_in_Mainform as a
                        ' command. /replacemail:, /replacemailx: and /resave rewrite stored
                        ' entries by deleting and re-creating them, and any other non-empty text
                        ' does nothing here. An empty value logs an error and skips the rest of
                        ' this user.
                        If Not String.IsNullOrEmpty(SelectedTemplate_in_Mainform) Then

                            ' The colon keeps /replacemailx: from matching this prefix, since x
                            ' stands where the colon is expected.
                            If SelectedTemplate_in_Mainform.StartsWith("/replacemail:") Then
                                ' Only acts when the user's mail occurs somewhere in the command
                                ' text; otherwise the rewrite is skipped and the user goes on to
                                ' the re-read below.
                                If SelectedTemplate_in_Mainform.Contains(adUser.Mail) Then
                                    'Alte / Neue Mailadresse auswerten.
                                    Dim neworig As String = Mid(SelectedTemplate_in_Mainform, 14)
                                    ' Mid is 1-based, so starting at 14 drops the 13-character
                                    ' /replacemail: prefix. Example: /replacemail:old@x;new@x
                                    ' yields old@x and new@x. A text with no semicolon, or with
                                    ' two, gives the wrong part count and skips this user.
                                    Dim splittneworig As String() = neworig.Split(";")
                                    If splittneworig.Length = 2 Then
                                        Dim origmail As String = splittneworig(0)
                                        Dim newmail As String = splittneworig(1)

                                        ' The user must be either the old or the new address, so
                                        ' the rewrite runs when either account is processed;
                                        ' entries are always read under the old address.
                                        If origmail = adUser.Mail Or newmail = adUser.Mail Then
                                            Log(String.Format("Replace-Mail for {0} -- from: {1} to: {2}", adUser.OurDisplayName, origmail, newmail))
                                            ' Entries stored under the old address replace
                                            ' whatever the shared list held.
                                            UserAppointments.Clear()
                                            UserAppointments = gSettings.cWS.Service_Appointments_Get(origmail)
                                            ' Change keys of recurring series already rewritten,
                                            ' so several occurrences carrying the same key lead to
                                            ' one rewrite.
                                            Dim CheckChangeKeys As New List(Of String)

                                            For i As Integer = 0 To UserAppointments.Count - 1
                                                Dim xinfoy As UserPropertiesInfo = UserAppointments(i)
                                                Dim AppointmentSelected As String = String.Format("Replace-Mail: Appointment {0} from {1} (date {2} - {3}) -- ", i + 1, UserAppointments.Count, xinfoy.From.ToShortDateString, xinfoy.To.ToShortDateString)
                                                Try
                                                    ' A non-empty ChangeKey marks an occurrence of a
                                                    ' recurring series. The master is fetched through a
                                                    ' recurring-master id, its stored record is read by
                                                    ' the master's id, given the new address, deleted
                                                    ' and created again with the master's Recurrence.
                                                    ' Entries without a key are single items and take
                                                    ' the simpler path below.
                                                    If Not String.IsNullOrEmpty(xinfoy.ChangeKey) Then
                                                        If CheckChangeKeys.Contains(xinfoy.ChangeKey) = False Then
                                                            Try
                                                                Dim objItemId As New RecurringMasterItemId(xinfoy.ExchangeID, xinfoy.ChangeKey)
                                                                Dim myRecAppointment As Appointment = gSettings.cWS.myServiceService.GetAppointment(objItemId)
                                                                Dim myRec As Independentsoft.Exchange.Recurrence = myRecAppointment.Recurrence
                                                                Dim userData As UserPropertiesInfo = gSettings.cWS.Service_Appointment_GetByExchangeID(myRecAppointment.ItemId.Id)
                                                                userData.SAMAccountName = newmail
                                                                userData.eMail = newmail

                                                                ' Delete comes before create, with a half-second
                                                                ' pause between them; if creation then fails, the
                                                                ' stored record is already gone and only the error
                                                                ' is logged.
                                                                gSettings.cWS.Service_Appointment_Delete(myRecAppointment.ItemId.Id)

                                                                System.Threading.Thread.Sleep(500)
                                                                gSettings.cWS.Service_Appointment_Create(userData, myRec)

                                                                ' The key is recorded only after a successful
                                                                ' rewrite, so a failed series is tried again at its
                                                                ' next occurrence. A ServiceRequestException also
                                                                ' leaves the key unrecorded and the log line without
                                                                ' a result.
                                                                CheckChangeKeys.Add(xinfoy.ChangeKey)
                                                                AppointmentSelected = AppointmentSelected & "OK (recurring master item)"
                                                            Catch exx As ServiceRequestException
                                                                'Already deleted - OK
                                                            Catch ex As Exception
                                                                AppointmentSelected = AppointmentSelected & "ERROR in recurring item - " & ex.ToString
                                                            End Try
                                                        Else
                                                            AppointmentSelected = AppointmentSelected & "Skipped - recurring master already processed."
                                                        End If
                                                    Else
                                                        ' Single item: the stored record is re-read by its
                                                        ' Exchange id so its latest values are copied, then
                                                        ' deleted and created under the new address.
                                                        Try
                                                            xinfoy = gSettings.cWS.Service_Appointment_GetByExchangeID(xinfoy.ExchangeID)
                                                            xinfoy.SAMAccountName = newmail
                                                            xinfoy.eMail = newmail
                                                            gSettings.cWS.Service_Appointment_Delete(xinfoy.ExchangeID)
                                                            System.Threading.Thread.Sleep(500)
                                                            gSettings.cWS.Service_Appointment_Create(xinfoy)
                                                            AppointmentSelected = AppointmentSelected & "OK (single item)"
                                                        Catch ex As Exception
                                                            AppointmentSelected = AppointmentSelected & "ERROR in single item - " & ex.ToString
                                                        End Try
                                                    End If
                                                Catch ex As Exception
                                                    AppointmentSelected = AppointmentSelected & "ERROR - " & ex.ToString
                                                End Try

                                                ' One log line per entry, carrying the outcome
                                                ' appended above.
                                                Log(AppointmentSelected)
                                            Next
                                        End If
                                        'Command will follow
                                    Else
                                        Log("Replace-Mail: Error - Wrong number of arguments. No action taken.")

                                        'No command follow
                                        Continue For
                                    End If

                                End If


                            ElseIf SelectedTemplate_in_Mainform.StartsWith("/replacemailx:") Then
                                'Alte / Neue Mailadresse auswerten.
                                Dim neworig As String = Mid(SelectedTemplate_in_Mainform, 15)
                                ' Command form "/replacemailx:oldpart;newpart", with a
                                ' 14-character prefix. Both addresses are derived from the user's
                                ' own mail by swapping the parts. Example with parts "old" and
                                ' "new": a mail containing "old" gives origmail = mail and a
                                ' newmail containing "new". A mail containing "new" gives an
                                ' origmail containing "old" and newmail = mail. A mail with
                                ' neither part is left out, since both addresses would equal its
                                ' own, and so is a mail containing both parts.
                                Dim splittneworig As String() = neworig.Split(";")
                                ' With a part count other than two the user is skipped, as for
                                ' /replacemail:.
                                If splittneworig.Length = 2 Then
                                    Dim origmail As String = adUser.Mail.Replace(splittneworig(1), splittneworig(0))
                                    Dim newmail As String = adUser.Mail.Replace(splittneworig(0), splittneworig(1))

                                    If (origmail = adUser.Mail Or newmail = adUser.Mail) AndAlso origmail <> newmail Then
                                        Log(String.Format("Replace-Mail for {0} -- from: {1} to: {2}", adUser.OurDisplayName, origmail, newmail))
                                        ' Runs twice, first over entries stored under the old
                                        ' address and then over those under the new one. Entries
                                        ' under either address are therefore re-created under the
                                        ' new address, with their forward fields translated.
                                        For iai As Integer = 0 To 1
                                            UserAppointments.Clear()
                                            If iai = 0 Then UserAppointments = gSettings.cWS.Service_Appointments_Get(origmail)
                                            If iai = 1 Then UserAppointments = gSettings.cWS.Service_Appointments_Get(newmail)
                                            ' The change-key list starts fresh for each of the two
                                            ' passes.
                                            Dim CheckChangeKeys As New List(Of String)

                                            For i As Integer = 0 To UserAppointments.Count - 1
                                                Dim xinfoy As UserPropertiesInfo = UserAppointments(i)
                                                Dim AppointmentSelected As String = String.Format("Replace-Mail: Appointment {0} from {1} (date {2} - {3}) -- ", i + 1, UserAppointments.Count, xinfoy.From.ToShortDateString, xinfoy.To.ToShortDateString)
                                                Try
                                                    If Not String.IsNullOrEmpty(xinfoy.ChangeKey) Then
                                                        If CheckChangeKeys.Contains(xinfoy.ChangeKey) = False Then
                                                            Try
                                                                Dim objItemId As New RecurringMasterItemId(xinfoy.ExchangeID, xinfoy.ChangeKey)
                                                                Dim myRecAppointment As Appointment = gSettings.cWS.myServiceService.GetAppointment(objItemId)
                                                                Dim myRec As Recurrence = myRecAppointment.Recurrence
                                                                Dim userData As UserPropertiesInfo = gSettings.cWS.Service_Appointment_GetByExchangeID(myRecAppointment.ItemId.Id)
                                                                userData.SAMAccountName = newmail
                                                                userData.eMail = newmail
                                                                ' Forward and ForwardDGN get the same part swap as
                                                                ' the mail; in this series path they are taken from
                                                                ' the list entry, not from the re-read record.
                                                                userData.Forward = xinfoy.Forward.Replace(splittneworig(0), splittneworig(1))
                                                                userData.ForwardDGN = xinfoy.ForwardDGN.Replace(splittneworig(0), splittneworig(1))

                                                                gSettings.cWS.Service_Appointment_Delete(myRecAppointment.ItemId.Id)

                                                                System.Threading.Thread.Sleep(500)
                                                                gSettings.cWS.Service_Appointment_Create(userData, myRec)

                                                                CheckChangeKeys.Add(xinfoy.ChangeKey)
                                                                AppointmentSelected = AppointmentSelected & "OK (recurring master item)"
                                                            Catch exx As ServiceRequestException
                                                            Catch ex As Exception
                                                                AppointmentSelected = AppointmentSelected & "ERROR in recurring item - " & ex.ToString
                                                            End Try
                                                        Else
                                                            AppointmentSelected = AppointmentSelected & "Skipped - recurring master already processed."
                                                        End If
                                                    Else
                                                        Try
                                                            xinfoy = gSettings.cWS.Service_Appointment_GetByExchangeID(xinfoy.ExchangeID)
                                                            xinfoy.SAMAccountName = newmail
                                                            xinfoy.eMail = newmail
                                                            ' In the single-item path the swap is applied to the
                                                            ' re-read record's own forward fields.
                                                            xinfoy.Forward = xinfoy.Forward.Replace(splittneworig(0), splittneworig(1))
                                                            xinfoy.ForwardDGN = xinfoy.ForwardDGN.Replace(splittneworig(0), splittneworig(1))

                                                            gSettings.cWS.Service_Appointment_Delete(xinfoy.ExchangeID)

                                                            System.Threading.Thread.Sleep(500)
                                                            gSettings.cWS.Service_Appointment_Create(xinfoy)
                                                            AppointmentSelected = AppointmentSelected & "OK (single item)"
                                                        Catch ex As Exception
                                                            AppointmentSelected = AppointmentSelected & "ERROR in single item - " & ex.ToString
                                                        End Try
                                                    End If
                                                Catch ex As Exception
                                                    AppointmentSelected = AppointmentSelected & "ERROR - " & ex.ToString
                                                End Try

                                                Log(AppointmentSelected)
                                            Next
                                        Next
                                    End If
                                    'Command will follow
                                Else
                                    Log("Replace-Mail: Error - Wrong number of arguments. No action taken.")

                                    'No command follow
                                    Continue For
                                End If

                            ElseIf SelectedTemplate_in_Mainform.StartsWith("/resave") Then
                                ' Any text starting with /resave deletes and re-creates every
                                ' entry of this user under the user's own mail, with the same
                                ' series and single-item handling as the replace commands.
                                Log("ReSave")
                                UserAppointments.Clear()
                                UserAppointments = gSettings.cWS.Service_Appointments_Get(adUser.Mail)
                                Dim CheckChangeKeys As New List(Of String)

                                For i As Integer = 0 To UserAppointments.Count - 1
                                    Dim xinfoy As UserPropertiesInfo = UserAppointments(i)
                                    Dim AppointmentSelected As String = String.Format("Resave-Mail: Appointment {0} from {1} (date {2} - {3}) -- ", i + 1, UserAppointments.Count, xinfoy.From.ToShortDateString, xinfoy.To.ToShortDateString)
                                    Try
                                        If Not String.IsNullOrEmpty(xinfoy.ChangeKey) Then
                                            If CheckChangeKeys.Contains(xinfoy.ChangeKey) = False Then
                                                Try
                                                    Dim objItemId As New RecurringMasterItemId(xinfoy.ExchangeID, xinfoy.ChangeKey)
                                                    Dim myRecAppointment As Appointment = gSettings.cWS.myServiceService.GetAppointment(objItemId)
                                                    Dim myRec As Independentsoft.Exchange.Recurrence = myRecAppointment.Recurrence
                                                    Dim userData As UserPropertiesInfo = gSettings.cWS.Service_Appointment_GetByExchangeID(myRecAppointment.ItemId.Id)
                                                    userData.SAMAccountName = adUser.Mail
                                                    userData.eMail = adUser.Mail

                                                    gSettings.cWS.Service_Appointment_Delete(myRecAppointment.ItemId.Id)

                                                    System.Threading.Thread.Sleep(500)
                                                    gSettings.cWS.Service_Appointment_Create(userData, myRec)

                                                    CheckChangeKeys.Add(xinfoy.ChangeKey)
                                                    AppointmentSelected = AppointmentSelected & "OK (recurring master item)"
                                                Catch exx As ServiceRequestException
                                                    'Already deleted - OK
                                                Catch ex As Exception
                                                    AppointmentSelected = AppointmentSelected & "ERROR in recurring item - " & ex.ToString
                                                End Try
                                            Else
                                                AppointmentSelected = AppointmentSelected & "Skipped - recurring master already processed."
                                            End If
                                        Else
                                            Try
                                                xinfoy = gSettings.cWS.Service_Appointment_GetByExchangeID(xinfoy.ExchangeID)
                                                xinfoy.SAMAccountName = adUser.Mail
                                                xinfoy.eMail = adUser.Mail
                                                gSettings.cWS.Service_Appointment_Delete(xinfoy.ExchangeID)
                                                System.Threading.Thread.Sleep(500)
                                                gSettings.cWS.Service_Appointment_Create(xinfoy)
                                                AppointmentSelected = AppointmentSelected & "OK (single item)"
                                            Catch ex As Exception
                                                AppointmentSelected = AppointmentSelected & "ERROR in single item - " & ex.ToString
                                            End Try
                                        End If
                                    Catch ex As Exception
                                        AppointmentSelected = AppointmentSelected & "ERROR - " & ex.ToString
                                    End Try

                                    Log(AppointmentSelected)
                                Next

                            End If


                        Else
                            'No second command follow
                            Log("Replace-Mail: Error - Wrong number of arguments. No action taken.")
                            ' Continue For moves to the next user, skipping the reset, INIT,
                            ' scheduling, forced-state, list and set-back steps for this one.
                            Continue For
                        End If

                        'Get new State and Set to OOFINFO (new changekeys)
                        Log(String.Format("Reorganization Check User {0}.", adUser.OurDisplayName))
                        ' After the command handling the user's entries are loaded again, and each
                        ' is re-read from the service with the same simple and recurring split the
                        ' scheduling step uses.
                        UserAppointments.Clear()
                        UserAppointments = gSettings.cWS.Service_Appointments_Get(adUser.Mail)
                        For i As Integer = 0 To UserAppointments.Count - 1
                            Log(String.Format("Reorganization Appointment {0} von {1}.", i + 1, UserAppointments.Count))
                            Dim xinfo As UserPropertiesInfo = UserAppointments(i)
                            If String.IsNullOrEmpty(xinfo.ChangeKey) Then
                                'Simple appointment
                                xinfo = gSettings.cWS.Service_Appointment_GetByExchangeID(xinfo.ExchangeID)
                            Else
                                'Recurring appointment 
                                Dim temp As UserPropertiesInfo = UserAppointments(i)
                                temp = gSettings.cWS.Service_Appointment_GetByExchangeID(xinfo.ExchangeID)


                                'Nur die geupdateten Infos für die Werte Änderungskey, Exchangeid (bei recurring!) und Flagdonotcheckdates werden geändert.
                                temp.From = xinfo.From
                                temp.To = xinfo.To
                                temp.Switchfrom = xinfo.Switchfrom

                                xinfo = temp
                            End If

                        Next
                    End If


                    ' Reset step. A user whose state now reads 1 or 2 is switched to disabled,
                    ' checked, optionally nudged through the reset account, and switched back with
                    ' up to three attempts. If the state still reads 0 afterwards, a report goes
                    ' to EndWithSendEMailReport. A user already at 0 is left alone.
                    If ResetOOFState Then
                        '###############################################################################################################
                        'Reset Funktion
                        'Voraussetzungen für Reset ist, dass Exchange Counter und External Reply auf "Leer" gesetzt sind
                        '###############################################################################################################
                        If adUser.OofSettings.State = 1 Then
                            Log(String.Format("Reseting Out-of-Office state 200x"))

                            ' Only the state changes on the object just read, so replies, audience
                            ' and duration go back unchanged apart from the line-break cleanup
                            ' below.
                            adUser.OofSettings.State = 0 'Set to Diabled
                            Try
                                ' Line breaks are normalized before the save: LF characters are
                                ' removed, then each CR becomes Environment.NewLine. Example on
                                ' Windows: CR LF becomes CR, then CR LF again, while a lone LF
                                ' disappears. A reply that is Nothing throws here, is only logged,
                                ' and the save goes ahead.
                                adUser.OofSettings.ExternalReply.Message = adUser.OofSettings.ExternalReply.Message.Replace(ChrW(10), "")
                                adUser.OofSettings.ExternalReply.Message = adUser.OofSettings.ExternalReply.Message.Replace(ChrW(13), Environment.NewLine)
                            Catch ex As Exception
                                Log(String.Format("External-Reply NOTHING"))
                            End Try
                            Try
                                adUser.OofSettings.InternalReply.Message = adUser.OofSettings.InternalReply.Message.Replace(ChrW(10), "")
                                adUser.OofSettings.InternalReply.Message = adUser.OofSettings.InternalReply.Message.Replace(ChrW(13), Environment.NewLine)
                            Catch ex As Exception
                                Log(String.Format("Internal-Reply NOTHING"))
                            End Try

                            myUserResource.SetOofSettings(adUser.OofSettings, gSettings.d)

                            'Check OOF for correct State
                            Delay(DelayTime)
                            ' Read back after a DelayTime wait to confirm the disabled state; the
                            ' result is only logged, not enforced.
                            adUser.OofSettings = myUserResource.GetOofSettings(False, gSettings.d)
                            Log("Out-of-Office state -- Should be Disabled: " & adUser.OofSettings.State.ToString & " Delay: " & DelayTime.ToString)
                            '4.3 Wird gesetzt um verworrene Zustände zu vermeiden...
                            Delay(DelayTime)

                            'Check OOF for correct State


                            If gSettings.d.ResetOnResetAccount = True Then
                                ' With ResetOnResetAccount, the reset account's own state is
                                ' flipped to another value and restored with two writes in a row:
                                ' disabled to enabled and back, enabled to disabled and back, or
                                ' scheduled to disabled and back. Any failure is logged and this
                                ' user's reset continues.
                                Try
                                    Log(String.Format("Out-of-Office state -- Change Temporary User: {0}", gSettings.d.ResetAccount))
                                    Dim xxuser As User = myADcontroller.GetUserBysAMAccountName(gSettings.d.ResetAccount)
                                    Dim mySecUserResource As New UserResource(xxuser)
                                    Dim mysettingx As Independentsoft.Exchange.OutOfOffice = mySecUserResource.GetOofSettings(False, gSettings.d)

                                    Select Case mysettingx.State
                                        Case Independentsoft.Exchange.OutOfOfficeState.Disabled
                                            mysettingx.State = Independentsoft.Exchange.OutOfOfficeState.Enabled
                                            mySecUserResource.SetOofSettings(mysettingx, gSettings.d)
                                            mysettingx.State = Independentsoft.Exchange.OutOfOfficeState.Disabled
                                            mySecUserResource.SetOofSettings(mysettingx, gSettings.d)
                                        Case Independentsoft.Exchange.OutOfOfficeState.Enabled
                                            mysettingx.State = Independentsoft.Exchange.OutOfOfficeState.Disabled
                                            mySecUserResource.SetOofSettings(mysettingx, gSettings.d)
                                            mysettingx.State = Independentsoft.Exchange.OutOfOfficeState.Enabled
                                            mySecUserResource.SetOofSettings(mysettingx, gSettings.d)
                                        Case Independentsoft.Exchange.OutOfOfficeState.Scheduled
                                            mysettingx.State = Independentsoft.Exchange.OutOfOfficeState.Disabled
                                            mySecUserResource.SetOofSettings(mysettingx, gSettings.d)
                                            mysettingx.State = Independentsoft.Exchange.OutOfOfficeState.Scheduled
                                            mySecUserResource.SetOofSettings(mysettingx, gSettings.d)
                                    End Select
                                    Log(String.Format("Out-of-Office state -- Change Temporary User: {0} done", gSettings.d.ResetAccount))
                                Catch ex As Exception
                                    Log(String.Format("ERROR TempUser: {0}", ex.ToString))
                                End Try
                            End If

                            ' Up to three attempts. Each sets state 1, optionally forces
                            ' ExternalAudience 2, writes and reads back, and the loop ends once
                            ' the read-back is not 0. From the second attempt on, two-second waits
                            ' precede the write and the read. Trace: itemp 1 fails and becomes 2,
                            ' 2 fails and becomes 3, 3 fails and becomes 4, so the loop ends with
                            ' state 0.
                            Dim itemp As Integer = 1
                            Do
                                adUser.OofSettings.State = 1 'Disabled > Delay(DelayTime) > Enabled
                                If gSettings.d.chkForceIntExtAtreset = True Then
                                    Log("Out-of-Office FORCE ExternalAudience.All")
                                    adUser.OofSettings.ExternalAudience = 2 'All = Extern
                                End If

                                Log("Out-of-Office TryTime: " & itemp.ToString)
                                If itemp > 1 Then
                                    Delay(2)
                                End If
                                myUserResource.SetOofSettings(adUser.OofSettings, gSettings.d)
                                'Check OOF for correct State
                                If itemp > 1 Then
                                    Delay(2)
                                End If
                                adUser.OofSettings = myUserResource.GetOofSettings(False, gSettings.d)
                                Log(String.Format("Out-of-Office state -- Should be Enabled: {0}", adUser.OofSettings.State.ToString))
                                If Not adUser.OofSettings.State = 0 Then Exit Do
                                itemp = itemp + 1

                            Loop Until itemp > 3


                            ' Still 0 after all attempts: the login is handed to
                            ' EndWithSendEMailReport with a reset-normal message.
                            If adUser.OofSettings.State = 0 Then
                                'Problem - Fehlereport an Admin
                                EndWithSendEMailReport("user: " & adUser.Login & " Wrong State in OOF-Manager (Reset: Normal)", gSettings.d)
                            End If
                        End If

                        ' Evaluated on the state as it stands now, after the block above.
                        If adUser.OofSettings.State = 2 Then
                            Log(String.Format("Reseting SCHEDULED Out-of-Office state"))
                            ' oooff keeps a reference to the settings object held now, which still
                            ' carries the scheduled duration. adUser.OofSettings is replaced by
                            ' the read-back below, and the retry loop copies the duration from
                            ' oooff so the schedule is restored.
                            Dim oooff As Independentsoft.Exchange.OutOfOffice = adUser.OofSettings
                            adUser.OofSettings.State = 0 'Set to Diabled
                            myUserResource.SetOofSettings(adUser.OofSettings, gSettings.d)

                            'Check OOF for correct State
                            adUser.OofSettings = myUserResource.GetOofSettings(False, gSettings.d)
                            ' Unlike the state 1 branch, this read-back happens without a
                            ' preceding wait; DelayTime is waited only afterwards.
                            Log("Out-of-Office state -- Should be Disabled: " & adUser.OofSettings.State.ToString & " Delay: " & DelayTime.ToString)
                            '4.3 Wird gesetzt um verworrene Zustände zu vermeiden...
                            Delay(DelayTime)

                            'Check OOF for correct State
                            If gSettings.d.ResetOnResetAccount = True Then
                                Try
                                    Log(String.Format("Out-of-Office state -- Change Temporary User: {0}", gSettings.d.ResetAccount))
                                    Dim xxuser As User = myADcontroller.GetUserBysAMAccountName(gSettings.d.ResetAccount)
                                    Dim mySecUserResource As New UserResource(xxuser)
                                    Dim mysettingx As Independentsoft.Exchange.OutOfOffice = mySecUserResource.GetOofSettings(False, gSettings.d)

                                    Select Case mysettingx.State
                                        Case Independentsoft.Exchange.OutOfOfficeState.Disabled
                                            mysettingx.State = Independentsoft.Exchange.OutOfOfficeState.Enabled
                                            mySecUserResource.SetOofSettings(mysettingx, gSettings.d)
                                            mysettingx.State = Independentsoft.Exchange.OutOfOfficeState.Disabled
                                            mySecUserResource.SetOofSettings(mysettingx, gSettings.d)
                                        Case Independentsoft.Exchange.OutOfOfficeState.Enabled
                                            mysettingx.State = Independentsoft.Exchange.OutOfOfficeState.Disabled
                                            mySecUserResource.SetOofSettings(mysettingx, gSettings.d)
                                            mysettingx.State = Independentsoft.Exchange.OutOfOfficeState.Enabled
                                            mySecUserResource.SetOofSettings(mysettingx, gSettings.d)
                                        Case Independentsoft.Exchange.OutOfOfficeState.Scheduled
                                            mysettingx.State = Independentsoft.Exchange.OutOfOfficeState.Disabled
                                            mySecUserResource.SetOofSettings(mysettingx, gSettings.d)
                                            mysettingx.State = Independentsoft.Exchange.OutOfOfficeState.Scheduled
                                            mySecUserResource.SetOofSettings(mysettingx, gSettings.d)
                                    End Select
                                    Log(String.Format("Out-of-Office state -- Change Temporary User: {0} done", gSettings.d.ResetAccount))
                                Catch ex As Exception
                                    Log(String.Format("ERROR TempUser Scheduled: {0}", ex.ToString))
                                End Try
                            End If

                            ' Same three-attempt loop as above, but it sets state 2 and restores
                            ' the earlier Duration on every attempt.
                            Dim itemp As Integer = 1
                            Do
                                adUser.OofSettings.State = 2 'Disabled > Delay(DelayTime) > Enabled
                                adUser.OofSettings.Duration = oooff.Duration
                                If gSettings.d.chkForceIntExtAtreset = True Then
                                    Log("Out-of-Office FORCE ExternalAudience.All")
                                    adUser.OofSettings.ExternalAudience = 2 'All = Extern
                                End If
                                Log("Out-of-Office TryTime: " & itemp.ToString)
                                If itemp > 1 Then
                                    Delay(2)
                                End If
                                myUserResource.SetOofSettings(adUser.OofSettings, gSettings.d)
                                'Check OOF for correct State
                                If itemp > 1 Then
                                    Delay(2)
                                End If
                                adUser.OofSettings = myUserResource.GetOofSettings(False, gSettings.d)
                                Log(String.Format("Out-of-Office state -- Should be Enabled: {0}", adUser.OofSettings.State.ToString))
                                If Not adUser.OofSettings.State = 0 Then Exit Do
                                itemp = itemp + 1

                            Loop Until itemp > 3

                            ' Still 0: handed to EndWithSendEMailReport with a reset-scheduled
                            ' message.
                            If adUser.OofSettings.State = 0 Then
                                'Problem - Fehlereport an Admin
                                EndWithSendEMailReport("user: " & adUser.Login & " Wrong State in OOF-Manager (Reset: Scheduled)", gSettings.d)
                            End If

                        End If
                    End If

                    'Init
                    If InitOOFState Then
                        ' INIT step. The main form's template is expanded for a record covering
                        ' today only, and the texts replace both replies; the state is written
                        ' back as read. A template missing from the configured list ends the whole
                        ' run, not just this user.
                        Log("INIT - State")
                        '1. Templates abfragen!
                        Dim myInfo As New UserPropertiesInfo
                        myInfo.From = Today
                        myInfo.To = Today
                        myInfo.NoteXtnd = String.Empty
                        Dim iaCount_Is_False As Boolean = False
                        For iaCount As Integer = 0 To gSettings.d.Templates.Count - 1
                            If gSettings.d.Templates(iaCount).ToLower = SelectedTemplate_in_Mainform.ToLower Then
                                iaCount_Is_False = True
                                Templine = gSettings.cWS.Service_Template_Read(SelectedTemplate_in_Mainform)
                                Log(String.Format("Template-loaded: {0}", SelectedTemplate_in_Mainform))
                                Exit For
                            End If
                        Next
                        If Not iaCount_Is_False Then
                            Log(String.Format("Template-Error (NOT FOUND): {0}", SelectedTemplate_in_Mainform))
                            ' Return leaves DoWork, so the remaining users, the list storing and
                            ' the temp cleanup are skipped.
                            Return
                        End If

                        'Übergabe von Templine
                        ' Emptied so ReplaceTextVariables gets no appointments left by an
                        ' earlier step or user.
                        UserAppointments.Clear()
                        ' The boolean argument differs between the two calls: here True produces
                        ' the text stored as internal reply and False the external one.
                        Dim OutOfOfficeNewInternal As String = myUserResource.ReplaceTextVariables(Templine, UserAppointments, New ForwardInfo, myInfo, True, gSettings.d)
                        Dim OutOfOfficeNewExternal As String = myUserResource.ReplaceTextVariables(Templine, UserAppointments, New ForwardInfo, myInfo, False, gSettings.d)
                        Dim INITswitchDoNothing As Boolean = True
                        ' When INITswitchDoNothing is True the texts are applied;
                        ' IgnoreAbsenceUsers turns it off for users whose state is not disabled.
                        If IgnoreAbsenceUsers AndAlso adUser.OofSettings.State <> OutOfOfficeState.Disabled Then
                            INITswitchDoNothing = False
                            Log("no INIT - while state is not Disabled")
                        End If
                        If INITswitchDoNothing Then

                            'Update und Setzen
                            If Not NoMessageChange Then
                                adUser.OofSettings.ExternalReply = New ReplyBody
                                adUser.OofSettings.ExternalReply.Message = OutOfOfficeNewExternal
                                adUser.OofSettings.InternalReply = New ReplyBody
                                adUser.OofSettings.InternalReply.Message = OutOfOfficeNewInternal
                            End If
                            ' The settings are written even when NoMessageChange left them as
                            ' read, followed by a DelayTime wait.
                            myUserResource.SetOofSettings(adUser.OofSettings, gSettings.d)
                            Delay(DelayTime)
                        End If

                    End If

                    ' Scheduling step. Fast mode chooses between the temp branch (entries current
                    ' now, compared with JumInTimeTemp) and the day-based branch; otherwise the
                    ' regular branch checks all entries against today. Each branch applies at most
                    ' one entry per user, the first that passes its checks and finds its template.
                    If SetOOFState Then
                        If FastExecute Then
                            If myAppTempExecute Then
                                UserAppointments.Clear()
                                ' Only this user's current entries are loaded, into the shared
                                ' list that template expansion below also receives.
                                UserAppointments = gSettings.cWS.Service_Appointments_Get_ForNow(Now, adUser.Mail)
                                For i As Integer = 0 To UserAppointments.Count - 1
                                    Dim xinfo As UserPropertiesInfo = UserAppointments(i)
                                    ' Each entry is re-read from the service. Simple entries take
                                    ' the stored record whole. Recurring ones take the stored
                                    ' record but keep From, To and Switchfrom from the list
                                    ' occurrence, so the occurrence's own dates are checked.
                                    If String.IsNullOrEmpty(xinfo.ChangeKey) Then
                                        'Simple appointment
                                        xinfo = gSettings.cWS.Service_Appointment_GetByExchangeID(xinfo.ExchangeID)
                                    Else
                                        'Recurring appointment 
                                        Dim temp As UserPropertiesInfo = UserAppointments(i)
                                        temp = gSettings.cWS.Service_Appointment_GetByExchangeID(xinfo.ExchangeID)


                                        'Nur die geupdateten Infos für die Werte Änderungskey, Exchangeid (bei recurring!) und Flagdonotcheckdates werden geändert.
                                        temp.From = xinfo.From
                                        temp.To = xinfo.To
                                        temp.Switchfrom = xinfo.Switchfrom

                                        xinfo = temp
                                    End If

                                    Dim FEswitchHasInTime As Boolean = False
                                    ' With CheckTimeZones the window is checked in the user's time
                                    ' zone against the current UTC time. The first attempt appends
                                    ' the current hour, minute and second to JumInTimeTemp and
                                    ' parses the text with CDate; example: hour 9, minute 5,
                                    ' second 7 append 9:5:7. If parsing fails, JumInTimeTemp
                                    ' itself is passed.
                                    If CheckTimeZones Then
                                        Log("CheckIf_FastExecuteAppointment_IsInTime")
                                        Try
                                            FEswitchHasInTime = CheckIf_FastExecuteAppointment_IsInTime(xinfo, CDate(JumInTimeTemp & " " & Now.Hour & ":" & Now.Minute & ":" & Now.Second))
                                        Catch ex As Exception
                                            FEswitchHasInTime = CheckIf_FastExecuteAppointment_IsInTime(xinfo, JumInTimeTemp)
                                        End Try
                                        If FEswitchHasInTime = False Then
                                            Log(String.Format("Appointment is not in Current Timezone - Exit by CheckIf_FastExecuteAppointment_IsInTime"))
                                            ' Continue For goes to the next entry of the same
                                            ' user, not to the next user.
                                            Continue For
                                        End If

                                    Else
                                        'Get UTC Time from entr
                                        Dim MuFrom As Date = xinfo.From
                                        ' Without time-zone checks the window is built locally,
                                        ' from the From day plus the TFrom time and the To day
                                        ' plus the TTo time, then compared with JumInTimeTemp.
                                        ' Example: From day D with TFrom 08:30 starts at D 08:30.
                                        ' A time value without a colon makes the index lookup
                                        ' throw, which the per-user handler catches.
                                        If Not String.IsNullOrEmpty(xinfo.TFrom) Then
                                            'Nur Zutreffend wenn Switchfullday angeklickt ist
                                            Dim iUP As String() = Split(xinfo.TFrom, ":")
                                            Dim iHourFrom As Integer = CInt(iUP(0))
                                            Dim iMinutesFrom As Integer = CInt(iUP(1))

                                            MuFrom = New Date(xinfo.From.Ticks).Date.AddHours(iHourFrom).AddMinutes(iMinutesFrom)
                                        End If

                                        Dim MuTo As Date = xinfo.To
                                        If Not String.IsNullOrEmpty(xinfo.TTo) Then
                                            'Nur Zutreffend wenn Switchfullday angeklickt ist
                                            Dim iToA As String() = Split(xinfo.TTo, ":")
                                            Dim iHourTo As Integer = CInt(iToA(0))
                                            Dim iMinutesTo As Integer = CInt(iToA(1))
                                            MuTo = New Date(xinfo.To.Ticks).Date.AddHours(iHourTo).AddMinutes(iMinutesTo)
                                        End If

                                        If MuFrom <= JumInTimeTemp And MuTo >= JumInTimeTemp Then
                                            'Should process this one - In Time
                                            FEswitchHasInTime = True
                                        End If
                                    End If

                                    ' The entry must be marked out of office and lie in the
                                    ' window; only appointment type 0 is applied, and other types
                                    ' go on to the next entry.
                                    If xinfo.OutOfOffice Then
                                        'UserAppointments sollen nur bei aktivem Outofoffice bearbeitet werden...

                                        If FEswitchHasInTime = True Then
                                            'Nur für appointmenttyp = 0
                                            If xinfo.AppointmentType <> 0 Then
                                                Log(String.Format("Ignore while Appointmenttype <>0"))
                                                Continue For
                                            End If
                                            'Get UTC Time from entries
                                            Dim myIStartUp As Boolean = False
                                            ' With a start time the entry becomes a scheduled
                                            ' period: From and To get their hour:minute times and
                                            ' are converted with ToUniversalTime. The ticks copy
                                            ' has unspecified kind, so it is treated as
                                            ' server-local time. Example: on a UTC+1 server, From
                                            ' day D with TFrom 08:00 becomes D 07:00 UTC. Without
                                            ' TFrom the state is simply enabled.
                                            If Not String.IsNullOrEmpty(xinfo.TFrom) Then
                                                myIStartUp = True
                                                Dim iUP As String() = Split(xinfo.TFrom, ":")
                                                Dim iHourFrom As Integer = CInt(iUP(0))
                                                Dim iMinutesFrom As Integer = CInt(iUP(1))
                                                xinfo.From = New Date(xinfo.From.Ticks).Date.AddHours(iHourFrom).AddMinutes(iMinutesFrom).ToUniversalTime

                                                Dim iToA As String() = Split(xinfo.TTo, ":")
                                                Dim iHourTo As Integer = CInt(iToA(0))
                                                Dim iMinutesTo As Integer = CInt(iToA(1))

                                                xinfo.To = New Date(xinfo.To.Ticks).Date.AddHours(iHourTo).AddMinutes(iMinutesTo).ToUniversalTime
                                            Else
                                                myIStartUp = False
                                            End If

                                            Log(String.Format("myAppTempExecute - Setting scheduled date from {0} to {1}. ", xinfo.From, xinfo.To))
                                            Dim myForwardinfo As New ForwardInfo

                                            ' Forwarding data is filled only when the entry names
                                            ' a forward target; otherwise an empty ForwardInfo
                                            ' reaches SetForwardInfo later. A failing lookup here
                                            ' has no local handler and ends this user's
                                            ' processing.
                                            If Not String.IsNullOrEmpty(xinfo.Forward) Then
                                                ' check if user has only and exact match / if no user found then forward info ignored
                                                myForwardinfo.AltRecipient = myADcontroller.GetForwardUserBysAMAccountName(xinfo) 'work
                                                Log(String.Format("FE SetOOFState 1"))
                                                myForwardinfo.DeliverAndRedirect = xinfo.ToMeToo
                                                Log(String.Format("FE SetOOFState 2"))
                                                myForwardinfo.InfoOnly = xinfo.ForwardInfoOnly
                                            End If
                                            Log(String.Format("FE SetOOFState 3"))


                                            Dim TemplineOut As String = String.Empty
                                            Dim TemplineInt As String = String.Empty
                                            Dim Templineused As String = String.Empty

                                            ' Template choice: the entry's own template when set,
                                            ' otherwise the one CheckforOtherTemplate picks from
                                            ' the group list for this user. The name must appear
                                            ' in the configured templates, ignoring case, or the
                                            ' entry is skipped. The second path overwrites the
                                            ' shared Templine.
                                            If Not String.IsNullOrEmpty(xinfo.Template) Then
                                                Templineused = xinfo.Template
                                                Log("Use Template set in INFO: " & Templineused)
                                                Dim TemplineTmp As String = String.Empty
                                                Dim CheckTemplintime As Boolean = False
                                                For iai As Integer = 0 To gSettings.d.Templates.Count - 1
                                                    If gSettings.d.Templates(iai).ToLower = Templineused.ToLower Then
                                                        CheckTemplintime = True
                                                        TemplineTmp = gSettings.cWS.Service_Template_Read(Templineused)
                                                        Log(String.Format("Template-loaded: {0}", Templineused))
                                                        Exit For
                                                    End If
                                                Next
                                                If Not CheckTemplintime Then
                                                    Log(String.Format("Template-Error (NOT FOUND): {0}", Templineused))
                                                    Continue For
                                                End If
                                                ' Both replies are expanded with the user's loaded
                                                ' entries, the forward data and this entry; True
                                                ' yields the text stored as external reply and False
                                                ' the internal one.
                                                TemplineOut = myUserResource.ReplaceTextVariables(TemplineTmp, UserAppointments, myForwardinfo, xinfo, True, gSettings.d)
                                                TemplineInt = myUserResource.ReplaceTextVariables(TemplineTmp, UserAppointments, myForwardinfo, xinfo, False, gSettings.d)
                                            Else
                                                Templineused = CheckforOtherTemplate(adUser, gSettings.d.GroupInfoList)
                                                Dim CheckTemplintime As Boolean = False
                                                For iai As Integer = 0 To gSettings.d.Templates.Count - 1
                                                    If gSettings.d.Templates(iai).ToLower = Templineused.ToLower Then
                                                        CheckTemplintime = True
                                                        Templine = gSettings.cWS.Service_Template_Read(Templineused)
                                                        Log(String.Format("Template-loaded: {0}", Templineused))
                                                        Exit For
                                                    End If
                                                Next
                                                If Not CheckTemplintime Then
                                                    Log(String.Format("Template-Error (NOT FOUND): {0}", Templineused))
                                                    Continue For
                                                End If
                                                TemplineOut = myUserResource.ReplaceTextVariables(Templine, UserAppointments, myForwardinfo, xinfo, True, gSettings.d)
                                                TemplineInt = myUserResource.ReplaceTextVariables(Templine, UserAppointments, myForwardinfo, xinfo, False, gSettings.d)
                                            End If


                                            ' Enabled is set first and then decided again below:
                                            ' Scheduled with the UTC Duration when a start time
                                            ' exists, otherwise Enabled.
                                            adUser.OofSettings.State = Independentsoft.Exchange.OutOfOfficeState.Enabled
                                            Log(String.Format("FE SetOOFState 4"))

                                            If myIStartUp Then
                                                'Starttime found
                                                adUser.OofSettings.State = Independentsoft.Exchange.OutOfOfficeState.Scheduled
                                                adUser.OofSettings.Duration.StartTime = xinfo.From
                                                adUser.OofSettings.Duration.EndTime = xinfo.To
                                            Else
                                                adUser.OofSettings.State = Independentsoft.Exchange.OutOfOfficeState.Enabled
                                            End If

                                            If Not NoMessageChange Then
                                                Log(String.Format("FE SetOOFState 5"))
                                                adUser.OofSettings.ExternalReply = New ReplyBody
                                                adUser.OofSettings.ExternalReply.Message = TemplineOut
                                                adUser.OofSettings.InternalReply = New ReplyBody
                                                adUser.OofSettings.InternalReply.Message = TemplineInt
                                            End If
                                            Log(String.Format("FE SetOOFState 6"))
                                            ' ExtSend maps 2 to All, 1 to Known and any other
                                            ' value to None.
                                            If xinfo.ExtSend = 2 Then
                                                Log("Out-of-Office State ExternalAudience.All")
                                                adUser.OofSettings.ExternalAudience = ExternalAudience.All 'intern + extern
                                            ElseIf xinfo.ExtSend = 1 Then
                                                Log("Out-of-Office State ExternalAudience.Known")
                                                adUser.OofSettings.ExternalAudience = ExternalAudience.Known 'intern
                                            Else
                                                Log("Out-of-Office State ExternalAudience.None")
                                                adUser.OofSettings.ExternalAudience = ExternalAudience.None 'all
                                            End If
                                            ' This branch always writes the settings, without
                                            ' comparing them with the previous values.
                                            myUserResource.SetOofSettings(adUser.OofSettings, gSettings.d)
                                            Log(String.Format("FE SetOOFState 7"))
                                            ' Forwarding is touched only when the user may change
                                            ' it: InfoOnly clears any forward, otherwise the
                                            ' forward data, possibly empty, is set.
                                            If adUser.CanChangeForwarding(gSettings.d) Then
                                                Log(String.Format("FE SetOOFState 8"))
                                                If myForwardinfo.InfoOnly Then
                                                    myUserResource.ResetForwardInfo()
                                                    Log(String.Format("Forwarding reset. Info only is set"))
                                                Else
                                                    myUserResource.SetForwardInfo(myForwardinfo, gSettings.d)
                                                    Log(String.Format("Forwarding changed"))
                                                End If
                                            Else
                                                Log(String.Format("Forwarding skipped"))
                                            End If

                                            ' Only the first qualifying entry is applied; the
                                            ' user's remaining entries are not looked at.
                                            Exit For
                                        End If
                                    End If
                                Next
                            Else
                                ' Day-based fast branch: optimal mode checks today, plain fast
                                ' mode the date AddWorkingDays gives for one day after today. All
                                ' stored entries of the user are loaded, not only that day's.
                                Dim ExecuteDay As Date = AddWorkingDays(Today, 1)
                                If myAppOptimalExecute Then
                                    ExecuteDay = Today
                                End If

                                UserAppointments.Clear()
                                UserAppointments = gSettings.cWS.Service_Appointments_Get(adUser.Mail)
                                For i As Integer = 0 To UserAppointments.Count - 1
                                    Dim xinfo As UserPropertiesInfo = UserAppointments(i)
                                    If String.IsNullOrEmpty(xinfo.ChangeKey) Then
                                        'Simple appointment
                                        xinfo = gSettings.cWS.Service_Appointment_GetByExchangeID(xinfo.ExchangeID)
                                    Else
                                        'Recurring appointment 
                                        Dim temp As UserPropertiesInfo = UserAppointments(i)
                                        temp = gSettings.cWS.Service_Appointment_GetByExchangeID(xinfo.ExchangeID)


                                        'Nur die geupdateten Infos für die Werte Änderungskey, Exchangeid (bei recurring!) und Flagdonotcheckdates werden geändert.
                                        temp.From = xinfo.From
                                        temp.To = xinfo.To
                                        temp.Switchfrom = xinfo.Switchfrom

                                        xinfo = temp
                                    End If

                                    Dim FEswitchHasInTime As Boolean = False
                                    If CheckTimeZones Then
                                        Log("CheckIf_FastExecuteAppointment_IsInTime")
                                        ' The date text plus the current time is parsed with
                                        ' CDate. Unlike the temp branch there is no fallback, so a
                                        ' parse failure goes to the per-user handler. A False
                                        ' result is only logged, and the entry is then skipped
                                        ' below because FEswitchHasInTime stays False.
                                        FEswitchHasInTime = CheckIf_FastExecuteAppointment_IsInTime(xinfo, CDate(ExecuteDay & " " & Now.Hour & ":" & Now.Minute & ":" & Now.Second))
                                        If FEswitchHasInTime = False Then
                                            Log(String.Format("Appointment is not in Current Timezone - Exit by CheckIf_FastExecuteAppointment_IsInTime"))
                                        End If

                                    Else
                                        ' Without time-zone checks the day must lie within From to
                                        ' To. ExecuteDay is midnight, so an entry whose From
                                        ' carries a later time on that same day fails.
                                        If xinfo.From <= ExecuteDay And xinfo.To >= ExecuteDay Then
                                            'Should process this one
                                            FEswitchHasInTime = True
                                        End If
                                    End If

                                    If xinfo.OutOfOffice Then
                                        'UserAppointments sollen nur bei aktivem Outofoffice bearbeitet werden...
                                        If FEswitchHasInTime = True Then
                                            ' Snapshot of the settings as read, copied field by
                                            ' field into a new object, so the comparison after the
                                            ' changes still sees the old values while
                                            ' adUser.OofSettings is changed in place.
                                            Dim myOOF As New Independentsoft.Exchange.OutOfOffice

                                            myOOF.Duration = New Independentsoft.Exchange.TimeDuration(adUser.OofSettings.Duration.StartTime, adUser.OofSettings.Duration.EndTime)
                                            myOOF.ExternalAudience = adUser.OofSettings.ExternalAudience
                                            myOOF.ExternalReply = New ReplyBody
                                            myOOF.ExternalReply.Language = adUser.OofSettings.ExternalReply.Language
                                            myOOF.ExternalReply.Message = adUser.OofSettings.ExternalReply.Message
                                            myOOF.InternalReply = New ReplyBody
                                            myOOF.InternalReply.Language = adUser.OofSettings.InternalReply.Language
                                            myOOF.InternalReply.Message = adUser.OofSettings.InternalReply.Message
                                            myOOF.State = adUser.OofSettings.State

                                            'Nur für appointmenttyp = 0
                                            If xinfo.AppointmentType <> 0 Then
                                                Log(String.Format("Ignore while Appointmenttype <>0"))
                                                Continue For
                                            End If
                                            'Get UTC Time from entries
                                            Dim myIOOFStartup As Boolean = False
                                            If Not String.IsNullOrEmpty(xinfo.TFrom) Then
                                                myIOOFStartup = True
                                                Dim iUP As String() = Split(xinfo.TFrom, ":")
                                                Dim iHourFrom As Integer = CInt(iUP(0))
                                                Dim iMinutesFrom As Integer = CInt(iUP(1))
                                                xinfo.From = New Date(xinfo.From.Ticks).Date.AddHours(iHourFrom).AddMinutes(iMinutesFrom).ToUniversalTime

                                                Dim iToA As String() = Split(xinfo.TTo, ":")
                                                Dim iHourTo As Integer = CInt(iToA(0))
                                                Dim iMinutesTo As Integer = CInt(iToA(1))

                                                xinfo.To = New Date(xinfo.To.Ticks).Date.AddHours(iHourTo).AddMinutes(iMinutesTo).ToUniversalTime

                                            Else
                                                myIOOFStartup = False
                                            End If



                                            Log(String.Format("SetOOFState - Setting scheduled date from {0} to {1}. ", xinfo.From, xinfo.To))
                                            Dim myForwardinfo As New ForwardInfo

                                            If Not String.IsNullOrEmpty(xinfo.Forward) Then
                                                Log(String.Format("SFE - SetOOFState 0"))
                                                ' check if user has only and exact match / if no user found then forward info ignored
                                                Try
                                                    ' Here a failing forward lookup is caught and
                                                    ' logged, leaving the forward data partly filled,
                                                    ' and the entry is still applied.
                                                    myForwardinfo.AltRecipient = myADcontroller.GetForwardUserBysAMAccountName(xinfo) 'work
                                                    Log(String.Format("SFE - SetOOFState 1"))
                                                    myForwardinfo.DeliverAndRedirect = xinfo.ToMeToo
                                                    Log(String.Format("SFE - SetOOFState 2"))
                                                    myForwardinfo.InfoOnly = xinfo.ForwardInfoOnly
                                                Catch ex As Exception
                                                    Log(String.Format("SFE - EX in SetOOFState"))
                                                End Try

                                            End If
                                            Log(String.Format("SFE - SetOOFState 3"))


                                            Dim TemplineOut As String = String.Empty
                                            Dim TemplineInt As String = String.Empty
                                            Dim Templineused As String = String.Empty

                                            If Not String.IsNullOrEmpty(xinfo.Template) Then
                                                Templineused = xinfo.Template
                                                Log("Use Template set in INFO: " & Templineused)
                                                Dim TemplineTmp As String = String.Empty
                                                Dim CheckTemplintime As Boolean = False
                                                For iai As Integer = 0 To gSettings.d.Templates.Count - 1
                                                    If gSettings.d.Templates(iai).ToLower = Templineused.ToLower Then
                                                        CheckTemplintime = True
                                                        TemplineTmp = gSettings.cWS.Service_Template_Read(Templineused)
                                                        Log(String.Format("Template-loaded: {0}", Templineused))
                                                        Exit For
                                                    End If
                                                Next
                                                If Not CheckTemplintime Then
                                                    Log(String.Format("Template-Error (NOT FOUND): {0}", Templineused))
                                                    Continue For
                                                End If
                                                TemplineOut = myUserResource.ReplaceTextVariables(TemplineTmp, UserAppointments, myForwardinfo, xinfo, True, gSettings.d)
                                                TemplineInt = myUserResource.ReplaceTextVariables(TemplineTmp, UserAppointments, myForwardinfo, xinfo, False, gSettings.d)
                                            Else
                                                Templineused = CheckforOtherTemplate(adUser, gSettings.d.GroupInfoList)
                                                Dim CheckTemplintime As Boolean = False
                                                For iai As Integer = 0 To gSettings.d.Templates.Count - 1
                                                    If gSettings.d.Templates(iai).ToLower = Templineused.ToLower Then
                                                        CheckTemplintime = True
                                                        Templine = gSettings.cWS.Service_Template_Read(Templineused)
                                                        Log(String.Format("Template-loaded: {0}", Templineused))
                                                        Exit For
                                                    End If
                                                Next
                                                If Not CheckTemplintime Then
                                                    Log(String.Format("Template-Error (NOT FOUND): {0}", Templineused))
                                                    Continue For
                                                End If
                                                TemplineOut = myUserResource.ReplaceTextVariables(Templine, UserAppointments, myForwardinfo, xinfo, True, gSettings.d)
                                                TemplineInt = myUserResource.ReplaceTextVariables(Templine, UserAppointments, myForwardinfo, xinfo, False, gSettings.d)
                                            End If


                                            Log(String.Format("SFE - SetOOFState 4"))

                                            If myIOOFStartup Then
                                                'Starttime found
                                                adUser.OofSettings.State = Independentsoft.Exchange.OutOfOfficeState.Scheduled
                                                adUser.OofSettings.Duration.StartTime = xinfo.From
                                                adUser.OofSettings.Duration.EndTime = xinfo.To
                                            Else
                                                adUser.OofSettings.State = Independentsoft.Exchange.OutOfOfficeState.Enabled
                                            End If

                                            If Not NoMessageChange Then
                                                Log(String.Format("SFE - SetOOFState 5"))
                                                adUser.OofSettings.ExternalReply = New ReplyBody
                                                adUser.OofSettings.ExternalReply.Message = TemplineOut
                                                adUser.OofSettings.InternalReply = New ReplyBody
                                                adUser.OofSettings.InternalReply.Message = TemplineInt
                                            End If
                                            Log(String.Format("SFE - SetOOFState 6"))
                                            If xinfo.ExtSend = 2 Then
                                                Log("Out-of-Office State ExternalAudience.All")
                                                adUser.OofSettings.ExternalAudience = ExternalAudience.All 'intern + extern
                                            ElseIf xinfo.ExtSend = 1 Then
                                                Log("Out-of-Office State ExternalAudience.Known")
                                                adUser.OofSettings.ExternalAudience = ExternalAudience.Known 'intern
                                            Else
                                                Log("Out-of-Office State ExternalAudience.None")
                                                adUser.OofSettings.ExternalAudience = ExternalAudience.None 'all
                                            End If


                                            ' Unless reset mode is on, the write is skipped when
                                            ' duration, audience, both replies (language and text)
                                            ' and state all equal the snapshot, so unchanged
                                            ' mailboxes are not rewritten on every run. In reset
                                            ' mode the settings are always written.
                                            Dim XresetOOF As Boolean = True

                                            If Not ResetOOFState Then
                                                Dim AllSettingsequal As Boolean = True
                                                If Not myOOF.Duration.StartTime = adUser.OofSettings.Duration.StartTime Then AllSettingsequal = False
                                                If Not myOOF.Duration.EndTime = adUser.OofSettings.Duration.EndTime Then AllSettingsequal = False
                                                If Not myOOF.ExternalAudience = adUser.OofSettings.ExternalAudience Then AllSettingsequal = False
                                                If Not myOOF.ExternalReply.Language = adUser.OofSettings.ExternalReply.Language Then AllSettingsequal = False
                                                If Not myOOF.ExternalReply.Message = adUser.OofSettings.ExternalReply.Message Then AllSettingsequal = False
                                                If Not myOOF.InternalReply.Language = adUser.OofSettings.InternalReply.Language Then AllSettingsequal = False
                                                If Not myOOF.InternalReply.Message = adUser.OofSettings.InternalReply.Message Then AllSettingsequal = False
                                                If Not myOOF.State = adUser.OofSettings.State Then AllSettingsequal = False
                                                If AllSettingsequal Then XresetOOF = False
                                                Log("AllSettingsEqual: " & AllSettingsequal.ToString)
                                            End If

                                            If XresetOOF Then
                                                myUserResource.SetOofSettings(adUser.OofSettings, gSettings.d)
                                            Else
                                                Log("Settings equal. SKIPPED")
                                            End If
                                            Log(String.Format("SFE - SetOOFState 7"))
                                            ' Forwarding is applied even when the settings write
                                            ' was skipped.
                                            If adUser.CanChangeForwarding(gSettings.d) Then
                                                Log(String.Format("SFE - SetOOFState 8"))
                                                If myForwardinfo.InfoOnly Then
                                                    myUserResource.ResetForwardInfo()
                                                    Log(String.Format("Forwarding reset. Info only is set"))
                                                Else
                                                    myUserResource.SetForwardInfo(myForwardinfo, gSettings.d)
                                                    Log(String.Format("Forwarding changed"))
                                                End If
                                            Else
                                                Log(String.Format("Forwarding skipped"))
                                            End If

                                            ' Only the first qualifying entry is applied.
                                            Exit For
                                        End If
                                    End If
                                Next
                            End If
                        Else
                            'Regular Routine (cached)
                            Dim hasScheduledOofToday As Boolean = False

                            ' Regular branch. Every stored entry of the user is checked twice,
                            ' first on the list data and then on a fresh copy from the service.
                            ' The first entry that passes both checks and has type 0 is applied.
                            ' hasScheduledOofToday records whether one was and drives the
                            ' switch-back after the loop.
                            UserAppointments.Clear()
                            UserAppointments = gSettings.cWS.Service_Appointments_Get(adUser.Mail)
                            '1. If not out of office then break;
                            '2. Search for todays out of office.
                            ' If no todays out of office found then set user state to oof in office.
                            '3. get input from oof sink.
                            '4. set oof outlook state and forward addresses.

                            '1. If not out of office then break;
                            For i As Integer = 0 To UserAppointments.Count - 1
                                Dim xinfo As UserPropertiesInfo = UserAppointments(i)
                                Dim TimeExtensionOK As Boolean = False

                                If xinfo.OutOfOffice Then
                                    ' PRECheckIf_Appointment_IsInTime applies the same UTC window
                                    ' test as the final check, but to the list data.
                                    If CheckTimeZones Then
                                        'Verändert am 25.8.2015
                                        TimeExtensionOK = PRECheckIf_Appointment_IsInTime(xinfo, Now)
                                        If TimeExtensionOK = False Then
                                            Log(String.Format("Appointment is not in Current Timezone - Exit by PRECheckIfAppointmentIsInTime"))
                                        End If

                                    Else
                                        ' Without time-zone checks an entry counts when today lies
                                        ' within From to To, or when Switchfrom has passed and To
                                        ' is not before today; SwitchHoursOn keeps only the
                                        ' Switchfrom rule. Example: From today, To in a week,
                                        ' Switchfrom today 14:00. At 09:00 the first rule passes,
                                        ' but with SwitchHoursOn the entry is ignored until 14:00.
                                        If xinfo.From <= Today And xinfo.To >= Today Then
                                            'Should process this one
                                            TimeExtensionOK = True
                                        End If
                                        If xinfo.Switchfrom <= Now And xinfo.To >= Today Then
                                            'Should process this one
                                            TimeExtensionOK = True
                                        End If

                                        'Änderung zum scharf schalten.
                                        '29.4.2015
                                        If gSettings.d.SwitchHoursOn Then
                                            If xinfo.Switchfrom <= Now And xinfo.To >= Today Then
                                                'Should process this one
                                                TimeExtensionOK = True
                                            Else
                                                TimeExtensionOK = False
                                                Log(String.Format("Ignored Appointment From: {0} -- To: {1} -- Switch at: {2}", xinfo.From, xinfo.To, xinfo.Switchfrom))
                                            End If
                                        End If
                                    End If

                                End If

                                ' Only entries passing the pre-check are re-read; TimeExtensionOK
                                ' is then reset and the whole test repeated on the fresh data.
                                If TimeExtensionOK Then
                                    '###########################################################################################################################
                                    '# Update 5.2.6200.14 Aktuellen Datensatz aus EWS lesen, da die includende Zeiten sonst faslch interpretiert werden.
                                    '###########################################################################################################################
                                    Log("Contine after PRE-CHECK...")
                                    ' Recurring entries keep From and To from the list occurrence;
                                    ' unlike the fast branches, Switchfrom comes from the re-read
                                    ' record.
                                    If String.IsNullOrEmpty(xinfo.ChangeKey) Then
                                        'Simple appointment
                                        xinfo = gSettings.cWS.Service_Appointment_GetByExchangeID(xinfo.ExchangeID)
                                    Else
                                        'Recurring appointment 
                                        Dim temp As UserPropertiesInfo = UserAppointments(i)
                                        temp = gSettings.cWS.Service_Appointment_GetByExchangeID(xinfo.ExchangeID)


                                        'Nur die geupdateten Infos für die Werte Änderungskey, Exchangeid (bei recurring!) und Flagdonotcheckdates werden geändert.
                                        temp.From = xinfo.From
                                        temp.To = xinfo.To
                                        xinfo = temp
                                    End If
                                    TimeExtensionOK = False
                                    If xinfo.OutOfOffice Then
                                        If CheckTimeZones Then
                                            TimeExtensionOK = CheckIf_Appointment_IsInTime(xinfo, Now)
                                            If TimeExtensionOK = False Then
                                                Log(String.Format("Appointment is not in Current Timezone - Exit by CheckIfAppointmentIsInTime"))
                                            End If

                                        Else
                                            If xinfo.From <= Today And xinfo.To >= Today Then
                                                'Should process this one
                                                TimeExtensionOK = True
                                            End If
                                            If xinfo.Switchfrom <= Now And xinfo.To >= Today Then
                                                'Should process this one
                                                TimeExtensionOK = True
                                            End If

                                            'Änderung zum scharf schalten.
                                            '29.4.2015
                                            If gSettings.d.SwitchHoursOn Then
                                                If xinfo.Switchfrom <= Now And xinfo.To >= Today Then
                                                    'Should process this one
                                                    TimeExtensionOK = True
                                                Else
                                                    TimeExtensionOK = False
                                                    Log(String.Format("Ignored Appointment From: {0} -- To: {1} -- Switch at: {2}", xinfo.From, xinfo.To, xinfo.Switchfrom))
                                                End If
                                            End If
                                            '#######################################################################################################################
                                        End If


                                        If TimeExtensionOK Then
                                            ' Same field-by-field snapshot as in the day-based
                                            ' fast branch, used for the equality test before
                                            ' writing.
                                            Dim myOOF As New Independentsoft.Exchange.OutOfOffice

                                            myOOF.Duration = New Independentsoft.Exchange.TimeDuration(adUser.OofSettings.Duration.StartTime, adUser.OofSettings.Duration.EndTime)
                                            myOOF.ExternalAudience = adUser.OofSettings.ExternalAudience
                                            myOOF.ExternalReply = New ReplyBody
                                            myOOF.ExternalReply.Language = adUser.OofSettings.ExternalReply.Language
                                            myOOF.ExternalReply.Message = adUser.OofSettings.ExternalReply.Message
                                            myOOF.InternalReply = New ReplyBody
                                            myOOF.InternalReply.Language = adUser.OofSettings.InternalReply.Language
                                            myOOF.InternalReply.Message = adUser.OofSettings.InternalReply.Message
                                            myOOF.State = adUser.OofSettings.State

                                            'UserAppointments sollen nur bei aktivem Outofoffice bearbeitet werden...
                                            Log(String.Format("Process Appointment From: {0} -- To: {1} -- Switch at: {2}", xinfo.From, xinfo.To, xinfo.Switchfrom))

                                            'Nur für appointmenttyp = 0
                                            If xinfo.AppointmentType <> 0 Then
                                                Log(String.Format("Ignore while Appointmenttype <>0"))
                                                Continue For
                                            End If

                                            ' Set before the remaining checks. The end-time and
                                            ' past-end checks below clear it again when they skip
                                            ' the entry, but a missing template skips with the
                                            ' flag still True.
                                            hasScheduledOofToday = True

                                            Dim myIOOFStartup As Boolean = False
                                            If Not String.IsNullOrEmpty(xinfo.TFrom) Then
                                                myIOOFStartup = True
                                                ' With a start time and time-zone checks, the entry
                                                ' is dropped when the end of its To day at the TTo
                                                ' time, converted from the user's zone, has already
                                                ' passed.
                                                If CheckTimeZones Then
                                                    Log("CheckIfAppointmentEndTimeIsInTime")
                                                    TimeExtensionOK = CheckIf_Appointment_EndTime_IsInTime(xinfo, Now)
                                                    If TimeExtensionOK = False Then
                                                        Log(String.Format("Appointment EndTime is not in Current Timezone - Exit by CheckIfAppointmentIsInEndTimeTime"))
                                                        hasScheduledOofToday = False
                                                        Continue For
                                                    End If
                                                    Dim iUP As String() = Split(xinfo.TFrom, ":")
                                                    Dim iHourFrom As Integer = CInt(iUP(0))
                                                    Dim iMinutesFrom As Integer = CInt(iUP(1))
                                                    xinfo.From = New Date(xinfo.From.Ticks).Date.AddHours(iHourFrom).AddMinutes(iMinutesFrom).ToUniversalTime

                                                    Dim iToA As String() = Split(xinfo.TTo, ":")
                                                    Dim iHourTo As Integer = CInt(iToA(0))
                                                    Dim iMinutesTo As Integer = CInt(iToA(1))

                                                    xinfo.To = New Date(xinfo.To.Ticks).Date.AddHours(iHourTo).AddMinutes(iMinutesTo).ToUniversalTime

                                                    Log(String.Format("STANDARD - Setting scheduled date from {0} to {1}. ", xinfo.From, xinfo.To))
                                                Else
                                                    Dim iUP As String() = Split(xinfo.TFrom, ":")
                                                    Dim iHourFrom As Integer = CInt(iUP(0))
                                                    Dim iMinutesFrom As Integer = CInt(iUP(1))
                                                    xinfo.From = New Date(xinfo.From.Ticks).Date.AddHours(iHourFrom).AddMinutes(iMinutesFrom).ToUniversalTime

                                                    Dim iToA As String() = Split(xinfo.TTo, ":")
                                                    Dim iHourTo As Integer = CInt(iToA(0))
                                                    Dim iMinutesTo As Integer = CInt(iToA(1))

                                                    xinfo.To = New Date(xinfo.To.Ticks).Date.AddHours(iHourTo).AddMinutes(iMinutesTo).ToUniversalTime

                                                    'Kontrolle nach Zeitumwandlung.

                                                    Log(String.Format("STANDARD - Setting scheduled date from {0} to {1}. ", xinfo.From, xinfo.To))
                                                    ' Without time-zone checks the same past-end test
                                                    ' runs on the converted To. Example: on a UTC+1
                                                    ' server, To today with TTo 12:00 gives 11:00 UTC;
                                                    ' at 12:30 local, which is 11:30 UTC, the entry is
                                                    ' skipped.
                                                    If xinfo.To < Now.ToUniversalTime Then
                                                        Log(String.Format("Skip, because from {0} < now {1}. ", xinfo.To, Now.ToUniversalTime))
                                                        hasScheduledOofToday = False
                                                        Continue For
                                                    End If
                                                End If
                                            Else
                                                myIOOFStartup = False
                                            End If

                                            'Forward setzen
                                            Dim myForwardinfo As New ForwardInfo
                                            Log(String.Format("SetOOFState 0"))
                                            If Not String.IsNullOrEmpty(xinfo.Forward) Then
                                                ' check if user has only and exact match / if no user found then forward info ignored
                                                Try
                                                    myForwardinfo.AltRecipient = myADcontroller.GetForwardUserBysAMAccountName(xinfo) 'work
                                                    Log(String.Format("SetOOFState 1"))
                                                    myForwardinfo.DeliverAndRedirect = xinfo.ToMeToo
                                                    Log(String.Format("SetOOFState 2"))
                                                    myForwardinfo.InfoOnly = xinfo.ForwardInfoOnly
                                                Catch ex As Exception
                                                    Log(ex.ToString)
                                                End Try

                                            End If
                                            Log(String.Format("SetOOFState 3"))


                                            Dim TemplineOut As String = String.Empty
                                            Dim TemplineInt As String = String.Empty
                                            Dim Templineused As String = String.Empty

                                            ' Same template choice as in the fast branches; a
                                            ' missing template skips the entry.
                                            If Not String.IsNullOrEmpty(xinfo.Template) Then
                                                Templineused = xinfo.Template
                                                Log("Use Template set in INFO: " & Templineused)
                                                Dim TemplineTmp As String = String.Empty
                                                Dim CheckTemplintime As Boolean = False
                                                For iai As Integer = 0 To gSettings.d.Templates.Count - 1
                                                    If gSettings.d.Templates(iai).ToLower = Templineused.ToLower Then
                                                        CheckTemplintime = True
                                                        TemplineTmp = gSettings.cWS.Service_Template_Read(Templineused)
                                                        Log(String.Format("Template-loaded: {0}", Templineused))
                                                        Exit For
                                                    End If
                                                Next
                                                If Not CheckTemplintime Then
                                                    Log(String.Format("Template-Error (NOT FOUND): {0}", Templineused))
                                                    Continue For
                                                End If
                                                TemplineOut = myUserResource.ReplaceTextVariables(TemplineTmp, UserAppointments, myForwardinfo, xinfo, True, gSettings.d)
                                                TemplineInt = myUserResource.ReplaceTextVariables(TemplineTmp, UserAppointments, myForwardinfo, xinfo, False, gSettings.d)
                                            Else
                                                Templineused = CheckforOtherTemplate(adUser, gSettings.d.GroupInfoList)
                                                Dim CheckTemplintime As Boolean = False
                                                For iai As Integer = 0 To gSettings.d.Templates.Count - 1
                                                    If gSettings.d.Templates(iai).ToLower = Templineused.ToLower Then
                                                        CheckTemplintime = True
                                                        Templine = gSettings.cWS.Service_Template_Read(Templineused)
                                                        Log(String.Format("Template-loaded: {0}", Templineused))
                                                        Exit For
                                                    End If
                                                Next
                                                If Not CheckTemplintime Then
                                                    Log(String.Format("Template-Error (NOT FOUND): {0}", Templineused))
                                                    Continue For
                                                End If
                                                TemplineOut = myUserResource.ReplaceTextVariables(Templine, UserAppointments, myForwardinfo, xinfo, True, gSettings.d)
                                                TemplineInt = myUserResource.ReplaceTextVariables(Templine, UserAppointments, myForwardinfo, xinfo, False, gSettings.d)
                                            End If


                                            Log(String.Format("SetOOFState 4"))

                                            If myIOOFStartup Then
                                                'Starttime found
                                                adUser.OofSettings.Duration.StartTime = xinfo.From
                                                adUser.OofSettings.Duration.EndTime = xinfo.To
                                                adUser.OofSettings.State = Independentsoft.Exchange.OutOfOfficeState.Scheduled
                                            Else
                                                adUser.OofSettings.State = Independentsoft.Exchange.OutOfOfficeState.Enabled
                                            End If

                                            If Not NoMessageChange Then
                                                Log(String.Format("SetOOFState 5"))
                                                adUser.OofSettings.ExternalReply = New ReplyBody
                                                adUser.OofSettings.ExternalReply.Message = TemplineOut
                                                adUser.OofSettings.InternalReply = New ReplyBody
                                                adUser.OofSettings.InternalReply.Message = TemplineInt
                                            End If
                                            Log(String.Format("SetOOFState 6"))
                                            If xinfo.ExtSend = 2 Then
                                                Log("Out-of-Office State ExternalAudience.All")
                                                adUser.OofSettings.ExternalAudience = ExternalAudience.All 'intern + extern
                                            ElseIf xinfo.ExtSend = 1 Then
                                                Log("Out-of-Office State ExternalAudience.Known")
                                                adUser.OofSettings.ExternalAudience = ExternalAudience.Known 'intern
                                            Else
                                                Log("Out-of-Office State ExternalAudience.None")
                                                adUser.OofSettings.ExternalAudience = ExternalAudience.None 'all
                                            End If


                                            Dim XresetOOF As Boolean = True

                                            ' Same equality test as in the day-based fast branch,
                                            ' skipped in reset mode.
                                            If Not ResetOOFState Then
                                                Dim AllSettingsequal As Boolean = True
                                                If Not myOOF.Duration.StartTime = adUser.OofSettings.Duration.StartTime Then AllSettingsequal = False
                                                If Not myOOF.Duration.EndTime = adUser.OofSettings.Duration.EndTime Then AllSettingsequal = False
                                                If Not myOOF.ExternalAudience = adUser.OofSettings.ExternalAudience Then AllSettingsequal = False
                                                If Not myOOF.ExternalReply.Language = adUser.OofSettings.ExternalReply.Language Then AllSettingsequal = False
                                                If Not myOOF.ExternalReply.Message = adUser.OofSettings.ExternalReply.Message Then AllSettingsequal = False
                                                If Not myOOF.InternalReply.Language = adUser.OofSettings.InternalReply.Language Then AllSettingsequal = False
                                                If Not myOOF.InternalReply.Message = adUser.OofSettings.InternalReply.Message Then AllSettingsequal = False
                                                If Not myOOF.State = adUser.OofSettings.State Then AllSettingsequal = False
                                                If AllSettingsequal Then XresetOOF = False
                                                Log("AllSettingsEqual: " & AllSettingsequal.ToString)
                                            End If


                                            If XresetOOF Then
                                                myUserResource.SetOofSettings(adUser.OofSettings, gSettings.d)
                                            Else
                                                Log("Settings equal. SKIPPED")
                                            End If

                                            Log(String.Format("SetOOFState 7"))
                                            If adUser.CanChangeForwarding(gSettings.d) Then
                                                Log(String.Format("SetOOFState 8"))
                                                If myForwardinfo.InfoOnly Then
                                                    myUserResource.ResetForwardInfo()
                                                    Log(String.Format("Forwarding reset. Info only is set"))
                                                Else
                                                    myUserResource.SetForwardInfo(myForwardinfo, gSettings.d)
                                                    Log(String.Format("Forwarding changed"))
                                                End If
                                            Else
                                                Log(String.Format("Forwarding skipped"))
                                            End If

                                            Exit For
                                            '################################################################################################
                                        End If
                                    End If
                                End If
                            Next


                            ' Switch-back after the loop. With no applied entry and SetOnly off,
                            ' the user is set to disabled and loses its forward, unless the
                            ' extension attribute named by xtensionAttribut holds i, s or x in any
                            ' case. With SetOnly on, this only happens for users already disabled
                            ' who still have a forward recipient and no lock letter.
                            Log("hasScheduledOofToday: " & hasScheduledOofToday.ToString & " --- SetOnly: " & gSettings.d.SetOnly.ToString)
                            If Not hasScheduledOofToday AndAlso Not gSettings.d.SetOnly Then
                                Dim ignoreWhilelocked As Boolean = False
                                ' The lock letters i, s and x in the configured extension
                                ' attribute protect the user from being switched back.
                                If adUser.xData(gSettings.d.xtensionAttribut).ToLower = "i" Then ignoreWhilelocked = True
                                If adUser.xData(gSettings.d.xtensionAttribut).ToLower = "s" Then ignoreWhilelocked = True
                                If adUser.xData(gSettings.d.xtensionAttribut).ToLower = "x" Then ignoreWhilelocked = True
                                Log(String.Format("ignoreWhileLocked A: " & ignoreWhilelocked))
                                If Not ignoreWhilelocked Then
                                    Log(String.Format("RESET Forwardinfo / State while no schedule and switch back..."))
                                    adUser.OofSettings.State = Independentsoft.Exchange.OutOfOfficeState.Disabled
                                    myUserResource.SetOofSettings(adUser.OofSettings, gSettings.d)
                                    If adUser.CanChangeForwarding(gSettings.d) Then
                                        myUserResource.ResetForwardInfo()
                                    End If
                                Else
                                    Log(String.Format("Not set to In Office, While xData15 = x, i or s (ignored)"))
                                End If
                            Else
                                If Not hasScheduledOofToday AndAlso adUser.OofSettings.State = Independentsoft.Exchange.OutOfOfficeState.Disabled Then
                                    Dim ignoreWhilelocked As Boolean = False
                                    If adUser.xData(gSettings.d.xtensionAttribut).ToLower = "i" Then ignoreWhilelocked = True
                                    If adUser.xData(gSettings.d.xtensionAttribut).ToLower = "s" Then ignoreWhilelocked = True
                                    If adUser.xData(gSettings.d.xtensionAttribut).ToLower = "x" Then ignoreWhilelocked = True
                                    Log(String.Format("ignoreWhileLocked B: " & ignoreWhilelocked))
                                    ' An existing forward with an empty recipient counts like a
                                    ' lock, since there is nothing to clear; when GetForwardInfo
                                    ' returns Nothing the lock letters alone decide.
                                    Dim currentForward As ForwardInfo = myUserResource.GetForwardInfo()
                                    If Not currentForward Is Nothing Then
                                        If String.IsNullOrEmpty(currentForward.AltRecipient) Then ignoreWhilelocked = True
                                    End If

                                    If Not ignoreWhilelocked Then
                                        Log(String.Format("RESET Forwardinfo / State while no schedule State and userstate is disabled --- switch back..."))
                                        adUser.OofSettings.State = Independentsoft.Exchange.OutOfOfficeState.Disabled
                                        myUserResource.SetOofSettings(adUser.OofSettings, gSettings.d)
                                        If adUser.CanChangeForwarding(gSettings.d) Then
                                            myUserResource.ResetForwardInfo()
                                        End If
                                    Else
                                        ' The message is logged only when a recipient exists, that
                                        ' is when a lock letter was the reason.
                                        If currentForward IsNot Nothing AndAlso Not String.IsNullOrEmpty(currentForward.AltRecipient) Then Log(String.Format("Not set to In Office, While xData15 = x, i or s (ignored)"))
                                    End If
                                Else
                                    'Nothing is to do...
                                End If
                            End If
                        End If
                    End If

                    ' Forced-off step. Every user is enabled with the main form's template
                    ' expanded for today to tomorrow and an empty forward, except users not
                    ' disabled when IgnoreAbsenceUsers is set. A template missing from the
                    ' configured list ends the run.
                    If OofStateAllOff Then
                        Log(String.Format("OofStateAllOff enabled. Force OutOfOffice state "))

                        Dim myForwardinfo As New ForwardInfo
                        'Übergabe des templates - Beide + Forwards
                        Dim XTemplateOK As Boolean = True

                        If IgnoreAbsenceUsers AndAlso adUser.OofSettings.State <> OutOfOfficeState.Disabled Then
                            XTemplateOK = False
                            Log("no INIT - while state is not Disabled")
                        End If

                        If XTemplateOK Then
                            Dim iCount_Is_False As Boolean = False

                            For iCount As Integer = 0 To gSettings.d.Templates.Count - 1
                                If gSettings.d.Templates(iCount).ToLower = SelectedTemplate_in_Mainform.ToLower Then
                                    iCount_Is_False = True
                                    Templine = gSettings.cWS.Service_Template_Read(SelectedTemplate_in_Mainform)
                                    Log(String.Format("Template-loaded: {0}", SelectedTemplate_in_Mainform))
                                    Exit For
                                End If
                            Next

                            If Not iCount_Is_False Then
                                Log(String.Format("Template-Error (NOT FOUND): {0}", SelectedTemplate_in_Mainform))
                                Return
                            End If

                            Dim myInfo As New UserPropertiesInfo

                            myInfo.From = Today
                            ' The record handed to template expansion spans today to tomorrow,
                            ' with empty times.
                            myInfo.To = Today.AddDays(1)
                            myInfo.NoteXtnd = String.Empty
                            myInfo.TFrom = String.Empty
                            myInfo.TTo = String.Empty

                            UserAppointments.Clear()

                            Dim OutOfOfficeNewInternal As String = myUserResource.ReplaceTextVariables(Templine, UserAppointments, myForwardinfo, myInfo, True, gSettings.d)
                            Dim OutOfOfficeNewExternal As String = myUserResource.ReplaceTextVariables(Templine, UserAppointments, myForwardinfo, myInfo, False, gSettings.d)

                            'Update und Setzen
                            adUser.OofSettings.State = OutOfOfficeState.Enabled
                            If Not NoMessageChange Then
                                adUser.OofSettings.ExternalReply = New ReplyBody
                                adUser.OofSettings.ExternalReply.Message = OutOfOfficeNewExternal
                                adUser.OofSettings.InternalReply = New ReplyBody
                                adUser.OofSettings.InternalReply.Message = OutOfOfficeNewInternal
                            End If
                            myUserResource.SetOofSettings(adUser.OofSettings, gSettings.d)
                            ' An empty ForwardInfo is written when the user may change forwarding.
                            If adUser.CanChangeForwarding(gSettings.d) Then
                                myUserResource.SetForwardInfo(myForwardinfo, gSettings.d)
                            End If

                        End If
                    End If


                    ' Forced-on step. The user is set to disabled with ExternalAudience All and
                    ' the template texts, and an empty forward is written. There is no
                    ' IgnoreAbsenceUsers check here, and a missing template ends the run.
                    If OofStateAllOn Then
                        Log(String.Format("OofStateAllOn enabled. Force InOffice state "))

                        Dim myForwardinfo As New ForwardInfo
                        'Übergabe des templates - Beide + Forwards

                        Dim iCount_Is_False As Boolean = False

                        For iCount As Integer = 0 To gSettings.d.Templates.Count - 1
                            If gSettings.d.Templates(iCount).ToLower = SelectedTemplate_in_Mainform.ToLower Then
                                iCount_Is_False = True
                                Templine = gSettings.cWS.Service_Template_Read(SelectedTemplate_in_Mainform)
                                Log(String.Format("Template-loaded: {0}", SelectedTemplate_in_Mainform))
                                Exit For
                            End If
                        Next

                        If Not iCount_Is_False Then
                            Log(String.Format("Template-Error (NOT FOUND): {0}", SelectedTemplate_in_Mainform))
                            Return
                        End If

                        Dim myInfo As New UserPropertiesInfo

                        myInfo.From = Today
                        myInfo.To = Today.AddDays(1)
                        myInfo.NoteXtnd = String.Empty
                        myInfo.TFrom = String.Empty
                        myInfo.TTo = String.Empty

                        UserAppointments.Clear()

                        Dim OutOfOfficeNewInternal As String = myUserResource.ReplaceTextVariables(Templine, UserAppointments, myForwardinfo, myInfo, True, gSettings.d)
                        Dim OutOfOfficeNewExternal As String = myUserResource.ReplaceTextVariables(Templine, UserAppointments, myForwardinfo, myInfo, False, gSettings.d)

                        'Update und Setzen
                        adUser.OofSettings.State = OutOfOfficeState.Disabled
                        If Not NoMessageChange Then
                            adUser.OofSettings.ExternalReply = New ReplyBody
                            adUser.OofSettings.ExternalReply.Message = OutOfOfficeNewExternal
                            adUser.OofSettings.InternalReply = New ReplyBody
                            adUser.OofSettings.InternalReply.Message = OutOfOfficeNewInternal
                        End If
                        adUser.OofSettings.ExternalAudience = ExternalAudience.All
                        myUserResource.SetOofSettings(adUser.OofSettings, gSettings.d)
                        If adUser.CanChangeForwarding(gSettings.d) Then
                            myUserResource.SetForwardInfo(myForwardinfo, gSettings.d)
                        End If

                    End If

                    ' After all steps, a user whose state is not disabled is added once to the
                    ' list stored at the end; the name in the log is that list's target name.
                    If Not adUser.OofSettings.State = OutOfOfficeState.Disabled Then
                        If Not _CurrentOutOfOffice.Contains(adUser.Mail) Then
                            Log(String.Format("SaveToCUSList " & SaveOOFStateName))
                            _CurrentOutOfOffice.Add(adUser.Mail)
                        Else
                            Log(String.Format("User Already in SaveToList " & SaveOOFStateName))
                        End If

                    End If

                    ' SetBack: a disabled user that still has a forward recipient loses it unless
                    ' locked by i, s or x. Errors here go only to the trace, not to LogMessage.
                    If adUser.OofSettings.State = OutOfOfficeState.Disabled AndAlso SetBack Then
                        Try
                            Dim ignoreWhilelocked As Boolean = False
                            If adUser.xData(gSettings.d.xtensionAttribut).ToLower = "i" Then ignoreWhilelocked = True
                            If adUser.xData(gSettings.d.xtensionAttribut).ToLower = "s" Then ignoreWhilelocked = True
                            If adUser.xData(gSettings.d.xtensionAttribut).ToLower = "x" Then ignoreWhilelocked = True

                            If Not String.IsNullOrEmpty(adUser.AltRecipient) AndAlso Not ignoreWhilelocked Then
                                myUserResource.ResetForwardInfo()
                            End If
                        Catch ex As Exception
                            TraceUtils.WriteLine("ERROR setback: " & ex.ToString)
                        End Try
                    End If

                Catch ex As Exception
                    ' Only the exception message is logged, not the stack trace, and processing
                    ' continues with the next user.
                    Log(String.Format("Failed to process user {0}: {1}", adUser.OurDisplayName, ex.Message))
                End Try


            Next
        Next

        ' The used figure can exceed INI_Quantity by one, because the user that crossed the cap
        ' was counted before the loop stopped.
        Log(String.Format("Licence-Information used {0} of {1}", myAllProcessedUsers.Count, gSettings.d.INI_Quantity))
        ' SaveOOFState is forced off in the fast modes, so only group passes store the list.
        If SaveOOFState Then gSettings.cWS.Service_CUS_Create(SaveOOFStateName, _CurrentOutOfOffice)

        ' Temp mode cleanup. Users in DBTempBevoreAction that are not in strTempListe are set to
        ' disabled and, unless locked by i, s or x, lose their forward; an empty strTempListe
        ' treats every user of DBTempBevoreAction this way. strTempListe is then stored through
        ' the service.
        If myAppTempExecute Then
            If strTempListe.Count = 0 Then
                Log("Templiste Count = 0 (DoWork)")
                If DBTempBevoreAction.Count > 0 Then
                    For Each Xuser As String In DBTempBevoreAction
                        Try
                            Dim NewUserForward As New ForwardInfo
                            Dim tempUser As User = myADcontroller.GetUserBysAMAccountName(Xuser)
                            Dim myUserResource As New UserResource(tempUser)
                            ' The settings are read with True here, unlike the False used in
                            ' normal processing, and the state is then written as disabled
                            ' whatever was read.
                            tempUser.OofSettings = myUserResource.GetOofSettings(True, gSettings.d)

                            '4.3.0301
                            'Inserted, because not all states will be disabled!!!
                            Log("Set state for " & Xuser & " to oofstate.disabled = inside Office")
                            tempUser.OofSettings.State = OutOfOfficeState.Disabled
                            myUserResource.SetOofSettings(tempUser.OofSettings, gSettings.d)

                            Dim ignoreWhilelocked As Boolean = False
                            If tempUser.xData(gSettings.d.xtensionAttribut).ToLower = "i" Then ignoreWhilelocked = True
                            If tempUser.xData(gSettings.d.xtensionAttribut).ToLower = "s" Then ignoreWhilelocked = True
                            If tempUser.xData(gSettings.d.xtensionAttribut).ToLower = "x" Then ignoreWhilelocked = True

                            If Not ignoreWhilelocked Then
                                myUserResource.ResetForwardInfo()
                                Log(String.Format("Forwarding reset in TEMPUSER."))
                            Else
                                Log(String.Format("Forwarding skipped"))
                            End If

                            Splasher.Close()
                        Catch ex As Exception
                            Log(String.Format("ERROR in TEMP-APPOINTMENT: {0}", ex.ToString))
                        End Try
                    Next
                Else
                    Log("DBTMP count = 0 (DoWork)...")
                End If
            Else
                Log("Templiste is to compare...")
                Dim Found As Boolean = False
                For i As Integer = 0 To DBTempBevoreAction.Count - 1
                    Found = False
                    For xi As Integer = 0 To strTempListe.Count - 1
                        Log("Compare: " & DBTempBevoreAction(i) & " -- " & strTempListe(xi))
                        ' Compared with the = operator, so the result follows the project's Option
                        ' Compare setting.
                        If DBTempBevoreAction(i) = strTempListe(xi) Then
                            Found = True
                            Exit For
                        End If
                    Next
                    Log("Userfound: " & DBTempBevoreAction(i) & " --- " & Found)
                    If Found = False Then
                        Log(String.Format("Clear User from ToofUsers: {0}", DBTempBevoreAction(i)))
                        Try
                            Dim NewUserForward As New ForwardInfo
                            Dim tempUser As User = myADcontroller.GetUserBysAMAccountName(DBTempBevoreAction(i))
                            Dim myUserResource As New UserResource(tempUser)
                            tempUser.OofSettings = myUserResource.GetOofSettings(True, gSettings.d)
                            Splasher.Close()
                            tempUser.OofSettings.State = OutOfOfficeState.Disabled
                            myUserResource.SetOofSettings(tempUser.OofSettings, gSettings.d)
                            Dim ignoreWhilelocked As Boolean = False
                            If tempUser.xData(gSettings.d.xtensionAttribut).ToLower = "i" Then ignoreWhilelocked = True
                            If tempUser.xData(gSettings.d.xtensionAttribut).ToLower = "s" Then ignoreWhilelocked = True
                            If tempUser.xData(gSettings.d.xtensionAttribut).ToLower = "x" Then ignoreWhilelocked = True

                            If Not ignoreWhilelocked Then
                                myUserResource.ResetForwardInfo()
                                Log(String.Format("Forwarding reset in TEMPUSER 2."))
                            Else
                                Log(String.Format("Forwarding skipped"))
                            End If
                        Catch ex As Exception
                            Log(String.Format("ERROR in TEMP-APPOINTMENT: {0}", ex.ToString))
                        End Try
                    End If
                Next

            End If
            ' Stored even when the list is empty.
            gSettings.cWS.Service_TempOofUsers_Create(strTempListe)
        End If

    End Sub

    ''' <summary>
    ''' Decides whether an entry is active now in the user's time zone. The zone id defaults to W.
    ''' Europe Standard Time and is resolved through the service and then as a system zone. From, To
    ''' and Switchfrom are converted to UTC, To is stretched to the end of its day, and the result
    ''' depends on where the current UTC time falls. Any failure gives False.
    ''' </summary>
    Private Function CheckIf_Appointment_IsInTime(info As UserPropertiesInfo, TimeValue As DateTime) As Boolean
        Try
            Dim userTimeZone As String = info.UserTimezone
            If String.IsNullOrEmpty(userTimeZone) Then
                userTimeZone = "W. Europe Standard Time" 'Default: GMT+1
            End If
            If DebugMode Then TraceUtils.WriteLine("BatchUserProcessor->CheckIf_Appointment_IsInTime GetTimezoneDefinition for: " & userTimeZone)
            Dim timeZoneDef As Independentsoft.Exchange.TimeZoneDefinition = gSettings.cWS.GetTimeZoneDefinitionFromId(userTimeZone)

            ' A Nothing definition logs an error and yields False; an id unknown to the system
            ' makes FindSystemTimeZoneById throw, which the outer handler also turns into False.
            If Not timeZoneDef Is Nothing Then
                Dim PerusersystemTimeZone As TimeZoneInfo = TimeZoneInfo.FindSystemTimeZoneById(timeZoneDef.Id)

                'Originaldatum
                Dim fUTC As DateTime
                Try
                    ' TimeZoneInfo.Local is used when the user's zone is the server's, because
                    ' ConvertTimeToUtc rejects a Local-kind value with any other source zone. If
                    ' conversion still throws, for example for a time skipped by a clock change,
                    ' Local is tried. If that fails too, the variable keeps DateTime.MinValue.
                    If PerusersystemTimeZone.Id = TimeZoneInfo.Local.Id Then
                        fUTC = TimeZoneInfo.ConvertTimeToUtc(info.From, TimeZoneInfo.Local)
                    Else
                        fUTC = TimeZoneInfo.ConvertTimeToUtc(info.From, PerusersystemTimeZone)
                    End If

                Catch experuserzone As Exception

                    Try
                        Log("Warning CheckIf_Appointment_IsInTime Handle 1 Ex with TIMEZONEINFO.LOCAL")
                        fUTC = TimeZoneInfo.ConvertTimeToUtc(info.From, TimeZoneInfo.Local)

                    Catch ex As Exception
                        Log("ERROR CheckIf_Appointment_IsInTime 1: EX: " & experuserzone.Message)
                    End Try

                End Try


                Dim TUTC As DateTime
                Try
                    If PerusersystemTimeZone.Id = TimeZoneInfo.Local.Id Then
                        TUTC = TimeZoneInfo.ConvertTimeToUtc(info.To, TimeZoneInfo.Local)
                    Else
                        TUTC = TimeZoneInfo.ConvertTimeToUtc(info.To, PerusersystemTimeZone)
                    End If
                Catch experuserzone As Exception

                    Try
                        Log("Warning CheckIf_Appointment_IsInTime Handle 2 Ex with TIMEZONEINFO.LOCAL")
                        Dim tZ As DateTime = info.To
                        TUTC = TimeZoneInfo.ConvertTimeToUtc(tZ, TimeZoneInfo.Local)

                    Catch ex As Exception
                        Log("ERROR CheckIf_Appointment_IsInTime 2: EX: " & experuserzone.Message)
                    End Try

                End Try


                '25.8.2015
                Dim tZa1 = TUTC.AddHours(23).AddMinutes(59)
                ' Adding 23:59:59 makes the To day inclusive. Example: To at midnight of day D in
                ' a UTC+1 zone converts to 23:00 UTC on the previous day and becomes 22:59:59 UTC
                ' on D, which is 23:59:59 local.
                TUTC = tZa1.AddSeconds(59)


                Dim sUTC As DateTime
                Try
                    If PerusersystemTimeZone.Id = TimeZoneInfo.Local.Id Then
                        sUTC = TimeZoneInfo.ConvertTimeToUtc(info.Switchfrom, TimeZoneInfo.Local)
                    Else
                        sUTC = TimeZoneInfo.ConvertTimeToUtc(info.Switchfrom, PerusersystemTimeZone)
                    End If

                Catch experuserzone As Exception

                    Try
                        Log("Warning CheckIf_Appointment_IsInTime Handle 3 Ex with TIMEZONEINFO.LOCAL")
                        sUTC = TimeZoneInfo.ConvertTimeToUtc(info.Switchfrom, TimeZoneInfo.Local)

                    Catch ex As Exception
                        Log("ERROR CheckIf_Appointment_IsInTime 3: EX: " & experuserzone.Message)
                    End Try

                End Try

                Dim nUTC As DateTime = DateTime.UtcNow()
                Log(String.Format("CheckIf_Appointment_IsInTime TimeRight Now: {0} FROM fUTC: {1} TO tUTC: {2} --- sUTC: {3}", nUTC, fUTC, TUTC, sUTC))
                ' In effect the entry is active from Switchfrom to the end of the To day. The
                ' first branch tests that directly; in the second, fUTC is not before sUTC, so the
                ' From range lies inside the Switchfrom range. Example: a Switchfrom one day
                ' before From makes the entry active a day early.
                If sUTC > fUTC Then
                    'Von Datum ist nach Switch Datum
                    If nUTC >= sUTC AndAlso nUTC <= TUTC Then
                        Return True
                    Else
                        'Nothing
                    End If
                Else
                    'Von Datum ist vor Switch Datum
                    If nUTC >= sUTC AndAlso nUTC <= TUTC Then
                        Return True
                    Else
                        If nUTC >= fUTC AndAlso nUTC <= TUTC Then
                            Return True
                        Else
                            'Nothing
                        End If
                    End If
                End If
            Else
                Log("ERROR CheckIf_Appointment_IsInTime: nothing")
            End If
        Catch ex As Exception
            Log("ERROR CheckIf_Appointment_IsInTime: EX: " & ex.Message)
        End Try

        Return False
    End Function

    ''' <summary>
    ''' Same computation as CheckIf_Appointment_IsInTime, used on the list data before the re-read
    ''' in the regular branch. Its warning lines carry that method's name, so they appear under it
    ''' in the log.
    ''' </summary>
    Private Function PRECheckIf_Appointment_IsInTime(info As UserPropertiesInfo, TimeValue As DateTime) As Boolean
        Try
            Dim userTimeZone As String = info.UserTimezone
            If String.IsNullOrEmpty(userTimeZone) Then
                userTimeZone = "W. Europe Standard Time" 'Default: GMT+1
            End If
            If DebugMode Then TraceUtils.WriteLine("BatchUserProcessor->PRECheckIf_Appointment_IsInTime GetTimezoneDefinition for: " & userTimeZone)
            Dim timeZoneDef As Independentsoft.Exchange.TimeZoneDefinition = gSettings.cWS.GetTimeZoneDefinitionFromId(userTimeZone)

            If Not timeZoneDef Is Nothing Then
                Dim PerusersystemTimeZone As TimeZoneInfo = TimeZoneInfo.FindSystemTimeZoneById(timeZoneDef.Id)

                'Originaldatum
                Dim fUTC As DateTime
                Try
                    If PerusersystemTimeZone.Id = TimeZoneInfo.Local.Id Then
                        fUTC = TimeZoneInfo.ConvertTimeToUtc(info.From, TimeZoneInfo.Local)
                    Else
                        fUTC = TimeZoneInfo.ConvertTimeToUtc(info.From, PerusersystemTimeZone)
                    End If

                Catch experuserzone As Exception

                    Try
                        Log("Warning CheckIf_Appointment_IsInTime Handle 1 Ex with TIMEZONEINFO.LOCAL")
                        fUTC = TimeZoneInfo.ConvertTimeToUtc(info.From, TimeZoneInfo.Local)

                    Catch ex As Exception
                        Log("ERROR CheckIf_Appointment_IsInTime 1: EX: " & experuserzone.Message)
                    End Try

                End Try


                Dim TUTC As DateTime
                Try
                    If PerusersystemTimeZone.Id = TimeZoneInfo.Local.Id Then
                        TUTC = TimeZoneInfo.ConvertTimeToUtc(info.To, TimeZoneInfo.Local)
                    Else
                        TUTC = TimeZoneInfo.ConvertTimeToUtc(info.To, PerusersystemTimeZone)
                    End If
                Catch experuserzone As Exception

                    Try
                        Log("Warning CheckIf_Appointment_IsInTime Handle 2 Ex with TIMEZONEINFO.LOCAL")
                        Dim tZ As DateTime = info.To
                        TUTC = TimeZoneInfo.ConvertTimeToUtc(tZ, TimeZoneInfo.Local)

                    Catch ex As Exception
                        Log("ERROR CheckIf_Appointment_IsInTime 2: EX: " & experuserzone.Message)
                    End Try

                End Try


                '25.8.2015
                Dim tZa1 = TUTC.AddHours(23).AddMinutes(59)
                ' Same end-of-day stretch as in the final check.
                TUTC = tZa1.AddSeconds(59)


                Dim sUTC As DateTime
                Try
                    If PerusersystemTimeZone.Id = TimeZoneInfo.Local.Id Then
                        sUTC = TimeZoneInfo.ConvertTimeToUtc(info.Switchfrom, TimeZoneInfo.Local)
                    Else
                        sUTC = TimeZoneInfo.ConvertTimeToUtc(info.Switchfrom, PerusersystemTimeZone)
                    End If

                Catch experuserzone As Exception

                    Try
                        Log("Warning CheckIf_Appointment_IsInTime Handle 3 Ex with TIMEZONEINFO.LOCAL")
                        sUTC = TimeZoneInfo.ConvertTimeToUtc(info.Switchfrom, TimeZoneInfo.Local)

                    Catch ex As Exception
                        Log("ERROR CheckIf_Appointment_IsInTime 3: EX: " & experuserzone.Message)
                    End Try

                End Try

                Dim nUTC As DateTime = DateTime.UtcNow()
                Log(String.Format("PRECheckIf_Appointment_IsInTime TimeRight Now: {0} FROM fUTC: {1} TO tUTC: {2} --- sUTC: {3}", nUTC, fUTC, TUTC, sUTC))
                ' Same outcome rule: True when now lies between the converted Switchfrom and the
                ' end of the To day.
                If sUTC > fUTC Then
                    'Von Datum ist nach Switch Datum
                    If nUTC >= sUTC AndAlso nUTC <= TUTC Then
                        Return True
                    Else
                        'Nothing
                    End If
                Else
                    'Von Datum ist vor Switch Datum
                    If nUTC >= sUTC AndAlso nUTC <= TUTC Then
                        Return True
                    Else
                        If nUTC >= fUTC AndAlso nUTC <= TUTC Then
                            Return True
                        Else
                            'Nothing
                        End If
                    End If
                End If
            Else
                Log("ERROR PRECheckIf_Appointment_IsInTime: nothing")
            End If
        Catch ex As Exception
            Log("ERROR PRECheckIf_Appointment_IsInTime: EX: " & ex.Message)
        End Try

        Return False
    End Function

    ''' <summary>
    ''' True while the end of the entry has not passed: To converted from the user's zone to UTC,
    ''' plus the TTo hours and minutes. Example: To at midnight of day D in a UTC+1 zone becomes
    ''' 23:00 UTC the day before, and TTo 17:30 moves it to 16:30 UTC on D, which is 17:30 local.
    ''' Any failure gives False, including a TFrom or TTo not in hour:minute form.
    ''' </summary>
    Private Function CheckIf_Appointment_EndTime_IsInTime(info As UserPropertiesInfo, TimeValue As DateTime) As Boolean
        Try
            Dim userTimeZone As String = info.UserTimezone
            If String.IsNullOrEmpty(userTimeZone) Then
                userTimeZone = "W. Europe Standard Time" 'Default: GMT+1
            End If
            If DebugMode Then TraceUtils.WriteLine("BatchUserProcessor->CheckIf_Appointment_EndTime_IsInTime GetTimezoneDefinition for: " & userTimeZone)
            Dim timeZoneDef As Independentsoft.Exchange.TimeZoneDefinition = gSettings.cWS.GetTimeZoneDefinitionFromId(userTimeZone)

            If Not timeZoneDef Is Nothing Then
                Dim nowUTC As DateTime = DateTime.UtcNow()
                Dim PerusersystemTimeZone As TimeZoneInfo = TimeZoneInfo.FindSystemTimeZoneById(timeZoneDef.Id)

                Dim tUTC As DateTime
                Try
                    ' No Local special case here: a Local-kind To with another zone throws, and
                    ' conversion falls back to Local.
                    tUTC = TimeZoneInfo.ConvertTimeToUtc(info.To, PerusersystemTimeZone)

                Catch experuserzone As Exception

                    Try
                        Log("Warning CheckIf_Appointment_IsInTime Handle 2 Ex with TIMEZONEINFO.LOCAL")
                        tUTC = TimeZoneInfo.ConvertTimeToUtc(info.To, TimeZoneInfo.Local)
                    Catch ex As Exception
                        Log("ERROR CheckIf_Appointment_IsInTime 2: EX: " & experuserzone.Message)
                    End Try

                End Try

                Dim sp1 As String() = Split(info.TFrom, ":")
                ' Implicit String to Integer conversion; a non-numeric part throws and the outer
                ' handler returns False.
                Dim HourTFrom As Integer = sp1(0)
                Dim MinutesTFrom As Integer = sp1(1)

                Dim sp2 As String() = Split(info.TTo, ":")
                Dim HourTTo As Integer = sp2(0)
                Dim MinutesTTo As Integer = sp2(1)

                tUTC = tUTC.AddHours(HourTTo).AddMinutes(MinutesTTo)
                Log(String.Format("CheckIf_Appointment_EndTime_IsInTime - TimeRightNow {0} Info.TO {1}. ", nowUTC, tUTC))

                If tUTC >= nowUTC Then
                    'OK austragen
                    Return True
                End If

            Else
                Log("ERROR CheckIf_Appointment_EndTime_IsInTime: nothing")
            End If
        Catch ex As Exception
            Log("ERROR CheckIf_Appointment_EndTime_IsInTime: EX: " & ex.Message)
        End Try

        Return False
    End Function

    ''' <summary>
    ''' Variant for the fast branches that takes the offset from the zone's display name instead of
    ''' converting with TimeZoneInfo. The hours between utc and the closing parenthesis are
    ''' subtracted from From, Switchfrom and the end-of-day To, and the results are compared with
    ''' the current UTC time. Daylight saving is not considered.
    ''' </summary>
    Private Function CheckIf_FastExecuteAppointment_IsInTime(info As UserPropertiesInfo, TimeValue As DateTime) As Boolean
        Try
            Dim userTimeZone As String = info.UserTimezone
            If String.IsNullOrEmpty(userTimeZone) Then
                userTimeZone = "W. Europe Standard Time" 'Default: GMT+1
            End If
            If DebugMode Then TraceUtils.WriteLine("BatchUserProcessor->CheckIf_FastExecuteAppointment_IsInTime GetTimezoneDefinition for: " & userTimeZone)
            Dim timeZoneDef As Independentsoft.Exchange.TimeZoneDefinition = gSettings.cWS.GetTimeZoneDefinitionFromId(userTimeZone)

            If Not timeZoneDef Is Nothing Then
                'Ermittel den eingestellten UTC Wert der Zone
                'Achtung UTC-5 usw im Namen

                Dim Uitem As String = timeZoneDef.Name
                ' Example: a name starting (UTC+01:00) gives +01:00, which splits at the colon to
                ' +01, that is 1, so one hour is subtracted. (UTC-05:00) adds five hours,
                ' (UTC+05:30) shifts by five only, and (UTC) leaves 0. A name without a closing
                ' parenthesis after that point makes Substring throw, giving False.
                Uitem = Uitem.Substring(Uitem.ToLower.IndexOf("utc") + 3)
                Uitem = Uitem.Substring(0, Uitem.IndexOf(")"))
                Dim utcdiff As Integer = 0
                If Not String.IsNullOrEmpty(Uitem) Then
                    Dim uX As String() = Split(Uitem, ":")
                    Dim uY As Integer = uX(0)
                    utcdiff = uY
                End If

                'Originaldatum
                Dim fUTC As DateTime = info.From
                Dim tUTC As DateTime = info.To.AddHours(23).AddMinutes(59).AddSeconds(59)

                fUTC = fUTC.AddHours(utcdiff * -1)
                tUTC = tUTC.AddHours(utcdiff * -1)

                Dim sUTC As DateTime = info.Switchfrom
                sUTC = sUTC.AddHours(utcdiff * -1)
                Dim nUTC As DateTime = DateTime.UtcNow()

                'Perusersystemzeit - damit die Prüfung hier stimmt.
                Dim PerusersystemTimeZone As TimeZoneInfo = TimeZoneInfo.FindSystemTimeZoneById(timeZoneDef.Id)

                Log(String.Format("CheckIf_FastExecuteAppointment_IsInTime TimeRight Now: {0} FROM fUTC: {1} TO tUTC: {2} --- sUTC: {3}", nUTC, fUTC, tUTC, sUTC))
                ' As in the other checks, the outcome is True when now lies between the shifted
                ' Switchfrom and the shifted end of To; here the second branch tests the From
                ' range first.
                If sUTC > fUTC Then
                    'Von Datum ist nach Switch Datum
                    If nUTC >= sUTC AndAlso nUTC <= tUTC Then
                        Return True
                    Else
                        'Nothing
                    End If
                Else
                    'Von Datum ist vor Switch Datum
                    If nUTC >= fUTC AndAlso nUTC <= tUTC Then
                        Return True
                    Else
                        If nUTC >= sUTC AndAlso nUTC <= tUTC Then
                            Return True
                        Else
                            'Nothing
                        End If
                    End If
                End If
            Else
                Log("ERROR CheckIf_FastExecuteAppointment_IsInTime: nothing")
            End If
        Catch ex As Exception
            Log("ERROR CheckIf_FastExecuteAppointment_IsInTime: EX: " & ex.Message)
        End Try

        Return False
    End Function

    ''' <summary>
    ''' Busy-waits for at least the given number of seconds, pumping messages with
    ''' Application.DoEvents on every pass, and returns that number. DoWork calls it, so it runs on
    ''' the worker thread; zero or negative values return after one pass.
    ''' </summary>
    Public Function Delay(ByVal seconds As Integer) As Integer
        Dim StartTime As DateTime
        StartTime = DateTime.Now
        Do
            Application.DoEvents()
        Loop Until DateTime.Now.Subtract(StartTime).TotalSeconds >= seconds
        Return seconds
    End Function

    ''' <summary>
    ''' Runs on the starting synchronization context once DoWork has ended, whether normally, by
    ''' cancellation or by an exception; e.Error and e.Cancelled are not read. IsBusy is already
    ''' False here, so Log raises LogMessage directly. GroupSettingsRunning is a global flag cleared
    ''' at the end of every run.
    ''' </summary>
    Private Sub backgroundWorker_RunWorkerCompleted(sender As Object, e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles backgroundWorker.RunWorkerCompleted
        RaiseEvent StateChanged(Me, EventArgs.Empty)
        Log("Process finished")
        GroupSettingsRunning = False
    End Sub

    ''' <summary>
    ''' Dispatches progress reports by payload type: LogEventArgs becomes LogMessage,
    ''' AsyncCompletedEventArgs becomes UserProcessed, and anything else is ignored. The percentage
    ''' is not used.
    ''' </summary>
    Private Sub backgroundWorker_ProgressChanged(sender As Object, e As System.ComponentModel.ProgressChangedEventArgs) Handles backgroundWorker.ProgressChanged
        If TypeOf e.UserState Is LogEventArgs Then
            RaiseEvent LogMessage(Me, TryCast(e.UserState, LogEventArgs))
        Else
            If TypeOf e.UserState Is System.ComponentModel.AsyncCompletedEventArgs Then
                RaiseEvent UserProcessed(Me, TryCast(e.UserState, System.ComponentModel.AsyncCompletedEventArgs))
            End If
        End If
    End Sub

#Region "LogEvent-class"
    ''' <summary>
    ''' Event data for LogMessage; Log creates one instance per message.
    ''' </summary>
    Public Class LogEventArgs
        Inherits EventArgs
        Public Sub New(message As String)
            _message = message
        End Sub

        Private _message As String
        Public Property Message() As String
            Get
                Return _message
            End Get
            Set(value As String)
                _message = value
            End Set
        End Property
    End Class

#End Region
End Class
