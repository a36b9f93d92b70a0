' Manages an Exchange Web Services session on behalf of one mailbox at a time. A constructor
' stores the credentials and the choice between Windows default credentials and explicit ones,
' then calls InitProperties to build the property list that item reads request. InitSession2010
' must run before requests go through ewsService: it builds or reuses the Service object, picks
' the URL through autodiscover, cloud or OAuth settings, sets the request version and impersonates
' the mailbox. It reads and writes shared state in gSettings and mySettingsOof, such as the cached
' request version, the OAuth token, the Office endpoint, the server time zones and the selected
' user's cloud flag. Service_Get_Item_Appointment reads one item through myServiceService with
' that property list.
Imports System.Net.Mail
Imports System.IO
Imports System.Security.Cryptography
Imports System.Xml
Imports Independentsoft.Exchange
Imports Independentsoft.Exchange.ExceptionHandling
Imports System.Net
Imports System.Security.Authentication
Imports System.Net.Security
Imports System.Security.Cryptography.X509Certificates
Imports System.Web
Imports NLog
Imports System.Timers
Imports System.Configuration
Imports System.Collections.Generic
Imports Newtonsoft.Json
Partial Public Class clsWebService
    ''' <summary>
    ''' Every debug, trace and error line in this class writes through this logger, which is named
    ''' after the class.
    ''' </summary>
    Dim Log As NLog.Logger = NLog.LogManager.GetLogger("clsWebService")
    Const _Tls12 As SslProtocols = SslProtocols.Tls12
    ''' <summary>
    ''' Shared by all instances. InitSession2010 creates it only while it is still Nothing, so at
    ''' most one 60-second timer is started per process.
    ''' </summary>
    Public Shared timer As Timers.Timer = Nothing
    Const xmlFormattingExchange As System.Xml.Formatting = System.Xml.Formatting.None

    Public Event BgwInfo As BgwInfoEventHandler
    Public Event ReadDone As ReadDoneEventHandler
    ''' <summary>
    ''' Passed to GetItem so that item reads return these fields. InitProperties fills it with
    ''' fifteen built-in paths followed by the ten ci-oof custom properties.
    ''' </summary>
    Dim propertyPaths As IList(Of PropertyPath)
    Dim myPropertyNames As New List(Of PropertyName)
    ''' <summary>
    ''' Declared ReadOnly and never assigned elsewhere, so it stays False; each session copies it
    ''' into ewsService.KeepAlive.
    ''' </summary>
    ReadOnly bKeepAlive As Boolean = False
    Private _user As String
    Public Property User() As String
        Get
            Return _user
        End Get
        Set(ByVal value As String)
            _user = value
        End Set
    End Property
    Private _password As String
    Public Property Password() As String
        Get
            Return _password
        End Get
        Set(ByVal value As String)
            _password = value
        End Set
    End Property
    Private _domain As String
    Public Property Domain() As String
        Get
            Return _domain
        End Get
        Set(ByVal value As String)
            _domain = value
        End Set
    End Property
    Private _UseWIAWebService As Boolean
    Public Property UseWIAWebService() As Boolean
        Get
            Return _UseWIAWebService
        End Get
        Set(ByVal value As Boolean)
            _UseWIAWebService = value
        End Set
    End Property
    Private _CurrentServer As String
    Public Property CurrentServer() As String
        Get
            Return _CurrentServer
        End Get
        Set(ByVal value As String)
            _CurrentServer = value
        End Set
    End Property
    Private _CurrentSettings As Settings
    Public Property CurrentSettings() As Settings
        Get
            Return _CurrentSettings
        End Get
        Set(ByVal value As Settings)
            _CurrentSettings = value
        End Set
    End Property
    Private _lastMailBox As String
    ''' <summary>
    ''' Set as soon as a non-empty mailbox reaches the session setup, and cleared when that setup
    ''' throws. A matching value lets a repeated call for the same mailbox return at once.
    ''' </summary>
    Private Property LastMailBox() As String
        Get
            Return _lastMailBox
        End Get
        Set(ByVal value As String)
            _lastMailBox = value
        End Set
    End Property
    ''' <summary>
    ''' InitSession2010 replaces this service, reuses it or sets it to Nothing after a failure.
    ''' Other callers should only use it after that method has returned True.
    ''' </summary>
    Public ewsService As Service
    Public ewsMailbox As Mailbox
    ''' <summary>
    ''' Service_Get_Item_Appointment reads items through this service after calling
    ''' InitServiceMailbox, not through ewsService.
    ''' </summary>
    Public myServiceService As Service

    Private myServiceMailbox As Mailbox
    Private ewsDelegateService As Service
    Private ewsDelegateMailbox As Mailbox
    Public NotCompletedUsersDelete As New List(Of String)
    Public NotCompletedUsers As New List(Of String)

    Private WlbFolderName As String = "CI-Work-Life-Balance"
    Public NotCompletedUsersWLBDelete As New List(Of String)
    Public NotCompletedUsersWLB As New List(Of String)

    ''' <summary>
    ''' Copies user, password and domain from the settings object. bUseWIA decides whether
    ''' InitSession2010 uses the process's default Windows credentials or a NetworkCredential built
    ''' from these three values.
    ''' </summary>
    Public Sub New(ByVal cSettings As Settings, ByVal bUseWIA As Boolean)
        Me.User = cSettings.User
        Me.Password = cSettings.Password
        Me.Domain = cSettings.Domain
        Me.UseWIAWebService = bUseWIA
        Log.Debug("gsettings: 1")
        InitProperties()
    End Sub


    ''' <summary>
    ''' Takes the credentials as separate values; the rest of the setup is the same as in the
    ''' Settings-based constructor.
    ''' </summary>
    Public Sub New(ByVal sUser As String _
                   , ByVal sPassword As String _
                   , ByVal sDomain As String _
                   , ByVal bUseWia As Boolean, debugMode As Boolean, ByVal bAuthUser As Boolean)

        Me.User = sUser
        Me.Password = sPassword
        Me.Domain = sDomain
        Me.UseWIAWebService = bUseWia

        InitProperties()
    End Sub
    ''' <summary>
    ''' Both constructors call this, so propertyPaths is never Nothing once an instance exists. The
    ''' built-in subject, body, time, time zone and recurrence paths come first, then the custom
    ''' properties.
    ''' </summary>
    Private Sub InitProperties()
        propertyPaths = New List(Of PropertyPath)() From {ItemPropertyPath.Subject, ItemPropertyPath.Comment,
                                                          AppointmentPropertyPath.Location _
                                                          , AppointmentPropertyPath.StartTime _
                                                          , AppointmentPropertyPath.EndTime _
                                                          , AppointmentPropertyPath.InstanceType _
                                                          , AppointmentPropertyPath.StartTimeZone _
                                                          , ItemPropertyPath.BodyPlainText _
                                                          , AppointmentPropertyPath.IsAllDayEvent _
                                                          , AppointmentPropertyPath.IsRecurring _
                                                          , AppointmentPropertyPath.Recurrence _
                                                          , AppointmentPropertyPath.RecurrenceEnd _
                                                          , AppointmentPropertyPath.RecurrenceId _
                                                          , AppointmentPropertyPath.RecurrencePattern _
                                                          , AppointmentPropertyPath.RecurrenceStart}
        ' The list is recreated before the loop, so index i always holds the property added in the
        ' same pass. For example, pass 3 adds ci-oof-3 as a string property in the PublicStrings
        ' set and then appends myPropertyNames(3) to propertyPaths.
        myPropertyNames = New List(Of PropertyName)()
        For i As Integer = 0 To 9
            myPropertyNames.Add(New PropertyName("ci-oof-" & i.ToString(), StandardPropertySet.PublicStrings, MapiPropertyType.String))

            propertyPaths.Add(myPropertyNames(i))
        Next
    End Sub
    ''' <summary>
    ''' Returns the item as an Appointment, or Nothing when the ID resolves to another item type
    ''' such as a message. Only the properties in propertyPaths are requested.
    ''' </summary>
    Private Function Service_Get_Item_Appointment(ByVal itemID As ItemId) As Appointment
        InitServiceMailbox()

        Try
            Dim servAtt As Appointment = Nothing

            Dim aItem As Item = myServiceService.GetItem(itemID, propertyPaths)
            If aItem IsNot Nothing AndAlso TypeOf aItem Is Appointment Then
                Dim calItem As Appointment = DirectCast(aItem, Appointment)
                servAtt = calItem
            End If

            Return servAtt
        Catch ex As Exception
            ' Callers receive only the message text of the original error, without its type or
            ' stack.
            Throw New Exception(ex.Message)
        End Try
    End Function


    ''' <summary>
    ''' Returns True when ewsService is ready and impersonates sMailbox; every failure is thrown.
    ''' With UseWIAWebService the default-credential branch runs. Otherwise the network-credential
    ''' branch chooses among multi-server autodiscover, cloud credentials and OAuth.
    ''' </summary>
    Public Function InitSession2010(ByVal sMailbox As String) As Boolean
        Try
            ' One fixed mailbox address is replaced by another before any check, so LastMailBox
            ' and the impersonation both see the replacement.
            If sMailbox.ToLower = "service.account@customer.example" Then sMailbox = "mailbox.owner@vendor.example"
            Dim myServerVersion As RequestServerVersion
            Dim serverMajorVersion As Integer
            Dim serverMinorVersion As Integer
            Dim serverMajorBuild As Integer
            Dim serverMinorBuild As Integer
            ' An empty address ends up in the catch below, which wraps it in an InitSession2010
            ' error.
            If String.IsNullOrEmpty(sMailbox) Then
                Throw New Exception("Empty E-Mail Adress! Check Active Directory settings.")
            End If
            ' Returning early leaves the service, impersonation and version exactly as the
            ' previous call for this mailbox left them.
            If Me.LastMailBox = sMailbox Then
                Log.Debug("InitSession2010 lastmailbox = " & sMailbox & " - EXIT")
                Return True
            Else
                Me.LastMailBox = sMailbox
            End If

            ' The configured Exchange host is the starting point, and a non-empty OtherServer
            ' takes its place.
            Dim EWS_URL As String = gSettings.hk.ExchangeServer
            If Not String.IsNullOrEmpty(OtherServer) Then
                EWS_URL = OtherServer
            End If

            If Me.UseWIAWebService Then

                Dim cred As System.Net.ICredentials = System.Net.CredentialCache.DefaultCredentials
                Dim serviceUrl As String = String.Empty
                serviceUrl = IIf(gSettings.hk.UseSSL2010, "https", "http") & "://" & EWS_URL & "/ews/Exchange.asmx"
                Log.Debug("InitSession2010 - DEFCRED URL Exchange: " & serviceUrl)
                ' With MultiServer, a non-empty autodiscover result replaces the fixed URL, so
                ' each mailbox is reached on its own server.
                If gSettings.hk.MultiServer Then
                    Dim autodiscoverUrl As String = GetAutoDiscoverOutlookInfoICred(cred, EWS_URL, sMailbox)
                    If Not String.IsNullOrEmpty(autodiscoverUrl) Then serviceUrl = autodiscoverUrl
                End If

                Me.CurrentServer = serviceUrl

                Me.ewsService = New Service(serviceUrl, cred)
                Log.Debug("DEFCRED 1 URL Exchange: " & serviceUrl)

                ' A configured fixed version is taken as the request version. Otherwise the server
                ' is probed with a folder search on the mailbox root; in this branch the probe
                ' only logs the version numbers it returns.
                If mySettingsOof.INI_FixExchangeVersion > -1 Then
                    myServerVersion = RequestServerVersion.Exchange2010_SP2
                    myServerVersion = mySettingsOof.INI_FixExchangeVersion
                    Log.Debug(String.Format("FixExchangeVersion: {0} - {1}", mySettingsOof.INI_FixExchangeVersion, myServerVersion))
                    ewsService.RequestServerVersion = myServerVersion
                Else
                    Log.Trace(String.Format("Get restriction for Server-Version"))
                    Dim restriction As Restriction = New IsEqualTo(FolderPropertyPath.FolderClass, FolderClass.MailFolder)
                    Log.Debug(String.Format("Get restriction for Server-Version 1"))
                    Dim findFolderResponse1 As FindFolderResponse = ewsService.FindFolder(StandardFolder.MailboxRoot, restriction)
                    Log.Trace(String.Format("Get restriction for Server-Version 2"))
                    If findFolderResponse1 IsNot Nothing Then
                        Log.Trace(String.Format("Get restriction for Server-Version 3"))
                        serverMajorVersion = findFolderResponse1.ServerVersionInfo.MajorVersion
                        serverMinorVersion = findFolderResponse1.ServerVersionInfo.MinorVersion
                        serverMajorBuild = findFolderResponse1.ServerVersionInfo.MajorBuildNumber
                        serverMinorBuild = findFolderResponse1.ServerVersionInfo.MinorBuildNumber
                        Log.Debug(String.Format("InitSession2010 - Major: {0} Minor: {1} MajorBuild: {2} MinorBuild {3}", serverMajorVersion, serverMinorVersion, serverMajorBuild, serverMinorBuild))
                    End If
                    Log.Debug(String.Format("Get restriction for Server-Version 4"))
                End If

                Me.ewsService.KeepAlive = Me.bKeepAlive


                Log.Debug("DEFCRED 2")
                ' The mailbox object is created on the first session only, and the version in use
                ' is then cached in gSettings. A later change of mailbox is handled after both
                ' branches.
                If Me.ewsMailbox Is Nothing Then
                    Me.ewsMailbox = New Mailbox(sMailbox)
                    Log.Debug("DEFCRED 3")
                    gSettings.rRequestServerVersion = Me.ewsService.RequestServerVersion
                End If
            Else
                ' Explicit credentials built from the stored user, password and domain; the
                ' autodiscover calls below use them.
                Dim cred As NetworkCredential = New NetworkCredential(Me.User, Me.Password, Me.Domain)
                Dim serviceUrl As String = String.Empty

                Dim isCloudUser As Boolean = False
                If isCloudUser AndAlso Not String.IsNullOrEmpty(mySettingsOof.INI_CloudServerServer) AndAlso Not mySettingsOof.INI_AutoDiscover Then
                    EWS_URL = mySettingsOof.INI_CloudServerServer
                End If
                serviceUrl = IIf(gSettings.hk.UseSSL2010, "https", "http") & "://" & EWS_URL & "/ews/Exchange.asmx"

                Dim DoAutodiscover As Boolean = False

                ' An Office 365 or partner cloud host marks the session as a cloud session.
                ' DoAutodiscover is the cloud flag from here on, and it turns off the multi-server
                ' lookup below.
                If serviceUrl.ToLower.Contains("outlook.office") Then DoAutodiscover = True
                If serviceUrl.ToLower.Contains("partner.outlook.cn") Then DoAutodiscover = True


                Dim doMultiServer As Boolean = gSettings.hk.MultiServer

                If DoAutodiscover Then doMultiServer = False

                If doMultiServer Then
                    If ADConnected Then
                        Dim autodiscoverUrl As String = GetAutoDiscoverOutlookInfoNWCred(cred, EWS_URL, sMailbox)
                        If String.IsNullOrEmpty(autodiscoverUrl) AndAlso Not String.IsNullOrEmpty(mySettingsOof.INI_CloudServerServer) Then
                            autodiscoverUrl = GetAutoDiscoverOutlookInfoNWCred(cred, mySettingsOof.INI_CloudServerServer, sMailbox)
                        End If
                        If Not String.IsNullOrEmpty(autodiscoverUrl) Then
                            If autodiscoverUrl.ToLower.EndsWith("|iscloud") Then
                                DoAutodiscover = True
                            End If
                            autodiscoverUrl = autodiscoverUrl.Replace("|iscloud", "")
                            serviceUrl = autodiscoverUrl
                        ElseIf ewsService IsNot Nothing Then
                            serviceUrl = ewsService.Url
                        End If
                    Else
                        If mySettingsOof.INI_NoExchange = False Then
                            Dim autodiscoverUrl As String = GetAutoDiscoverOutlookInfoNWCred(cred, EWS_URL, sMailbox)
                            If String.IsNullOrEmpty(autodiscoverUrl) AndAlso Not String.IsNullOrEmpty(mySettingsOof.INI_CloudServerServer) Then
                                autodiscoverUrl = GetAutoDiscoverOutlookInfoNWCred(cred, mySettingsOof.INI_CloudServerServer, sMailbox)
                            End If
                            If Not String.IsNullOrEmpty(autodiscoverUrl) Then
                                If autodiscoverUrl.ToLower.EndsWith("|iscloud") Then
                                    DoAutodiscover = True
                                End If
                                autodiscoverUrl = autodiscoverUrl.Replace("|iscloud", "")
                                serviceUrl = autodiscoverUrl
                                If Not serviceUrl.ToLower.StartsWith("http") Then
                                    serviceUrl = IIf(gSettings.hk.UseSSL2010, "https", "http") & "://" & autodiscoverUrl & "/ews/Exchange.asmx"
                                End If
                            ElseIf ewsService IsNot Nothing Then
                                serviceUrl = ewsService.Url
                            End If
                        Else
                            ' With NoExchange set, autodiscover runs against the cloud server and
                            ' only when PassWord_EnCrypt returns a non-empty value for the stored
                            ' cloud user. An empty cloud server setting is permanently set to
                            ' outlook.office365.com in mySettingsOof. Autodiscover errors are only
                            ' logged, so setup continues with the fallback URL.
                            Dim myCrypt As New CryptEncrypt
                            Dim myUser As String = myCrypt.PassWord_EnCrypt(mySettingsOof.INI_CloudServerUser)
                            Dim autodiscoverUrl As String = String.Empty
                            If Not String.IsNullOrEmpty(myUser) Then
                                If String.IsNullOrEmpty(mySettingsOof.INI_CloudServerServer) Then mySettingsOof.INI_CloudServerServer = "outlook.office365.com"

                                Try
                                    autodiscoverUrl = GetAutoDiscoverOutlookInfoNWCred(cred, mySettingsOof.INI_CloudServerServer, sMailbox)
                                Catch ex As Exception
                                    Log.Error("InitSession2010 AutodiscoverServer: " & sMailbox & " - " & ex.Message)
                                End Try
                            End If

                            If Not String.IsNullOrEmpty(autodiscoverUrl) Then
                                If autodiscoverUrl.ToLower.EndsWith("|iscloud") Then
                                    DoAutodiscover = True
                                End If
                                autodiscoverUrl = autodiscoverUrl.Replace("|iscloud", "")
                                serviceUrl = autodiscoverUrl
                            ElseIf ewsService IsNot Nothing Then
                                serviceUrl = ewsService.Url
                            End If
                        End If

                    End If
                End If
                ' NoExchange always ends in a cloud session. If autodiscover has not already
                ' flagged one, the URL is rebuilt from the cloud server, or from
                ' outlook.office365.com when that setting is empty.
                If mySettingsOof.INI_NoExchange AndAlso Not DoAutodiscover Then
                    DoAutodiscover = True
                    If String.IsNullOrEmpty(mySettingsOof.INI_CloudServerServer) Then
                        serviceUrl = IIf(gSettings.hk.UseSSL2010, "https", "http") & "://outlook.office365.com/ews/Exchange.asmx"
                    Else
                        serviceUrl = IIf(gSettings.hk.UseSSL2010, "https", "http") & "://" & mySettingsOof.INI_CloudServerServer & "/ews/Exchange.asmx"
                    End If

                End If


                ' Other code can read whether the selected user was handled as a cloud user; with
                ' no selected user, only a log line is written.
                If Not gSettings.mySelected_user Is Nothing Then
                    gSettings.mySelected_user.IsCloudUser = DoAutodiscover
                Else
                    Log.Debug("InitSession2010 - mySelectedUser is NOTHING. Can't set IsCloudUser")
                End If
                ' When the URL has changed, the saved version is reset to -1. That sends the
                ' version block below to its non-cached branch, so the version is set again rather
                ' than reused.
                If Not ewsService Is Nothing Then
                    If ewsService.Url <> serviceUrl Then
                        gSettings.rRequestServerVersion = -1
                    End If
                End If

                Me.CurrentServer = serviceUrl
                Log.Debug("InitSession2010 - NWCRED 1 URL Exchange: " & serviceUrl & " --- IscloudUser: " & DoAutodiscover)
                ' A cloud session uses OAuth when the portal verification and UseOauth are both
                ' set. Otherwise it signs in with the stored cloud account instead of the user's
                ' credentials.
                If DoAutodiscover Then
                    If gSettings.hk.IsCIPVerified AndAlso gSettings.hk.UseOauth Then
                        Dim bGetOauthToken As Boolean = False
                        Dim useAlwaysOauthToken As Boolean = False
                        If gSettings.hk.IsCIPVerified AndAlso gSettings.hk.UseOauth Then
                            bGetOauthToken = True
                        End If


                        ' A new token is requested from the portal only when none is held or the
                        ' held one is no longer valid.
                        If bGetOauthToken AndAlso (gSettings.token4Oauth Is Nothing OrElse Not gSettings.TokenIsStillValid) Then useAlwaysOauthToken = True

                        Dim myOffice As Object
                        ' The Office endpoint is requested from the portal only while gSettings
                        ' holds none, and an empty answer defaults to outlook.office365.com. Later
                        ' sessions reuse the cached value.
                        If String.IsNullOrEmpty(gSettings.officeEndPoint) Then
                            Try
                                Dim web As New WebRequestPage(gSettings.hk.WebCode, gSettings.hk.CustomerID)
                                Dim rt As RequestTypes.returnCustomer = web.GetCustomerId
                                If rt.responseState <> "ok" Then
                                    Throw New Exception(rt.responseValue)
                                End If
                                Log.Debug("Office Endpoint from Request: {0}", rt.customer_OfficeEndPoint)
                                If String.IsNullOrEmpty(rt.customer_OfficeEndPoint) Then
                                    rt.customer_OfficeEndPoint = "outlook.office365.com"
                                End If
                                gSettings.officeEndPoint = rt.customer_OfficeEndPoint
                            Catch ex2 As Exception
                                Throw New Exception("Error in prepare OAUTH: " & ex2.ToString)
                            End Try
                        End If

                        ' A token missing from the portal is also added to gSettings.ErrorMessages
                        ' before the throw, so the message remains available after this call
                        ' fails.
                        If useAlwaysOauthToken Then
                            Try
                                Dim web As New WebRequestToken(gSettings.hk.WebCode, gSettings.hk.CustomerID)
                                Dim rt As RequestTypes.returnString = web.GetToken(False)
                                If rt.responseState <> "ok" Then
                                    Throw New Exception(rt.responseValue)
                                End If
                                Dim sToken As String = rt.returnValue
                                If String.IsNullOrEmpty(sToken) Then
                                    Dim errMsg = "TOKEN is nothing! Login at Cloud-Portal and make sure Token exist for Impersonation."
                                    gSettings.ErrorMessages.Add(errMsg)
                                    Throw New Exception(errMsg)
                                Else
                                    gSettings.token4Oauth = sToken
                                End If
                            Catch ex2 As Exception
                                Throw New Exception("Error in prepare OAUTH: " & ex2.ToString)
                            End Try
                        End If


                        ' The OAuth path ignores serviceUrl and always uses https with the portal's
                        ' Office endpoint. token4Oauth must hold a JSON object with an
                        ' access_token member; any other content throws here, and the outer catch
                        ' rethrows it.
                        ewsService = New Service(String.Format("https://{0}/EWS/Exchange.asmx", gSettings.officeEndPoint))
                        myOffice = JsonConvert.DeserializeObject(gSettings.token4Oauth)


                        ewsService.OAuthToken = New OAuthToken(myOffice("access_token").ToString)

                        ewsService.RequestServerVersion = RequestServerVersion.Exchange2010_SP2
                    Else
                        ' The cloud account name and password are both passed through
                        ' PassWord_EnCrypt before the credential is built, and the service uses
                        ' serviceUrl with that credential.
                        Dim myCrypt As New CryptEncrypt
                        Dim myUser As String = myCrypt.PassWord_EnCrypt(mySettingsOof.INI_CloudServerUser)
                        Dim myPass As String = myCrypt.PassWord_EnCrypt(mySettingsOof.INI_CloudServerPass)
                        Log.Debug("Create new Service with myCloudUser, myCloudPassword - URL: {0}", serviceUrl)
                        Dim myCred As NetworkCredential = New NetworkCredential(myUser, myPass)
                        ewsService = New Service(serviceUrl, myCred)
                    End If

                Else
                    ' An existing service object is kept as it is; a new one is built when none
                    ' exists yet, its URL differs, or it was an OAuth service.
                    If ewsService Is Nothing OrElse ewsService.Url <> serviceUrl OrElse ewsService.OAuthToken IsNot Nothing Then ewsService = New Service(serviceUrl, cred)

                    ' TimerElapsed runs every 60000 ms, which is once a minute. The timer starts
                    ' on the first on-premises session only, never on cloud sessions.
                    If timer Is Nothing Then
                        timer = New Timers.Timer(60000)
                        AddHandler timer.Elapsed, AddressOf TimerElapsed
                        timer.Start()
                    End If
                End If
                If Not (String.IsNullOrEmpty(mySettingsOof.INI_ProxyServer)) Or Not (String.IsNullOrEmpty(mySettingsOof.INI_ProxyProtocol)) Then
                    Dim myProx As WebProxy = Nothing
                    If Not String.IsNullOrEmpty(mySettingsOof.INI_ProxyPort.ToString) Then
                        myProx = New WebProxy(mySettingsOof.INI_ProxyProtocol & mySettingsOof.INI_ProxyServer, Convert.ToInt32(mySettingsOof.INI_ProxyPort))
                    Else
                        myProx = New WebProxy(mySettingsOof.INI_ProxyProtocol, True)
                    End If
                    If Not String.IsNullOrEmpty(mySettingsOof.INI_ProxyServerUser) Then
                        Dim myCrypt As New CryptEncrypt
                        Dim myUser As String = myCrypt.PassWord_EnCrypt(mySettingsOof.INI_ProxyServerUser)
                        Dim myPass As String = myCrypt.PassWord_EnCrypt(mySettingsOof.INI_ProxyServerPass)
                        Dim myCred As NetworkCredential = New NetworkCredential(myUser, myPass)
                        myProx.Credentials = myCred
                    Else
                        myProx.Credentials = CredentialCache.DefaultCredentials
                    End If
                    ' Requests to local addresses do not go through the proxy.
                    myProx.BypassProxyOnLocal = True
                    If myProx IsNot Nothing Then
                        ewsService.Proxy = myProx
                    End If
                    Log.Debug(String.Format("Setting Protocoll: {0} Server: {1}", mySettingsOof.INI_ProxyProtocol, mySettingsOof.INI_ProxyServer))
                End If
                ' A cached version is reused only for cloud sessions, and a URL change earlier has
                ' reset it to -1. Both branches set impersonation and the X-AnchorMailbox header,
                ' so later requests act as sMailbox and are routed to its mailbox.
                If gSettings.rRequestServerVersion > -1 AndAlso DoAutodiscover Then
                    myServerVersion = gSettings.rRequestServerVersion
                    Log.Debug(String.Format("SavedExchangeVersion: {0} - {1}", gSettings.rRequestServerVersion, myServerVersion))
                    ewsService.RequestServerVersion = myServerVersion

                    ewsService.Headers("X-AnchorMailbox") = sMailbox
                    ewsService.ExchangeImpersonation = New Independentsoft.Exchange.Identity(sMailbox)
                Else
                    ' Exchange2010_SP2 is the starting version. It stays in place when the probe
                    ' below returns no response.
                    ewsService.RequestServerVersion = RequestServerVersion.Exchange2010_SP2
                    Log.Debug(String.Format("Setting impersonation to {0}", sMailbox))
                    ewsService.Headers("X-AnchorMailbox") = sMailbox
                    ewsService.ExchangeImpersonation = New Independentsoft.Exchange.Identity(sMailbox)

                    If mySettingsOof.INI_FixExchangeVersion > -1 Then
                        myServerVersion = mySettingsOof.INI_FixExchangeVersion
                        Log.Debug(String.Format("FixExchangeVersion: {0} - {1}", mySettingsOof.INI_FixExchangeVersion, myServerVersion))
                        Me.ewsService.RequestServerVersion = myServerVersion
                        Me.ewsService.RequestServerVersion = HandleExchangeVersion(serverMajorVersion, serverMinorVersion, serverMajorBuild, serverMinorBuild)
                    Else
                        Log.Debug(String.Format("Get restriction for Server-Version"))
                        Dim restriction As Restriction = New IsEqualTo(FolderPropertyPath.FolderClass, FolderClass.MailFolder)
                        Log.Debug(String.Format("Get restriction for Server-Version 1"))
                        ' The probe runs after impersonation is set, so it reads the impersonated
                        ' mailbox's root. HandleExchangeVersion turns the four reported numbers
                        ' into the request version.
                        Dim findFolderResponse1 As FindFolderResponse = ewsService.FindFolder(StandardFolder.MailboxRoot, restriction)
                        Log.Debug(String.Format("Get restriction for Server-Version 2"))
                        If findFolderResponse1 IsNot Nothing Then
                            Log.Debug(String.Format("Get restriction for Server-Version 3"))
                            serverMajorVersion = findFolderResponse1.ServerVersionInfo.MajorVersion
                            serverMinorVersion = findFolderResponse1.ServerVersionInfo.MinorVersion
                            serverMajorBuild = findFolderResponse1.ServerVersionInfo.MajorBuildNumber
                            serverMinorBuild = findFolderResponse1.ServerVersionInfo.MinorBuildNumber
                            Log.Debug(String.Format("InitSession2010 - Major: {0} Minor: {1} MajorBuild: {2} MinorBuild {3}", serverMajorVersion, serverMinorVersion, serverMajorBuild, serverMinorBuild))
                            ewsService.RequestServerVersion = HandleExchangeVersion(serverMajorVersion, serverMinorVersion, serverMajorBuild, serverMinorBuild)
                        End If
                        Log.Debug(String.Format("Get restriction for Server-Version 4"))

                    End If
                End If
                Me.ewsService.KeepAlive = Me.bKeepAlive


                Log.Debug("InitSession2010 - NWCRED 2")
                ' As in the default-credential branch, the mailbox object and the cached version
                ' are set only on the first session.
                If Me.ewsMailbox Is Nothing Then
                    Me.ewsMailbox = New Mailbox(sMailbox)
                    Log.Debug("InitSession2010 - NWCRED 3")
                    gSettings.rRequestServerVersion = Me.ewsService.RequestServerVersion
                End If

            End If

            ' A reused service may still impersonate the previous mailbox, so the impersonation
            ' and the routing header are switched when the address differs.
            If Not Me.ewsService.ExchangeImpersonation Is Nothing Then
                If Me.ewsService.ExchangeImpersonation.PrimarySmtpAddress <> sMailbox Then
                    Log.Trace(String.Format("CHECKMAILBOX Setting impersonation to {0}", sMailbox))
                    Me.ewsService.Headers("X-AnchorMailbox") = sMailbox
                    Me.ewsService.ExchangeImpersonation = New Independentsoft.Exchange.Identity(sMailbox)
                    Log.Trace(String.Format("CHECKMAILBOX Setting impersonation DONE to {0}", sMailbox))
                End If
            End If

            ' The mailbox object from an earlier session is replaced when its address differs from
            ' sMailbox, ignoring case, and impersonation is set again with it.
            If Not ewsMailbox.EmailAddress.ToLower = sMailbox.ToLower Then
                Log.Trace(String.Format("InitSession2010 - SET new EWSMailBox"))
                Me.ewsMailbox = New Mailbox(sMailbox)
                Log.Trace(String.Format("InitSession2010 - SET new EWSMailBox-Impersonation"))
                Me.ewsService.Headers("X-AnchorMailbox") = sMailbox
                Me.ewsService.ExchangeImpersonation = New Independentsoft.Exchange.Identity(sMailbox)
            End If
            ' Server time zones are fetched once, through the first session that gets this far,
            ' and then shared through gSettings.
            If gSettings.ewsServiceServerTimezones Is Nothing Then
                Log.Trace(String.Format("GetServerTimeZones {0}", Now))
                Dim myTimeZones As GetServerTimeZonesResponse = Me.ewsService.GetServerTimeZones
                gSettings.ewsServiceServerTimezones = myTimeZones.TimeZoneDefinitions
            End If

            Log.Debug(String.Format("EXIT InitSession 2010 {0}", Now))
        Catch ex As Exception
            ' Clearing the service and LastMailBox makes the next call rebuild everything, even
            ' for the same mailbox. The rethrown message carries the full text of the original
            ' exception.
            Log.Error("InitSession2010: " & sMailbox & " - " & ex.ToString)
            Me.ewsService = Nothing
            Me.LastMailBox = Nothing
            Throw New Exception(String.Format("ERROR InitSession2010: {0} - {1}", sMailbox, ex.ToString))
        End Try
        Log.Debug("Leave Initsession - Return True")
        Return True
    End Function

End Class
