' Runs one batch pass over a set of mailbox users, applying out-of-office, forwarding, category
' and appointment rules to each one. A run begins in Start: one background worker builds the user
' list, either from today's appointment day view or from configured directory groups. A second
' worker waits for that list and hands users one at a time to up to ten more workers, each of
' which calls ProcessUser. UsersList is the shared queue the dispatcher drains, UsersBaseList
' records every accepted user, and a locked counter of finished users tells the dispatcher when
' the pass is complete. Once all workers are idle, the pass saves the out-of-office list,
' reconciles the stored temporary user list and writes a state report through the web service.
Imports System.ComponentModel
Imports System.DirectoryServices
Imports System.Windows.Forms
Imports CubicOrange.Windows.Forms.ActiveDirectory
Imports Independentsoft.Exchange
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq
Imports NLog

Public Class BatchUserProcessorNew
    Inherits Component

    Private components As IContainer

    Private Shared ReadOnly Log As Logger = LogManager.GetCurrentClassLogger()

    Public Event StateChanged As EventHandler
    Public Event UserProcessed As AsyncCompletedEventHandler

    ''' <summary>
    ''' Carries each logged line to listeners; LogMe raises it either through BGWProcess progress
    ''' reporting or directly on the calling thread.
    ''' </summary>
    Public Event LogMessageNew As EventHandler(Of LogEventArgs)

    ''' <summary>
    ''' Raised from ProcessUser on each worker thread and once more on completion. The Stopwatch
    ''' argument is sw.Elapsed.Seconds, the seconds component (0 to 59) of the elapsed time, so a
    ''' run of 75 seconds reports 15. UsersInLoop is the number of users still queued.
    ''' </summary>
    Public Event ProcessInfo(StartTime As DateTime, EndTime As DateTime, Stopwatch As Integer, UsersInLoop As Long, UsersProcessed As Long, Usersadded As Long)

    ''' <summary>
    ''' Reset to False at each start and again in group preparation; when True, RunProcess turns off
    ''' SaveOOFState.
    ''' </summary>
    Dim IgnoreTemplateCheck As Boolean = False

    Private LastStateOfUsers As Dictionary(Of String, OoFStateSaver)

    ''' <summary>
    ''' Highest worker slot index in use: worker n takes users only when n &lt;= cntBGW. A value of
    ''' 3 uses BGW0 to BGW3 (four workers), and 0 uses BGW0 alone. StartWithNewCode replaces the
    ''' default 9 with the configured count, or with 0 if reading it fails.
    ''' </summary>
    Dim cntBGW As Integer = 9
    Dim bgwStartTime As DateTime
    Dim bgwEndTime As DateTime
    ''' <summary>
    ''' Public completion flag, cleared by InitValues and set when BGWProcess finishes.
    ''' </summary>
    Public bgwProcessCompleted As Boolean = False

    ''' <summary>
    ''' Builds the user lists through Addusers; its completion sets bUsersListComplete.
    ''' </summary>
    Private WithEvents BGWAddusers As New BackgroundWorker
    ''' <summary>
    ''' Runs the dispatcher, RunProcess; IsBusy, Stop and LogMe all key off this worker.
    ''' </summary>
    Private WithEvents BGWProcess As New BackgroundWorker
    ''' <summary>
    ''' The ten per-user workers. Each is paired with the property User0 to User9 that holds the
    ''' user it is about to process.
    ''' </summary>
    Private WithEvents BGW0 As New BackgroundWorker
    Private WithEvents BGW1 As New BackgroundWorker
    Private WithEvents BGW2 As New BackgroundWorker
    Private WithEvents BGW3 As New BackgroundWorker
    Private WithEvents BGW4 As New BackgroundWorker
    Private WithEvents BGW5 As New BackgroundWorker
    Private WithEvents BGW6 As New BackgroundWorker
    Private WithEvents BGW7 As New BackgroundWorker
    Private WithEvents BGW8 As New BackgroundWorker
    Private WithEvents BGW9 As New BackgroundWorker
    ''' <summary>
    ''' Set when the licence quantity stops user collection; RunProcess then adds a hint to the
    ''' state report.
    ''' </summary>
    Private MaxLicencesReached As Boolean = False

    ''' <summary>
    ''' Queue of users still waiting: filled by the list builders and emptied from the front by
    ''' RunProcess.
    ''' </summary>
    Dim UsersList As New List(Of OofUser)
    ''' <summary>
    ''' Every user accepted in this run, kept after dispatch. It is used to skip duplicates, to
    ''' count against the licence quantity and, together with Usersprocessed, to detect the end of
    ''' the pass.
    ''' </summary>
    Dim UsersBaseList As New List(Of OofUser)
    ''' <summary>
    ''' Users whose processing failed with an unrecognised error. HandleTempDates leaves their
    ''' temporary state untouched and records their mail in the temporary list.
    ''' </summary>
    Dim UsersErrorList As New List(Of OofUser)
    ''' <summary>
    ''' Mail addresses found out of office after processing; SaveCUSState saves them, and they are
    ''' passed as UserState of the final UserProcessed event.
    ''' </summary>
    Dim UsersOutOfOffice As New List(Of String)
    ''' <summary>
    ''' Count of worker completions, increased only under oSyncObject in IncProcessedState.
    ''' </summary>
    Dim Usersprocessed As Integer = 0
    ''' <summary>
    ''' Set at the end of Addusers; RunProcess waits on it before reading the lists.
    ''' </summary>
    Dim AppointmentslistComplete As Boolean = False
    Dim sLines As Integer = 0

    ''' <summary>
    ''' Measures the run; started in StartWithNewCode and stopped when BGWProcess completes.
    ''' </summary>
    Dim sw As New Stopwatch

    ''' <summary>
    ''' Set when BGWAddusers completes; the dispatcher cannot finish before it is True.
    ''' </summary>
    Dim bUsersListComplete As Boolean = False

    ''' <summary>
    ''' Lock for Usersprocessed, whose increments come from the completion handlers of ten workers.
    ''' </summary>
    Dim oSyncObject As Object = New Object()

    ''' <summary>
    ''' Chains to the parameterless constructor, then adds itself to the given container so that
    ''' disposing the container also disposes this component; Nothing skips the registration.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()>
    Public Sub New(ByVal container As IContainer)
        MyClass.New()
        If container IsNot Nothing Then
            container.Add(Me)
        End If
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()>
    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Disposes the designer container before the base class. The base call sits in Finally so it
    ''' runs even if that disposal throws.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
    End Sub

    ''' <summary>
    ''' Sets up and launches one run. DBTempBevoreAction is read before any user is touched, so
    ''' HandleTempDates can compare the stored temporary list from before the run with the one built
    ''' during it. BGWProcess starts before BGWAddusers, which works because RunProcess polls
    ''' AppointmentslistComplete before reading the lists. Both RunWorkerAsync calls return at once,
    ''' so the "Done add" line marks the worker's start, not its end.
    ''' </summary>
    Private Sub StartWithNewCode()
        Try
            DeleteLogs()

            InitValues()

            Try
                cntBGW = gSettings.hk.BgwWorkersCount
            Catch ex As Exception
                ' An exception while reading the worker count leaves a single worker, slot 0.
                cntBGW = 0
            End Try
            bgwStartTime = Now

            sw.Start()

            IgnoreTemplateCheck = False
            DBTempBevoreAction = gSettings.cWS.Service_TempOofUsers_Read_All()

            BGWProcess.RunWorkerAsync()

            LogMe(LogLevel.Trace, Now.ToString & " Start add")
            BGWAddusers.RunWorkerAsync()
            LogMe(LogLevel.Trace, Now.ToString & " Done add")

        Catch ex As Exception
            LogMe(LogLevel.Error, "StartWithNewCode: " & ex.ToString)
        End Try
    End Sub
    ''' <summary>
    ''' Resets the per-run lists and flags. Progress reporting must be on for BGWProcess, because
    ''' LogMe sends messages through ReportProgress, which throws when reporting is off.
    ''' </summary>
    Private Sub InitValues()
        BGWAddusers.WorkerSupportsCancellation = True
        BGWAddusers.WorkerReportsProgress = True
        BGWProcess.WorkerSupportsCancellation = True
        BGWProcess.WorkerReportsProgress = True
        ' UsersErrorList and MaxLicencesReached are not cleared here. They keep their contents
        ' from an earlier run on the same instance.
        UsersList.Clear()
        UsersBaseList.Clear()
        UsersOutOfOffice.Clear()
        bUsersListComplete = False
        Usersprocessed = 0
        bgwProcessCompleted = False
    End Sub


    ''' <summary>
    ''' Runs on BGWAddusers. In Azure mode (either flag), both the users and AzureAppointments come
    ''' from today's day view. Otherwise AzureAppointments stays empty and PrepareGroups fills the
    ''' user lists from directory groups. Exceptions are logged and not rethrown, so a failed build
    ''' still sets the completion flag, leaving an empty or partial list.
    ''' </summary>
    Private Sub Addusers()
        'Add USERS
        AzureAppointments.Clear()

        Try
            If myAppAzureMode Or myAppAzureLike Then
                LogMe(LogLevel.Info, "START Azure Mode - Reading the day view")
                AzureAppointments = GetCalendarForDay(String.Empty)
            Else
                LogMe(LogLevel.Info, "START Normal Mode - Preparing groups")
                PrepareGroups()
            End If
        Catch ex As Exception
            LogMe(LogLevel.Error, "Addusers: " & ex.ToString)
        End Try

        ' Set last, including when PrepareGroups exits early with no groups or fails. RunProcess
        ' polls this flag before it touches UsersList.
        AppointmentslistComplete = True

    End Sub


    ''' <summary>
    ''' Reflects only the dispatcher worker; Start refuses to run while it is True.
    ''' </summary>
    Public ReadOnly Property IsBusy As Boolean
        Get
            Return BGWProcess.IsBusy
        End Get
    End Property


    Private _totalUsersToProcess As Integer
    Public ReadOnly Property TotalUsersToProcess() As Integer
        Get
            Return _totalUsersToProcess
        End Get
    End Property

    Private _processedUsers As Integer
    Public Property ProcessedUsers() As Integer
        Get
            Return _processedUsers
        End Get
        Set(ByVal value As Integer)
            _processedUsers = value
        End Set
    End Property

    ''' <summary>
    ''' Throws while a run is active. Otherwise it launches the run and raises StateChanged right
    ''' away, before any user is processed.
    ''' </summary>
    Public Sub Start()
        If Me.IsBusy Then
            Throw New Exception("BatchUserProcessor is in running state")
        End If

        StartWithNewCode()

        RaiseEvent StateChanged(Me, EventArgs.Empty)
    End Sub

    ''' <summary>
    ''' Only requests cancellation. RunProcess checks the request at the top of each dispatch round
    ''' and ProcessUser checks it before each user, so users already inside a worker finish. With
    ''' async False, the caller sleeps in 500 ms steps until the dispatcher ends.
    ''' </summary>
    Public Sub [Stop](ByVal async As Boolean)
        If BGWProcess.IsBusy Then
            BGWProcess.CancelAsync()

            If Not async Then
                While BGWProcess.IsBusy
                    Threading.Thread.Sleep(500)
                End While
            End If
        End If
    End Sub

    Private AzureAppointments As New List(Of UserPropertiesInfo)
    ''' <summary>
    ''' Reads the appointment day view for the current time and turns each entry's SAMAccountName,
    ''' lowercased, into an OofUser whose mail is that same value. Entries without "@" stay out of
    ''' the user lists but remain in the returned full list. With sMail empty, every new user goes
    ''' into UsersBaseList and UsersList and the full list is returned. Otherwise only entries
    ''' matching sMail case-insensitively are added, and only those entries are returned.
    ''' </summary>
    Private Function GetCalendarForDay(sMail As String) As List(Of UserPropertiesInfo)
        Dim myGroup As New GroupModel
        myGroup.Groupname = "System-Users in view"

        ' Creates the web service client on first use.
        If gSettings.cWS Is Nothing Then
            gSettings.cWS = New clsWebService(gSettings.hk, False)
        End If

        Dim sNow As DateTime = Now
        Dim fullList As List(Of UserPropertiesInfo) = gSettings.cWS.Service_Appointments_Get_DayView(sNow, sNow)
        Dim partList As New List(Of UserPropertiesInfo)
        For sa = 0 To fullList.Count - 1
            Dim sAppView As UserPropertiesInfo = fullList.Item(sa)

            Dim userInfo1 As New OofUser(sAppView.SAMAccountName.ToLower)
            userInfo1.Mail = sAppView.SAMAccountName.ToLower
            If userInfo1.Mail.Contains("@") Then
                userInfo1.DistinguishedName = sAppView.SAMAccountName
                userInfo1.OurDisplayName = sAppView.SAMAccountName
                userInfo1.DisplayName = sAppView.SAMAccountName
                If Not UsersBaseList.Contains(userInfo1) Then
                    If Not UsersBaseList.Contains(userInfo1) Then
                        If Not String.IsNullOrEmpty(sMail) Then
                            If userInfo1.Mail.ToLower = sMail.ToLower Then
                                UsersBaseList.Add(userInfo1)
                                UsersList.Add(userInfo1)
                                partList.Add(sAppView)
                            End If
                        Else
                            UsersBaseList.Add(userInfo1)
                            UsersList.Add(userInfo1)
                        End If
                    End If
                End If
            End If
        Next

        If String.IsNullOrEmpty(sMail) Then
            Return fullList
        Else
            Return partList
        End If
    End Function

    ''' <summary>
    ''' Looks the user up by mail through a web request. Unless the response state is "error" (in
    ''' any letter case), it replaces the user with one built from the returned JSON; on an error
    ''' response the passed user comes back unchanged. The body must be a JSON object for the
    ''' DirectCast to succeed. Both settings values go through PassWord_EnCrypt before the request
    ''' object is built.
    ''' </summary>
    Private Function GetUserByWebrequest(user As OofUser) As OofUser
        Dim fCRY As CryptEncrypt = New CryptEncrypt
        Dim sActive As String = fCRY.PassWord_EnCrypt(mySettingsOof.INI_CloudWCC)
        Dim sI As String = fCRY.PassWord_EnCrypt(mySettingsOof.INI_CloudWCI)
        Dim RWP As WebRequestPage = New WebRequestPage(sActive, sI)
        Dim sMobile As String = String.Empty
        Dim bMobileNotEmpty As Boolean = False
        Dim bAlsoAdditionalCall As Boolean = False
        Dim rtnU As RequestTypes.returnString = RWP.GetCIUserFull(user.Mail, sMobile, bMobileNotEmpty, bAlsoAdditionalCall)
        If Not rtnU.responseState.ToLower = "error" Then
            Dim jsonObject As Newtonsoft.Json.Linq.JObject
            jsonObject = DirectCast(Newtonsoft.Json.JsonConvert.DeserializeObject(rtnU.returnValue), Newtonsoft.Json.Linq.JObject)
            user = FetchCIUserUser(CIUserHelper.FetchJsonUser(jsonObject, CISignSettings))
        End If
        Return user
    End Function

    ''' <summary>
    ''' Copies a CIUser into a new OofUser field by field, keyed by the same mail. Only two parts
    ''' are reshaped rather than copied: info and the extension data.
    ''' </summary>
    Friend Shared Function FetchCIUserUser(item As CIUser) As OofUser

        Dim citem As New OofUser(item.Mail)

        citem.givenName = item.givenName
        citem.initials = item.initials
        citem.sn = item.sn
        citem.DisplayName = item.DisplayName
        citem.Description = item.Description
        citem.PhysicalDeliveryOfficeName = item.PhysicalDeliveryOfficeName
        citem.TelephoneNumber = item.TelephoneNumber
        citem.otherTelephone = item.otherTelephone
        citem.Mail = item.Mail
        citem.MailNickName = item.MailNickName
        citem.wWWHomepage = item.wWWHomepage
        citem.url = item.url

        'Addresses
        citem.streetAdress = item.streetAdress
        citem.postOfficeBox = item.postOfficeBox
        citem.l = item.l
        citem.st = item.st
        citem.postalCode = item.postalCode
        citem.CO = item.CO

        'Account
        citem.UserPrincipalName = item.UserPrincipalName
        citem.Login = item.Login
        citem.logonWorkstations = item.logonWorkstations

        'profile   
        citem.profilePath = item.profilePath
        citem.scriptPath = item.scriptPath
        citem.homeDirectory = item.homeDirectory
        citem.homeDrive = item.homeDrive

        'Telephones
        'Phone-Home
        citem.homePhone = item.homePhone
        citem.otherHomePhone = item.otherHomePhone
        'Pager
        citem.pager = item.pager
        citem.otherPager = item.otherPager
        'Mobile
        citem.mobile = item.mobile
        citem.otherMobile = item.otherMobile
        'Fax
        citem.FacsimileTelephoneNumber = item.FacsimileTelephoneNumber
        citem.otherFacsimileTelephoneNumber = item.otherFacsimileTelephoneNumber
        'IP-Phone
        citem.ipPhone = item.ipPhone
        citem.otherIpPhone = item.otherIpPhone

        'notizen
        citem.info = item.info

        ' The search text is the literal four characters backslash, r, backslash, n, since Visual
        ' Basic strings have no escapes; each such sequence becomes a real line break.
        citem.info = citem.info.Replace("\r\n", Environment.NewLine)

        ' InfoArr always ends up with exactly 10 entries: Resize drops extra lines and missing
        ' ones become empty strings. Example: "a", a literal \r\n, then "b" gives "a", "b" and
        ' eight empty strings.
        citem.InfoArr = Split(citem.info, Environment.NewLine)
        Array.Resize(citem.InfoArr, 10)
        For i = 0 To 9
            If citem.InfoArr(i) Is Nothing Then
                citem.InfoArr(i) = String.Empty
            End If
        Next


        'Organisation
        citem.title = item.title

        citem.preferredLanguage = item.preferredLanguage

        citem.department = item.department
        citem.company = item.company
        citem.manager = item.manager

        citem.cn = item.cn
        citem.DistinguishedName = item.DistinguishedName

        citem.personalTitle = item.personalTitle
        citem.extensionName = item.extensionName

        'Extensions
        For i = 1 To 15
            Try
                citem.xData(i) = item.xData(i)
            Catch ex As Exception
                citem.xData(i) = String.Empty
            End Try
        Next

        citem.MemberOf = item.MemberOf

        Return citem
    End Function

    ''' <summary>
    ''' Returns the text of each checked top-level node in the main form's tree; nested nodes are
    ''' not visited. When called off the UI thread, as from the list-building worker, it re-runs
    ''' itself on the UI thread through Invoke and returns that result.
    ''' </summary>
    Private Function CheckedNames() As List(Of String)
        Dim lst As New List(Of String)
        Dim sMain As MainForm = EntryPoint._context.MainForm
        If sMain.InvokeRequired Then
            Return CType(sMain.Invoke(New Func(Of List(Of String))(AddressOf CheckedNames)), List(Of String))
        End If
        For Each itm As TreeNode In sMain.TreeView1.Nodes
            If itm.Checked Then lst.Add(itm.Text)
        Next
        Return lst
    End Function

    ''' <summary>
    ''' Performs the same group selection and user collection as PrepareGroups. The differences are
    ''' that it does not create the directory controller when it is missing, and it logs fewer trace
    ''' steps.
    ''' </summary>
    Private Sub PrepareAzureCheck()
        Dim fShortMode As Boolean = False
        IgnoreTemplateCheck = False
        Dim newGroupModelList As New List(Of GroupModel)
        Dim GroupsList As New List(Of String)
        If SetJustSelectedGroups Then
            LogMe(LogLevel.Debug, "Prepare: Selected-Group Mode is ON")
            GroupsList = CheckedNames()
        ElseIf GroupsByParameter.Count > 0 Then
            GroupsList = GroupsByParameter
            SetJustSelectedGroups = True
        End If

        Dim ModeText As String = mySettingsOof.INI_AllUsersGroup

        For i = 0 To gSettings.hk.GroupInfoList.Count - 1

            Dim gm As GroupModel = gSettings.hk.GroupInfoList.Item(i)
            LogMe(LogLevel.Trace, "PrepareGroups: " & gm.Groupname & " --- Template: " & gm.OOFTemplate & " --- Name of AllusersGroup: " & ModeText)

            If String.IsNullOrEmpty(gm.OOFTemplate) Then
                LogMe(LogLevel.Error, "ERROR: Empty Template in: " & gm.Groupname)
            Else
                Dim bCheckinAD As Boolean = True
                If gm.Groupname.ToLower = ModeText.ToLower Then
                    If SetJustSelectedGroups Then
                        If Not GroupsList.Contains(ModeText) Then
                            Continue For
                        End If
                    End If
                    LogMe(LogLevel.Debug, "Groupname is: " & ModeText & " -> Set CheckinAD to False")
                    bCheckinAD = False
                    fShortMode = True
                End If



                If bCheckinAD Then
                    Dim cg As CIGroup = myADcontroller.GetGroupByName(gm.Groupname)
                    If Not cg.DistinguishedName Is Nothing Then
                        LogMe(LogLevel.Trace, "Prepare 2: " & cg.Name & " --- DistinguishedName: " & cg.DistinguishedName)
                        If String.IsNullOrEmpty(cg.DistinguishedName) Then
                            Continue For
                        End If
                    Else
                        LogMe(LogLevel.Error, "Group Distinguishedname is empty: " & cg.Name)
                        Continue For
                    End If
                Else
                    LogMe(LogLevel.Trace, ModeText & " ignored because CheckinAD is False")
                End If


                Dim fPrepareIt As Boolean = True
                If SetJustSelectedGroups Then
                    fPrepareIt = False
                    If GroupsList.Contains(gm.Groupname) Then
                        LogMe(LogLevel.Debug, "Prepare 2 : " & gm.Groupname & " will be added.")
                        fPrepareIt = True
                    Else
                        LogMe(LogLevel.Trace, "Prepare 2 : " & gm.Groupname & " Not in selected groups. NOT added.")
                    End If
                End If


                If fPrepareIt Then
                    If fShortMode Then
                        newGroupModelList.Clear()
                        newGroupModelList.Add(gm)
                        Exit For
                    Else
                        newGroupModelList.Add(gm)
                    End If
                End If
            End If

        Next

        If newGroupModelList.Count = 0 Then
            LogMe(LogLevel.Error, "Groups Count 0! Exit here, because no Group with template exist")
            Exit Sub
        Else
            LogMe(LogLevel.Trace, "Groups Count: " & newGroupModelList.Count)
        End If


        Dim userItem As OofUser

        'Prio
        For i = 0 To newGroupModelList.Count - 2
            For ii = i + 1 To newGroupModelList.Count - 1
                Dim sGm As GroupModel
                If newGroupModelList.Item(ii).Groupname.ToLower = mySettingsOof.INI_AllUsersGroup.ToLower Then
                    sGm = newGroupModelList.Item(ii)
                    newGroupModelList.Item(ii) = newGroupModelList.Item(i)
                    newGroupModelList.Item(i) = sGm
                    Exit For
                ElseIf newGroupModelList.Item(ii).Priority > newGroupModelList.Item(i).Priority Then
                    sGm = newGroupModelList.Item(ii)
                    newGroupModelList.Item(ii) = newGroupModelList.Item(i)
                    newGroupModelList.Item(i) = sGm
                End If
            Next
        Next

        Dim userList As New SortedList(Of String, OofUser)
        If Not Letters Is Nothing Then
            LogMe(LogLevel.Debug, String.Format("Letters Parameter active: {0}", Letters))
        End If


        For Each rtn In newGroupModelList
            LogMe(LogLevel.Debug, "Prepare 3: " & rtn.Groupname & " --- Template: " & rtn.OOFTemplate)

            If rtn.Groupname.ToLower = ModeText.ToLower Then

                LogMe(LogLevel.Trace, String.Format("Read all-users: {0}", Now.ToString))

                If UseOtherLdap.ToLower.StartsWith("cn=") Then
                    Log.Debug("BindActiveDirectory CN LDAP: " & UseOtherLdap)
                    userList = myADcontroller.GetCnGroupMembersSortedKey(UseOtherLdap)
                Else
                    userList = myADcontroller.GetAllUsersSortedKey()
                End If


                LogMe(LogLevel.Trace, String.Format("Read all-users done: {0}", Now.ToString))


                For i = 0 To userList.Count - 1
                    userItem = userList.Values(i)

                    Dim fOKtoAdd As Boolean = True
                    If Not Letters Is Nothing Then
                        Dim itemLetter1 As String = Letters(0).ToLower.Trim
                        Dim itemLetter2 As String = Letters(1).ToLower.Trim
                        Dim itemLetterActual As String = userItem.Login.Substring(0, 1).ToLower
                        If itemLetterActual >= itemLetter1 AndAlso itemLetterActual <= itemLetter2 Then
                            LogMe(LogLevel.Trace, String.Format("All-Users Working with letters {0}-{1} user: {2} added", itemLetter1, itemLetter2, userItem.OurDisplayName))
                        Else
                            fOKtoAdd = False
                            LogMe(LogLevel.Trace, String.Format("All-Users Working with letters {0}-{1} user: {2} not added", itemLetter1, itemLetter2, userItem.OurDisplayName))
                        End If
                    End If

                    If UsersBaseList.Count >= gSettings.hk.INI_Quantity Then
                        MaxLicencesReached = True
                        LogMe(LogLevel.Error, String.Format("Licence count reached: {0} - Next users skipped.", gSettings.hk.INI_Quantity))
                        Exit For
                    End If

                    If fOKtoAdd AndAlso Not UsersBaseList.Contains(userItem) Then
                        UsersBaseList.Add(userItem)
                        UsersList.Add(userItem)
                    End If

                Next

            Else
                'Read Userlist from group

                LogMe(LogLevel.Debug, String.Format("Read group-users: {0} at {1}", rtn.Groupname, Now.ToString))

                Dim CIg As CIGroup = myADcontroller.GetGroupByName(rtn.Groupname)
                Dim CIUserList As List(Of OofUser) = myADcontroller.GetUserListOfGroup(CIg, userList)

                For Each cuser As OofUser In CIUserList

                    Dim fOKtoAdd As Boolean = True
                    If Not Letters Is Nothing Then
                        Dim itemLetter1 As String = Letters(0).ToLower.Trim
                        Dim itemLetter2 As String = Letters(1).ToLower.Trim
                        Dim itemLetterActual As String = cuser.Login.Substring(0, 1).ToLower
                        If itemLetterActual >= itemLetter1 AndAlso itemLetterActual <= itemLetter2 Then
                            LogMe(LogLevel.Trace, String.Format("All-Users Working with letters {0}-{1} user: {2} added", itemLetter1, itemLetter2, cuser.Login))
                        Else
                            fOKtoAdd = False
                            LogMe(LogLevel.Trace, String.Format("All-Users Working with letters {0}-{1} user: {2} not added", itemLetter1, itemLetter2, cuser.Login))
                        End If
                    End If

                    If UsersBaseList.Count >= gSettings.hk.INI_Quantity Then
                        MaxLicencesReached = True
                        LogMe(LogLevel.Error, String.Format("Licence count reached: {0} - Next users skipped.", gSettings.hk.INI_Quantity))
                        Exit For
                    End If

                    If fOKtoAdd AndAlso Not UsersBaseList.Contains(cuser) Then
                        UsersBaseList.Add(cuser)
                        UsersList.Add(cuser)
                    End If

                    If Not userList.ContainsKey(cuser.Login) Then
                        userList.Add(cuser.Login, cuser)
                    End If
                Next

                LogMe(LogLevel.Debug, String.Format("Read group-users done: {0} at {1}", rtn.Groupname, Now.ToString))


            End If


        Next


    End Sub

    ''' <summary>
    ''' Collects users from the configured groups into UsersBaseList and UsersList. First it picks
    ''' groups that have a template, exist in the directory and, when a selection is active, are
    ''' selected; the all-users group, if picked, replaces every other group. It then orders the
    ''' groups by priority and reads their members, filtering by the Letters range, skipping
    ''' duplicates and stopping at the licence quantity.
    ''' </summary>
    Private Sub PrepareGroups()

        Dim fShortMode As Boolean = False
        IgnoreTemplateCheck = False
        Dim newGroupModelList As New List(Of GroupModel)
        Dim GroupsList As New List(Of String)
        ' The selection comes from the checked tree nodes, or from GroupsByParameter; in the
        ' second case SetJustSelectedGroups is switched on and stays on. GroupsList.Contains
        ' compares names exactly, so a selected "Sales" does not match a configured "sales", while
        ' the all-users name is compared case-insensitively.
        If SetJustSelectedGroups Then
            LogMe(LogLevel.Debug, "Prepare: Selected-Group Mode is ON")
            GroupsList = CheckedNames()
        ElseIf GroupsByParameter.Count > 0 Then
            GroupsList = GroupsByParameter
            SetJustSelectedGroups = True
        End If


        Dim ModeText As String = mySettingsOof.INI_AllUsersGroup

        For i = 0 To gSettings.hk.GroupInfoList.Count - 1

            Dim gm As GroupModel = gSettings.hk.GroupInfoList.Item(i)
            LogMe(LogLevel.Trace, "PrepareGroups: " & gm.Groupname & " --- Template: " & gm.OOFTemplate & " --- Name of AllusersGroup: " & ModeText)

            ' A group without an out-of-office template is never processed.
            If String.IsNullOrEmpty(gm.OOFTemplate) Then
                LogMe(LogLevel.Error, "ERROR: Empty Template in: " & gm.Groupname)
            Else


                LogMe(LogLevel.Trace, "PrepareGroups1")

                Dim bCheckinAD As Boolean = True
                ' The all-users group is not looked up in the directory. It sets fShortMode, which
                ' makes it the only group in the list.
                If gm.Groupname.ToLower = ModeText.ToLower Then
                    LogMe(LogLevel.Trace, "PrepareGroups2")
                    If SetJustSelectedGroups Then
                        If Not GroupsList.Contains(ModeText) Then
                            Continue For
                        End If
                    End If
                    LogMe(LogLevel.Debug, "Groupname is: " & ModeText & " -> Set CheckinAD to False")
                    bCheckinAD = False
                    fShortMode = True
                End If


                LogMe(LogLevel.Trace, "PrepareGroups3")


                If bCheckinAD Then
                    ' The directory controller is created lazily from the stored domain
                    ' credentials, the first time a real group must be checked.
                    If myADcontroller Is Nothing Then
                        LogMe(LogLevel.Trace, "PrepareGroups4 - adcontroller is nothing init.")
                        myADcontroller = New AdController(gSettings.hk.Domain, gSettings.hk.User, gSettings.hk.Password, gSettings.hk.ExchangeServer, String.Empty)
                    Else
                        LogMe(LogLevel.Trace, "PrepareGroups4: " & myADcontroller.ConfigurationAdEntry.Path)
                    End If
                    Dim cg As CIGroup = myADcontroller.GetGroupByName(gm.Groupname)
                    LogMe(LogLevel.Trace, "PrepareGroups4a: " & myADcontroller.ConfigurationAdEntry.Path)

                    ' A null distinguished name is logged as an error; an empty one skips the
                    ' group with only a trace line.
                    If Not cg.DistinguishedName Is Nothing Then
                        LogMe(LogLevel.Trace, "Prepare 2: " & cg.Name & " --- DistinguishedName: " & cg.DistinguishedName)
                        If String.IsNullOrEmpty(cg.DistinguishedName) Then
                            Continue For
                        End If
                    Else
                        LogMe(LogLevel.Error, "Group Distinguishedname is empty: " & cg.Name)
                        Continue For
                    End If
                Else
                    LogMe(LogLevel.Trace, ModeText & " ignored because CheckinAD is False")
                End If

                LogMe(LogLevel.Trace, "PrepareGroups5")

                Dim fPrepareIt As Boolean = True
                If SetJustSelectedGroups Then
                    fPrepareIt = False
                    If GroupsList.Contains(gm.Groupname) Then
                        LogMe(LogLevel.Debug, "Prepare 2 : " & gm.Groupname & " will be added.")
                        fPrepareIt = True
                    Else
                        LogMe(LogLevel.Trace, "Prepare 2 : " & gm.Groupname & " Not in selected groups. NOT added.")
                    End If
                End If

                LogMe(LogLevel.Trace, "PrepareGroups6")

                ' In short mode the list is cleared and the loop ends, so groups after the
                ' all-users group are never read and those before it are discarded.
                If fPrepareIt Then
                    If fShortMode Then
                        newGroupModelList.Clear()
                        newGroupModelList.Add(gm)
                        Exit For
                    Else
                        newGroupModelList.Add(gm)
                    End If
                End If
            End If

        Next

        If newGroupModelList.Count = 0 Then
            LogMe(LogLevel.Error, "Groups Count 0! Exit here, because not Group with template exist")
            Exit Sub
        Else
            LogMe(LogLevel.Trace, "Groups Count: " & newGroupModelList.Count)
        End If


        Dim userItem As OofUser

        'Prio
        For i = 0 To newGroupModelList.Count - 2
            For ii = i + 1 To newGroupModelList.Count - 1
                Dim sGm As GroupModel
                If newGroupModelList.Item(ii).Groupname.ToLower = mySettingsOof.INI_AllUsersGroup.ToLower Then
                    sGm = newGroupModelList.Item(ii)
                    newGroupModelList.Item(ii) = newGroupModelList.Item(i)
                    newGroupModelList.Item(i) = sGm
                    Exit For
                ElseIf newGroupModelList.Item(ii).Priority > newGroupModelList.Item(i).Priority Then
                    sGm = newGroupModelList.Item(ii)
                    newGroupModelList.Item(ii) = newGroupModelList.Item(i)
                    newGroupModelList.Item(i) = sGm
                End If
            Next
        Next

        Dim userList As New SortedList(Of String, OofUser)
        If Not Letters Is Nothing Then
            LogMe(LogLevel.Debug, String.Format("Letters Parameter active: {0}", Letters))
        End If


        ' Each group's members pass three checks in order: the Letters range, the licence quantity
        ' (tested even for users the range excludes), then the duplicate test against
        ' UsersBaseList.
        For Each rtn In newGroupModelList
            LogMe(LogLevel.Debug, "Prepare 3: " & rtn.Groupname & " --- Template: " & rtn.OOFTemplate)

            If rtn.Groupname.ToLower = ModeText.ToLower Then

                LogMe(LogLevel.Trace, String.Format("Read all-users: {0}", Now.ToString))

                ' A UseOtherLdap value starting with "cn=" (any case) narrows "all users" to that
                ' group's members.
                If UseOtherLdap.ToLower.StartsWith("cn=") Then
                    Log.Debug("BindActiveDirectory CN LDAP: " & UseOtherLdap)
                    userList = myADcontroller.GetCnGroupMembersSortedKey(UseOtherLdap)
                Else
                    userList = myADcontroller.GetAllUsersSortedKey()
                End If


                LogMe(LogLevel.Trace, String.Format("Read all-users done: {0}", Now.ToString))


                For i = 0 To userList.Count - 1
                    userItem = userList.Values(i)

                    Dim fOKtoAdd As Boolean = True
                    ' Letters gives an inclusive range on the first character of the login,
                    ' compared as lowercase strings. Example: a range of a to m keeps a login
                    ' "kbox" ("k") and drops "zbox" ("z").
                    If Not Letters Is Nothing Then
                        Dim itemLetter1 As String = Letters(0).ToLower.Trim
                        Dim itemLetter2 As String = Letters(1).ToLower.Trim
                        Dim itemLetterActual As String = userItem.Login.Substring(0, 1).ToLower
                        If itemLetterActual >= itemLetter1 AndAlso itemLetterActual <= itemLetter2 Then
                            LogMe(LogLevel.Trace, String.Format("All-Users Working with letters {0}-{1} user: {2} added", itemLetter1, itemLetter2, userItem.OurDisplayName))
                        Else
                            fOKtoAdd = False
                            LogMe(LogLevel.Trace, String.Format("All-Users Working with letters {0}-{1} user: {2} not added", itemLetter1, itemLetter2, userItem.OurDisplayName))
                        End If
                    End If

                    ' Once UsersBaseList reaches the licence quantity, this group's loop stops.
                    ' Each following group stops at its first member the same way.
                    If UsersBaseList.Count >= gSettings.hk.INI_Quantity Then
                        MaxLicencesReached = True
                        LogMe(LogLevel.Error, String.Format("Licence count reached: {0} - Next users skipped.", gSettings.hk.INI_Quantity))
                        Exit For
                    End If

                    ' Duplicates are judged by OofUser equality through List.Contains, a linear
                    ' scan for each user.
                    If fOKtoAdd AndAlso Not UsersBaseList.Contains(userItem) Then
                        UsersBaseList.Add(userItem)
                        UsersList.Add(userItem)
                    End If

                Next

            Else
                'Read Userlist from group

                LogMe(LogLevel.Debug, String.Format("Read group-users: {0} at {1}", rtn.Groupname, Now.ToString))

                ' userList starts empty unless the all-users branch filled it. It is passed to
                ' GetUserListOfGroup and grows with each group's members.
                Dim CIg As CIGroup = myADcontroller.GetGroupByName(rtn.Groupname)
                Dim CIUserList As List(Of OofUser) = myADcontroller.GetUserListOfGroup(CIg, userList)

                For Each cuser As OofUser In CIUserList

                    Dim fOKtoAdd As Boolean = True
                    If Not Letters Is Nothing Then
                        Dim itemLetter1 As String = Letters(0).ToLower.Trim
                        Dim itemLetter2 As String = Letters(1).ToLower.Trim
                        Dim itemLetterActual As String = cuser.Login.Substring(0, 1).ToLower
                        If itemLetterActual >= itemLetter1 AndAlso itemLetterActual <= itemLetter2 Then
                            LogMe(LogLevel.Trace, String.Format("All-Users Working with letters {0}-{1} user: {2} added", itemLetter1, itemLetter2, cuser.Login))
                        Else
                            fOKtoAdd = False
                            LogMe(LogLevel.Trace, String.Format("All-Users Working with letters {0}-{1} user: {2} not added", itemLetter1, itemLetter2, cuser.Login))
                        End If
                    End If

                    ' Example: with a quantity of 50 and 50 users already accepted, this loop ends
                    ' before its first member and MaxLicencesReached is set again.
                    If UsersBaseList.Count >= gSettings.hk.INI_Quantity Then
                        MaxLicencesReached = True
                        LogMe(LogLevel.Error, String.Format("Licence count reached: {0} - Next users skipped.", gSettings.hk.INI_Quantity))
                        Exit For
                    End If

                    If fOKtoAdd AndAlso Not UsersBaseList.Contains(cuser) Then
                        UsersBaseList.Add(cuser)
                        UsersList.Add(cuser)
                    End If

                    ' SortedList.Add throws on a duplicate key, so a member shared by two groups
                    ' is stored once, under its login.
                    If Not userList.ContainsKey(cuser.Login) Then
                        userList.Add(cuser.Login, cuser)
                    End If
                Next

                LogMe(LogLevel.Debug, String.Format("Read group-users done: {0} at {1}", rtn.Groupname, Now.ToString))

            End If


        Next


    End Sub
    ''' <summary>
    ''' Writes to NLog by level; Error and Fatal lines also go into gSettings.ErrorMessages, which
    ''' RunProcess copies into the state report. Levels other than the five listed, Warn for one,
    ''' are not written to NLog but are still forwarded to listeners.
    ''' </summary>
    Private Sub LogMe(level As LogLevel, message As String)
        Select Case level
            Case LogLevel.Trace
                Log.Trace(message)
            Case LogLevel.Debug
                Log.Debug(message)
            Case LogLevel.Info
                Log.Info(message)
            Case LogLevel.Error
                Log.Error(message)
                gSettings.ErrorMessages.Add(message)
            Case LogLevel.Fatal
                Log.Fatal(message)
                gSettings.ErrorMessages.Add(message)
        End Select

        ' While the dispatcher runs, messages travel through ReportProgress, so
        ' BGWProcess_ProgressChanged raises LogMessageNew through the worker's captured
        ' synchronization context. If ReportProgress throws, as when the worker finishes in
        ' between, the event is raised directly on the calling thread.
        If BGWProcess.IsBusy Then
            Try
                BGWProcess.ReportProgress(0, New LogEventArgs(message))
            Catch ex As Exception
                RaiseEvent LogMessageNew(Me, New LogEventArgs(message))
            End Try
        Else
            RaiseEvent LogMessageNew(Me, New LogEventArgs(message))
        End If
    End Sub

    ''' <summary>
    ''' Reads a JSON array of OoFStateSaver from the file into a dictionary keyed by email. A
    ''' missing file or unreadable JSON yields an empty dictionary, and a file whose content
    ''' deserialises to Nothing is deleted. An entry whose email repeats an earlier one, or is
    ''' Nothing, fails on Add and is logged and skipped, so the first entry for each email wins.
    ''' </summary>
    Public Function LoadUsersAlreadyDone(sFileName As String) As Dictionary(Of String, OoFStateSaver)
        Dim cDic As New Dictionary(Of String, OoFStateSaver)
        If System.IO.File.Exists(sFileName) Then
            Try
                Dim cItem As List(Of OoFStateSaver) = JsonConvert.DeserializeObject(Of List(Of OoFStateSaver))(FileUtils.ReadAllText(sFileName))
                If cItem Is Nothing Then
                    Try
                        If System.IO.File.Exists(sFileName) Then System.IO.File.Delete(sFileName)
                    Catch ex As Exception
                        LogMe(LogLevel.Error, "LoadUsersAlreadyDone File Delete: " & ex.Message)
                    End Try
                    Return cDic
                End If

                For Each ioi In cItem
                    Try
                        cDic.Add(ioi.email, ioi)
                    Catch ex As Exception
                        LogMe(LogLevel.Error, ioi.email & ": " & ex.Message)
                    End Try
                Next
            Catch ex As Exception
                LogMe(LogLevel.Error, "LoadUsersAlreadyDone: " & ex.Message)
            End Try
        End If
        Return cDic
    End Function


    ''' <summary>
    ''' Counterpart of LoadUsersAlreadyDone: writes the dictionary's values as an indented JSON
    ''' array, and the keys are rebuilt from each entry's email on load. An empty dictionary deletes
    ''' the file instead and reports True even if the delete fails. Returns False only when
    ''' serialising or writing fails.
    ''' </summary>
    Public Function SaveUsersAlreadyDone(sFileName As String, StateOfUsers As Dictionary(Of String, OoFStateSaver)) As Boolean
        Try
            If StateOfUsers.Count = 0 Then
                'Found remarks: has to be deleted
                If System.IO.File.Exists(sFileName) Then
                    Try
                        System.IO.File.Delete(sFileName)
                    Catch ex As Exception
                        LogMe(LogLevel.Error, "SaveUsersAlreadyDone - Delete File: " & ex.Message)
                    End Try
                End If
                Return True
            End If

            ' Serialize the already done users to json and save in file
            Dim sSaveJson As String = JsonConvert.SerializeObject(StateOfUsers.Values, Formatting.Indented)
            ' write string to file
            System.IO.File.WriteAllText(sFileName, sSaveJson)
            Return True
        Catch ex As Exception
            LogMe(LogLevel.Error, "SaveUsersAlreadyDone: " & ex.Message)
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Dispatcher running on BGWProcess. After the list builder's flag is set, it repeatedly hands
    ''' the first queued user to the first idle worker slot that cntBGW allows. This continues until
    ''' the list is complete and the count of finished users equals UsersBaseList.Count. It then
    ''' waits for each worker, saves the out-of-office list, updates the stored temporary list, runs
    ''' HandleTempDates, raises UserProcessed and writes a state report. A cancellation seen at the
    ''' top of a round returns at once and skips all of that.
    ''' </summary>
    Private Sub RunProcess()
        Do Until AppointmentslistComplete
            Delay(1)
        Loop

        'CHECKERState

        If IgnoreTemplateCheck Then
            ' The out-of-office list is then not saved in this run, and SaveOOFState is not
            ' restored afterwards.
            SaveOOFState = False
        End If

        Log.Info(String.Format("Compare EWS Appointments: {0} Users: {1}", AzureAppointments.Count, UsersList.Count))


        Do
            If BGWProcess.CancellationPending Then
                Exit Sub
            End If

            ' Slots are tried in order 0 to 9 on every pass, so low slots take most users when
            ' work is quick. Example with cntBGW 1: if BGW0 is busy, BGW1 takes the next user; if
            ' both are busy, the loop spins until one is free.
            Do While UsersList.Count > 0
                ' Each slot's user is stored in its UserN property before RunWorkerAsync, because
                ' DoWork reads it from there.
                If Not BGW0.IsBusy AndAlso UsersList.Count > 0 AndAlso 0 <= cntBGW Then
                    Dim usr As OofUser = UsersList.Item(0)
                    UsersList.RemoveAt(0)
                    User0 = usr
                    BGW0.RunWorkerAsync()
                    RefreshGUI()
                ElseIf Not BGW1.IsBusy AndAlso UsersList.Count > 0 AndAlso 1 <= cntBGW Then
                    Dim usr As OofUser = UsersList.Item(0)
                    UsersList.RemoveAt(0)
                    User1 = usr
                    BGW1.RunWorkerAsync()
                ElseIf Not BGW2.IsBusy AndAlso UsersList.Count > 0 AndAlso 2 <= cntBGW Then
                    Dim usr As OofUser = UsersList.Item(0)
                    UsersList.RemoveAt(0)
                    User2 = usr
                    BGW2.RunWorkerAsync()
                ElseIf Not BGW3.IsBusy AndAlso UsersList.Count > 0 AndAlso 3 <= cntBGW Then
                    Dim usr As OofUser = UsersList.Item(0)
                    UsersList.RemoveAt(0)
                    User3 = usr
                    BGW3.RunWorkerAsync()
                ElseIf Not BGW4.IsBusy AndAlso UsersList.Count > 0 AndAlso 4 <= cntBGW Then

                    Dim usr As OofUser = UsersList.Item(0)
                    UsersList.RemoveAt(0)
                    User4 = usr
                    BGW4.RunWorkerAsync()
                ElseIf Not BGW5.IsBusy AndAlso UsersList.Count > 0 AndAlso 5 <= cntBGW Then

                    Dim usr As OofUser = UsersList.Item(0)
                    UsersList.RemoveAt(0)
                    User5 = usr
                    BGW5.RunWorkerAsync()
                ElseIf Not BGW6.IsBusy AndAlso UsersList.Count > 0 AndAlso 6 <= cntBGW Then
                    Dim usr As OofUser = UsersList.Item(0)
                    UsersList.RemoveAt(0)
                    User6 = usr
                    BGW6.RunWorkerAsync()
                    RefreshGUI()
                ElseIf Not BGW7.IsBusy AndAlso UsersList.Count > 0 AndAlso 7 <= cntBGW Then
                    Dim usr As OofUser = UsersList.Item(0)
                    UsersList.RemoveAt(0)
                    User7 = usr
                    BGW7.RunWorkerAsync()
                    RefreshGUI()
                ElseIf Not BGW8.IsBusy AndAlso UsersList.Count > 0 AndAlso 8 <= cntBGW Then
                    Dim usr As OofUser = UsersList.Item(0)
                    UsersList.RemoveAt(0)
                    User8 = usr
                    BGW8.RunWorkerAsync()
                    RefreshGUI()
                ElseIf Not BGW9.IsBusy AndAlso UsersList.Count > 0 AndAlso 9 <= cntBGW Then
                    Dim usr As OofUser = UsersList.Item(0)
                    UsersList.RemoveAt(0)
                    User9 = usr
                    BGW9.RunWorkerAsync()
                    RefreshGUI()
                End If
            Loop
            RefreshGUI()
        Loop While Not bUsersListComplete OrElse Not Usersprocessed = UsersBaseList.Count

        ' Waits for each slot in turn, polling every 100 ms and logging an Info line per poll, so
        ' no worker is still running when the lists are saved.
        Do
            If BGW0.IsBusy Then
                Threading.Thread.Sleep(100)
                LogMe(LogLevel.Info, String.Format("BGW-0 busy"))
            End If
        Loop While BGW0.IsBusy

        Do
            If BGW1.IsBusy Then
                Threading.Thread.Sleep(100)
                LogMe(LogLevel.Info, String.Format("BGW-1 busy"))
            End If
        Loop While BGW1.IsBusy

        Do
            If BGW2.IsBusy Then
                Threading.Thread.Sleep(100)
                LogMe(LogLevel.Info, String.Format("BGW-2 busy"))
            End If
        Loop While BGW2.IsBusy

        Do
            If BGW3.IsBusy Then
                Threading.Thread.Sleep(100)
                LogMe(LogLevel.Info, String.Format("BGW-3 busy"))
            End If
        Loop While BGW3.IsBusy

        Do
            If BGW4.IsBusy Then
                Threading.Thread.Sleep(100)
                LogMe(LogLevel.Info, String.Format("BGW-4 busy"))
            End If
        Loop While BGW4.IsBusy

        Do
            If BGW5.IsBusy Then
                Threading.Thread.Sleep(100)
                LogMe(LogLevel.Info, String.Format("BGW-5 busy"))
            End If
        Loop While BGW5.IsBusy


        Do
            If BGW6.IsBusy Then
                Threading.Thread.Sleep(100)
                LogMe(LogLevel.Info, String.Format("BGW-6 busy"))
            End If
        Loop While BGW6.IsBusy

        Do
            If BGW7.IsBusy Then
                Threading.Thread.Sleep(100)
                LogMe(LogLevel.Info, String.Format("BGW-7 busy"))
            End If
        Loop While BGW7.IsBusy

        Do
            If BGW8.IsBusy Then
                Threading.Thread.Sleep(100)
                LogMe(LogLevel.Info, String.Format("BGW-8 busy"))
            End If
        Loop While BGW8.IsBusy

        Do
            If BGW9.IsBusy Then
                Threading.Thread.Sleep(100)
                LogMe(LogLevel.Info, String.Format("BGW-9 busy"))
            End If
        Loop While BGW9.IsBusy

        Delay(1)

        SaveCUSState()

        ' An empty temporary list deletes the stored one; HandleTempDates below may add to the
        ' list and store it again.
        If strTempListe.Count > 0 Then
            gSettings.cWS.Service_TempOofUsers_Create(strTempListe)
        Else
            gSettings.cWS.Service_TempOofUsers_Delete()
            Log.Info("TEMPListe Count=0")
        End If

        HandleTempDates()

        ' UserState carries the out-of-office mail list; the event is raised on the dispatcher's
        ' thread.
        RaiseEvent UserProcessed(Me, New AsyncCompletedEventArgs(Nothing, False, UsersOutOfOffice))

        LogMe(LogLevel.Info, String.Format("Licence-Information used {0} of {1}", UsersBaseList.Count, gSettings.hk.INI_Quantity))

        ' The timestamp is day.month.year hour:minute:second, each part zero-padded to two digits
        ' except the four-digit year.
        Dim sTimeStamp As String = Format(Now.Day, "00") & "." & Format(Now.Month, "00") & "." & Format(Now.Year, "0000").ToString & " " &
                                   Format(Now.Hour, "00") & ":" & Format(Now.Minute, "00") & ":" & Format(Now.Second, "00")

        Dim sState As String = String.Format("--- {0}: Last Run - Logs: {1} --- ", sTimeStamp, LogFilePath) & Environment.NewLine

        sState &= String.Format("Licence-Information used {0} of {1}", UsersBaseList.Count, gSettings.hk.INI_Quantity) & Environment.NewLine

        If MaxLicencesReached Then
            sState &= String.Format("Check to buy more Licences!") & Environment.NewLine
        End If

        ' The report holds the header, the licence line, an optional licence hint, every collected
        ' error and, only when errors exist, the information messages.
        For i = 0 To gSettings.ErrorMessages.Count - 1
            sState = sState & gSettings.ErrorMessages.Item(i) & Environment.NewLine
        Next

        If gSettings.ErrorMessages.Count > 0 Then
            sState = sState & "---Information---" & Environment.NewLine
            For i = 0 To gSettings.InfoMessages.Count - 1
                sState = sState & gSettings.InfoMessages.Item(i) & Environment.NewLine
            Next
            ' This is added after the errors were copied, so the licence line appears in
            ' ErrorMessages but not in this report.
            gSettings.ErrorMessages.Add(String.Format("Licence-Information used {0} of {1}", UsersBaseList.Count, gSettings.hk.INI_Quantity) & Environment.NewLine)

        End If

        sState &= String.Format("--- {0}: Last Run End --- ", sTimeStamp) & Environment.NewLine
        gSettings.cWS.Service_State_Create(sState)


    End Sub

    ''' <summary>
    ''' Processes one user on a worker thread. It finds the current directory record by login, loads
    ''' its out-of-office settings, runs the enabled stages through clsHandleUser and records the
    ''' resulting state. ProcessId tags the work with the slot and a sequence number, for example
    ''' "3-00042" for slot 3 when 41 users had completed.
    ''' </summary>
    Private Sub ProcessUser(user As OofUser, ProcessId As String)

        If BGWProcess.CancellationPending Then
            Exit Sub
        End If

        Dim sOofTitle As String = String.Empty
        ' Raised on this worker thread, not marshalled to the UI thread.
        RaiseEvent ProcessInfo(bgwStartTime, bgwEndTime, sw.Elapsed.Seconds, UsersList.Count, Usersprocessed, UsersBaseList.Count)

        Dim myUserResource As New UserResource(user, ProcessId)

        If user.Mail.StartsWith("jane.doe@e") Then
        End If

        Try

            myUserResource.User = UserFromAnyWhere.Instance.GetUserBysAmAccountName(user.Login)


            'Service changes user
            If myUserResource.User Is Nothing AndAlso user.Login.EndsWith("@contoso.example") Then
                'User is made NON ACTIVE by DIGITAL-Migration
                Dim lgn As String = user.Login
                ' When the login lookup fails for one fixed domain, the local part before "@" is
                ' retried under a second fixed domain. On success, ReorganizeAppointmentsInCode
                ' receives the old login and the new mail.
                Dim sNewToSearch As String = user.Login.Substring(0, user.Login.IndexOf("@"))
                sNewToSearch = sNewToSearch & "@fabrikam.example"

                myUserResource.User = UserFromAnyWhere.Instance.GetUserBysAmAccountName(sNewToSearch)

                If Not myUserResource.User Is Nothing Then
                    Dim migratedUserHandler As New clsHandleUser(myUserResource.User, myUserResource, ProcessId)
                    gSettings.ErrorMessages.Add("ReorganizeAppointmentsInCode for: " & myUserResource.User.Mail & " from: " & lgn)
                    migratedUserHandler.ReorganizeAppointmentsInCode(myUserResource.User, lgn, myUserResource.User.Mail)
                    gSettings.ErrorMessages.Add("ReorganizeAppointmentsInCode done for : " & myUserResource.User.Mail)
                End If

            End If


            ' A user that cannot be found by either lookup is not put in UsersErrorList. Its
            ' appointments are moved by login and it drops out of this run.
            If myUserResource.User Is Nothing Then
                Dim sMsg As String = String.Format("Failed to process user (ProcessUser1) {0}: {1}", user.OurDisplayName, "Can't Get user in any way")

                LogMe(LogLevel.Info, sMsg)

                gSettings.cWS.Service_Appointments_Move(user.Login)
                gSettings.ErrorMessages.Add("Appointments moved for: " & user.Login)
                Exit Sub

            End If


            ' Settings are read fresh (GetOofSettings with False) before any stage runs, and the
            ' state checks below read the same object after the stages.
            myUserResource.User.OofSettings = myUserResource.GetOofSettings(False, gSettings.hk)


            LogMe(LogLevel.Info, String.Format("--> User {0}. Out-of-Office: {1}. Processed: {2}, Hour: {3}",
                  myUserResource.User.OurDisplayName, myUserResource.User.OofSettings.State, Usersprocessed, Now.Hour))

            ' The stages below run in a fixed order, each gated by a global flag, so when several
            ' flags are set each stage sees what the earlier ones left.
            Dim userHandler As New clsHandleUser(myUserResource.User, myUserResource, ProcessId)


            '----------------- CATEGORYS ------------------

            If SetCategoryState Then
                userHandler.CategoryAppointments(myUserResource.User)
            End If

            '----------------- REORGANISATION ------------------------

            If myAppRunReorganisation Then
                userHandler.ReorganizeAppointments(myUserResource.User)
            End If

            '----------------- RESET ------------------------

            Dim handleReset As Boolean = ResetOOFState

            LogMe(LogLevel.Info, "DoReset: " & handleReset)


            If handleReset Then
                userHandler.HandleOoFReset(myUserResource.User, myUserResource)
            End If

            If InitOOFState Then
                userHandler.HandleOoFInit(myUserResource.User, myUserResource)
            End If

            If SetOOFState Then
                ' Only this stage receives the day-view appointments, which are empty outside
                ' Azure mode.
                userHandler.HandleOoFState(myUserResource.User, myUserResource, AzureAppointments)
            End If

            If OofStateAllOff Then
                userHandler.HandleAllOFF(myUserResource.User, myUserResource)
            End If

            If OofStateAllOn Then
                userHandler.HandleAllOn(myUserResource.User, myUserResource)
            End If

            'Save Outofofficestate for all users in list
            If myUserResource.User.OofSettings.State <> OutOfOfficeState.None Then
                ' Checking by mail keeps the list free of repeats.
                If Not UsersOutOfOffice.Contains(myUserResource.User.Mail) Then
                    LogMe(LogLevel.Debug, String.Format("SaveToCUSList " & SaveOOFStateName))
                    UsersOutOfOffice.Add(myUserResource.User.Mail)
                Else
                    LogMe(LogLevel.Trace, String.Format("User Already in SaveToList " & SaveOOFStateName))
                End If
            End If
            '----------------- SET BACK ------------------------

            If myUserResource.User.OofSettings.State = OutOfOfficeState.None Then
                ' Back in office: forwarding is cleared when an alternate recipient is set and
                ' CheckforIgnore does not exempt the user. Failures here go only to NLog, not to
                ' ErrorMessages.
                If SetBack Then
                    Try
                        Dim ignoreForwarding As Boolean = CheckforIgnore(user, gSettings.hk.GroupInfoList)

                        If Not String.IsNullOrEmpty(myUserResource.User.AltRecipient) AndAlso Not ignoreForwarding Then
                            myUserResource.ResetForwardInfo()
                        End If
                    Catch ex As Exception
                        Log.Error("ERROR setback: " & ex.ToString)
                    End Try

                End If
            End If


        Catch ex As Exception
            Dim sMsg As String = String.Format("Failed to process user (ProcessUser) {0}: {1}", myUserResource.User.OurDisplayName, ex.ToString)

            LogMe(LogLevel.Error, sMsg)

            Dim bAddToErrorList As Boolean = True
            ' These three mailbox messages lead to the appointments being moved by mail, and the
            ' user stays out of UsersErrorList, so HandleTempDates may still reset its temporary
            ' state. Any other failure lands in UsersErrorList.
            If sMsg.Contains("Mailbox does not exist.") OrElse
                sMsg.Contains("The SMTP address has no mailbox associated with it") OrElse
                sMsg.Contains("The license is invalid for this mailbox") Then
                bAddToErrorList = False
                gSettings.cWS.Service_Appointments_Move(myUserResource.User.Mail)
                gSettings.ErrorMessages.Add("Appointments moved for: " & myUserResource.User.Mail)
            End If

            If bAddToErrorList Then
                UsersErrorList.Add(myUserResource.User)
            End If

        End Try

    End Sub

    ''' <summary>
    ''' Deletes "*_debug.log" files whose creation is more than seven whole days old. Days
    ''' truncates, so a file 7 days 23 hours old is kept and one 8 days old is deleted. DBPath, when
    ''' set, first becomes LogFilePath, which the state report also shows.
    ''' </summary>
    Private Sub DeleteLogs()
        'DELETE LOGS
        Try
            LogMe(LogLevel.Debug, "Delete DEBUG Files, older then 7 days")
            If Not String.IsNullOrEmpty(DBPath) Then
                LogFilePath = DBPath
            End If

            Dim lngDay As Long = 0
            Dim di As New IO.DirectoryInfo(LogFilePath)
            Dim aryFi As IO.FileInfo() = di.GetFiles("*_debug.log")
            Dim fi As IO.FileInfo
            For Each fi In aryFi
                lngDay = (DateAndTime.Now - fi.CreationTime).Days
                If lngDay > 7 Then
                    fi.Delete()
                End If
            Next
        Catch ex As Exception
            LogMe(LogLevel.Debug, String.Format("ERROR Exception in Delete DEBUG-Files: " & ex.ToString))
        End Try


    End Sub
    ''' <summary>
    ''' Only when SaveOOFState is on, stores the out-of-office mails under SaveOOFStateName and
    ''' passes 30 to Service_CUS_DeleteOlder.
    ''' </summary>
    Private Sub SaveCUSState()

        'SAVECups if not empty
        If SaveOOFState Then
            gSettings.cWS.Service_CUS_Create(SaveOOFStateName, UsersOutOfOffice)
            gSettings.cWS.Service_CUS_DeleteOlder(30)
        End If

    End Sub

    ''' <summary>
    ''' Reconciles DBTempBevoreAction, the temporary list read at start, with strTempListe, the list
    ''' built during the run. Users that were temporary before and are no longer have their
    ''' out-of-office state set to None and, unless CheckforIgnore exempts them, their forwarding
    ''' reset. Users in UsersErrorList are left alone. Finally, the mail of every error user is
    ''' added and the list is stored.
    ''' </summary>
    Private Sub HandleTempDates()

        ' With this setting on, the method returns before any reset, before the error users are
        ' added and before the list is stored.
        If gSettings.hk.JustSwitchFullDay Then
            LogMe(LogLevel.Debug, String.Format("HandleTempDATES Appointment is not FullDay. Option to set is disabled."))
            Exit Sub
        End If


        LogMe(LogLevel.Debug, "HandleTempDates (DoWork)")
        If strTempListe.Count = 0 Then
            LogMe(LogLevel.Debug, "Templiste Count = 0 (DoWork)")
            ' Nothing is temporary now, so every earlier temporary user outside the error list is
            ' reset.
            If DBTempBevoreAction.Count > 0 Then
                'Aus TEMP herausnehmen -> reset & forw
                For i = 0 To DBTempBevoreAction.Count - 1
                    Dim IsInErrorCase As Boolean = False
                    For ii = 0 To UsersErrorList.Count - 1
                        If DBTempBevoreAction.Item(i).ToLower = UsersErrorList.Item(ii).Mail.ToLower Then
                            IsInErrorCase = True
                            Exit For
                        End If
                    Next
                    If IsInErrorCase Then
                        LogMe(LogLevel.Error, String.Format("User is in ERRORList while something happens at Exchange: {0} - no TEMP-State will be changed", DBTempBevoreAction.Item(i)))
                    Else
                        Try


                            Dim FWInfo As New ForwardInfo
                            Dim pROUser As OofUser = UserFromAnyWhere.Instance.GetUserBysAmAccountName(DBTempBevoreAction.Item(i))
                            If Not pROUser Is Nothing Then
                                Dim TMPUser As UserResource = New UserResource(pROUser)
                                ' Settings are read with True here, unlike ProcessUser's False,
                                ' then written back with state None.
                                pROUser.OofSettings = TMPUser.GetOofSettings(True, gSettings.hk)
                                LogMe(LogLevel.Debug, "Set state for " & DBTempBevoreAction.Item(i) & " to oofstate.disabled = inside Office")
                                pROUser.OofSettings.State = OutOfOfficeState.None
                                TMPUser.SetOofSettings(pROUser.OofSettings, gSettings.hk)
                                If Not CheckforIgnore(pROUser, gSettings.hk.GroupInfoList) Then
                                    TMPUser.ResetForwardInfo()
                                    LogMe(LogLevel.Debug, String.Format("Forwarding reset in TEMPUSER."))
                                Else
                                    LogMe(LogLevel.Debug, String.Format("Forwarding skipped"))
                                End If
                            End If
                            Splasher.Close()

                        Catch ex As Exception
                            LogMe(LogLevel.Debug, String.Format("ERROR in TEMP-APPOINTMENT: {0}", ex.ToString))
                        End Try
                    End If
                Next
            Else
                LogMe(LogLevel.Debug, "DBTMP count = 0 (DoWork)...")
            End If
        Else
            LogMe(LogLevel.Debug, "Templiste is to compare...")
            Dim foundBool As Boolean = False
            'Wenn Paar dann drin lassen
            For i = 0 To DBTempBevoreAction.Count - 1
                foundBool = False
                For ii = 0 To strTempListe.Count - 1
                    If DBTempBevoreAction.Item(i).ToLower = strTempListe.Item(ii).ToLower Then
                        foundBool = True
                        Exit For
                    End If
                Next
                LogMe(LogLevel.Debug, "Userfound - checking Templiste: " & DBTempBevoreAction.Item(i) & " --- " & CStr(foundBool))
                'If not in ERRORLIST then handle it -> else do nothing
                Dim IsInErrorCase As Boolean = False
                For ii = 0 To UsersErrorList.Count - 1
                    If DBTempBevoreAction.Item(i).ToLower = UsersErrorList.Item(ii).Mail.ToLower Then
                        IsInErrorCase = True
                        Exit For
                    End If
                Next

                If foundBool = False Then
                    'Wenn nicht dann Mitarbeiter auf disabled = non s.u.
                    If IsInErrorCase Then
                        LogMe(LogLevel.Error, String.Format("User is in ERRORList while something happens at Exchange: {0} - no TEMP-State will be changed", DBTempBevoreAction.Item(i)))
                    Else
                        LogMe(LogLevel.Debug, String.Format("Handle User from ToofUsers: {0}", DBTempBevoreAction.Item(i)))
                        Try
                            ' SetOnly keeps the user temporary by adding it back to strTempListe
                            ' instead of resetting it.
                            If gSettings.hk.SetOnly Then
                                LogMe(LogLevel.Debug, String.Format("User {0} skipped while SETONLY in ToofUsers: ", DBTempBevoreAction.Item(i)))
                                If Not strTempListe.Contains(DBTempBevoreAction.Item(i)) Then
                                    strTempListe.Add(DBTempBevoreAction.Item(i))
                                End If
                            Else
                                LogMe(LogLevel.Debug, String.Format("Clear User from ToofUsers: {0}", DBTempBevoreAction.Item(i)))

                                Dim FWInfo As New ForwardInfo
                                Dim pUser As OofUser = UserFromAnyWhere.Instance.GetUserBysAmAccountName(DBTempBevoreAction.Item(i))
                                If pUser Is Nothing Then
                                    ' A user no longer found is skipped and drops out of the
                                    ' temporary list.
                                    Continue For
                                End If
                                Dim myUser As UserResource = New UserResource(pUser)
                                pUser.OofSettings = myUser.GetOofSettings(True, gSettings.hk)
                                Splasher.Close()

                                pUser.OofSettings.State = OutOfOfficeState.None
                                myUser.SetOofSettings(pUser.OofSettings, gSettings.hk)
                                If Not CheckforIgnore(pUser, gSettings.hk.GroupInfoList) Then
                                    myUser.ResetForwardInfo()
                                    LogMe(LogLevel.Debug, String.Format("Forwarding reset in TEMPUSER 2."))
                                Else
                                    LogMe(LogLevel.Debug, String.Format("Forwarding skipped"))
                                End If
                            End If

                        Catch ex As Exception
                            LogMe(LogLevel.Debug, String.Format("ERROR in TEMP-APPOINTMENT: {0}", ex.ToString))
                        End Try
                    End If
                End If
            Next

        End If

        For i = 0 To UsersErrorList.Count - 1
            ' Error users are added with an exact-case Contains, so the same mail in another
            ' letter case can appear twice.
            If Not strTempListe.Contains(UsersErrorList.Item(i).Mail) Then strTempListe.Add(UsersErrorList.Item(i).Mail)
        Next
        'Reset Onlys are in strTemplist
        gSettings.cWS.Service_TempOofUsers_Create(strTempListe)


    End Sub


    Private Sub BGWAddusers_DoWork(sender As Object, e As DoWorkEventArgs) Handles BGWAddusers.DoWork
        ' Exceptions from the list building are already caught inside Addusers.
        Addusers()
    End Sub

    Private Sub BGWAddusers_RunWorkerCompleted(sender As Object, e As RunWorkerCompletedEventArgs) Handles BGWAddusers.RunWorkerCompleted
        ' Set only after Addusers has returned, which lets RunProcess's outer loop end.
        bUsersListComplete = True
    End Sub


    Private Sub BGWProcess_DoWork(sender As Object, e As DoWorkEventArgs) Handles BGWProcess.DoWork
        RunProcess()
    End Sub
    ''' <summary>
    ''' Runs through BackgroundWorker's captured context after RunProcess returns, including after a
    ''' cancellation. It stops the clock, sets the completion flag and end time, then reports the
    ''' final figures and state.
    ''' </summary>
    Private Sub BGWProcess_RunWorkerCompleted(sender As Object, e As RunWorkerCompletedEventArgs) Handles BGWProcess.RunWorkerCompleted
        sw.Stop()
        bgwProcessCompleted = True
        bgwEndTime = Now

        RaiseEvent ProcessInfo(bgwStartTime, bgwEndTime, sw.Elapsed.Seconds, UsersList.Count, Usersprocessed, UsersBaseList.Count)

        RaiseEvent StateChanged(Me, EventArgs.Empty)

        LogMe(LogLevel.Info, "Process finished")

        Windows.Forms.Application.DoEvents()

    End Sub

    Private Sub RefreshGUI()
        ' On a worker thread (RunProcess) there is no window to refresh; pumping there takes the UI thread's events under Mono.
        If Not Threading.Thread.CurrentThread.IsThreadPoolThread Then Windows.Forms.Application.DoEvents()
    End Sub
    ''' <summary>
    ''' The completion handlers of different workers may run on different pool threads, so the
    ''' increment is locked.
    ''' </summary>
    Private Sub IncProcessedState()
        SyncLock oSyncObject
            Usersprocessed += 1
        End SyncLock
    End Sub

    ''' <summary>
    ''' Hand-off slots: RunProcess writes UserN just before starting BGWN, and BGWN_DoWork reads it.
    ''' </summary>
    Public Property User0 As OofUser
    Public Property User1 As OofUser
    Public Property User2 As OofUser
    Public Property User3 As OofUser
    Public Property User4 As OofUser
    Public Property User5 As OofUser
    Public Property User6 As OofUser
    Public Property User7 As OofUser
    Public Property User8 As OofUser
    Public Property User9 As OofUser

    ' PROCESSUSER sub with Backgroundworkers
    Private Sub BGW0_DoWork(sender As Object, e As DoWorkEventArgs) Handles BGW0.DoWork
        ' The id uses the completion count at the moment the work starts, so two slots starting
        ' together can share a sequence number.
        ProcessUser(User0, "0-" & (Usersprocessed + 1).ToString("00000"))
    End Sub

    ''' <summary>
    ''' Each completion counts one user toward the end test in RunProcess, whether ProcessUser
    ''' succeeded, failed or exited early.
    ''' </summary>
    Private Sub BGW0_RunWorkerCompleted(sender As Object, e As RunWorkerCompletedEventArgs) Handles BGW0.RunWorkerCompleted
        LogMe(LogLevel.Debug, Now.ToString & " BGW0-ready")
        IncProcessedState()
    End Sub
    Private Sub BGW1_DoWork(sender As Object, e As DoWorkEventArgs) Handles BGW1.DoWork
        ProcessUser(User1, "1-" & (Usersprocessed + 1).ToString("00000"))
    End Sub

    Private Sub BGW1_RunWorkerCompleted(sender As Object, e As RunWorkerCompletedEventArgs) Handles BGW1.RunWorkerCompleted
        LogMe(LogLevel.Debug, Now.ToString & " BGW1-ready")
        IncProcessedState()
    End Sub
    Private Sub BGW2_DoWork(sender As Object, e As DoWorkEventArgs) Handles BGW2.DoWork
        ProcessUser(User2, "2-" & (Usersprocessed + 1).ToString("00000"))
    End Sub

    Private Sub BGW2_RunWorkerCompleted(sender As Object, e As RunWorkerCompletedEventArgs) Handles BGW2.RunWorkerCompleted
        LogMe(LogLevel.Debug, Now.ToString & " BGW2-ready")
        IncProcessedState()
    End Sub
    Private Sub BGW3_DoWork(sender As Object, e As DoWorkEventArgs) Handles BGW3.DoWork
        ProcessUser(User3, "3-" & (Usersprocessed + 1).ToString("00000"))
    End Sub

    Private Sub BGW3_RunWorkerCompleted(sender As Object, e As RunWorkerCompletedEventArgs) Handles BGW3.RunWorkerCompleted
        LogMe(LogLevel.Debug, Now.ToString & " BGW3-ready")
        IncProcessedState()
    End Sub
    Private Sub BGW4_DoWork(sender As Object, e As DoWorkEventArgs) Handles BGW4.DoWork
        ProcessUser(User4, "4-" & (Usersprocessed + 1).ToString("00000"))
    End Sub

    Private Sub BGW4_RunWorkerCompleted(sender As Object, e As RunWorkerCompletedEventArgs) Handles BGW4.RunWorkerCompleted
        LogMe(LogLevel.Debug, Now.ToString & " BGW4-ready")
        IncProcessedState()
    End Sub
    Private Sub BGW5_DoWork(sender As Object, e As DoWorkEventArgs) Handles BGW5.DoWork
        ProcessUser(User5, "5-" & (Usersprocessed + 1).ToString("00000"))
    End Sub

    Private Sub BGW5_RunWorkerCompleted(sender As Object, e As RunWorkerCompletedEventArgs) Handles BGW5.RunWorkerCompleted
        LogMe(LogLevel.Debug, Now.ToString & " BGW5-ready")
        IncProcessedState()
    End Sub
    Private Sub BGW6_DoWork(sender As Object, e As DoWorkEventArgs) Handles BGW6.DoWork
        ProcessUser(User6, "6-" & (Usersprocessed + 1).ToString("00000"))
    End Sub

    Private Sub BGW6_RunWorkerCompleted(sender As Object, e As RunWorkerCompletedEventArgs) Handles BGW6.RunWorkerCompleted
        LogMe(LogLevel.Debug, Now.ToString & " BGW6-ready")
        IncProcessedState()
    End Sub
    Private Sub BGW7_DoWork(sender As Object, e As DoWorkEventArgs) Handles BGW7.DoWork
        ProcessUser(User7, "7-" & (Usersprocessed + 1).ToString("00000"))
    End Sub

    Private Sub BGW7_RunWorkerCompleted(sender As Object, e As RunWorkerCompletedEventArgs) Handles BGW7.RunWorkerCompleted
        LogMe(LogLevel.Debug, Now.ToString & " BGW7-ready")
        IncProcessedState()
    End Sub
    Private Sub BGW8_DoWork(sender As Object, e As DoWorkEventArgs) Handles BGW8.DoWork
        ProcessUser(User8, "8-" & (Usersprocessed + 1).ToString("00000"))
    End Sub

    Private Sub BGW8_RunWorkerCompleted(sender As Object, e As RunWorkerCompletedEventArgs) Handles BGW8.RunWorkerCompleted
        LogMe(LogLevel.Debug, Now.ToString & " BGW8-ready")
        IncProcessedState()
    End Sub
    Private Sub BGW9_DoWork(sender As Object, e As DoWorkEventArgs) Handles BGW9.DoWork
        ProcessUser(User9, "9-" & (Usersprocessed + 1).ToString("00000"))
    End Sub

    Private Sub BGW9_RunWorkerCompleted(sender As Object, e As RunWorkerCompletedEventArgs) Handles BGW9.RunWorkerCompleted
        LogMe(LogLevel.Debug, Now.ToString & " BGW9-ready")
        IncProcessedState()
    End Sub
    ''' <summary>
    ''' Turns progress reports into events on the reporting context: LogEventArgs becomes
    ''' LogMessageNew and AsyncCompletedEventArgs becomes UserProcessed; other payloads are ignored.
    ''' </summary>
    Private Sub BGWProcess_ProgressChanged(sender As Object, e As ProgressChangedEventArgs) Handles BGWProcess.ProgressChanged
        If TypeOf e.UserState Is LogEventArgs Then
            RaiseEvent LogMessageNew(Me, DirectCast(e.UserState, LogEventArgs))
        ElseIf TypeOf e.UserState Is AsyncCompletedEventArgs Then
            RaiseEvent UserProcessed(Me, DirectCast(e.UserState, AsyncCompletedEventArgs))
        End If
    End Sub

    ''' <summary>
    ''' Event data holding one log line.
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
            Set(ByVal value As String)
                _message = value
            End Set
        End Property

    End Class

End Class
