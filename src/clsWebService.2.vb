' Keeps Exchange Web Services connections busy on a timer and builds an impersonating EWS session,
' ewsDelegateService, for one mailbox at a time. TimerElapsed reads the Inbox through
' myServiceService and ewsService. InitSession2010Delegate picks the endpoint URL and one of four
' credential sets (current Windows credentials, network credentials, configured cloud credentials
' or an OAuth token), adds a proxy, sets impersonation and probes the server version. Only when it
' first creates ewsDelegateMailbox does it call InitServiceMailbox and HandleExchangeVersion,
' which maps the probed version numbers to a RequestServerVersion. State shared across calls
' includes ewsDelegateMailbox, CurrentServer and the server time zones, which are cached once in
' gSettings.
Option Strict Off
Option Explicit On
Imports Microsoft.VisualBasic
Imports Independentsoft.Exchange
Imports Independentsoft.DataServices
Imports System.ServiceModel
Imports WD = Independentsoft.Webdav
Imports System.ServiceModel.Description
Imports System.Net
Imports System.Web.Services.Protocols
Imports System.Management
Imports System.IO
Imports System.Timers
Imports System.Net.Mail
Imports System.Security.Cryptography.X509Certificates
Imports System.Net.Security
Imports Newtonsoft.Json

Partial Public Class clsWebService

    ''' <summary>
    ''' Matches the System.Timers elapsed-event signature. Any exception is logged and not rethrown,
    ''' so a failed Inbox read never leaves the timer callback.
    ''' </summary>
    Public Sub TimerElapsed(ByVal sender As Object, ByVal e As ElapsedEventArgs)
        Try
            ' Make use of it - generating some traffic on the connection to prevent from
            ' timing out.
            Console.WriteLine("TIME: " + e.SignalTime.ToString())
            ' Each service is checked separately, so the timer can run before either session
            ' exists, or while only one exists.
            If myServiceService IsNot Nothing Then
                myServiceService.GetFolder(StandardFolder.Inbox)
                Log.Debug(String.Format("Get TimerElapsed for GetFolder myServiceServiceFolder"))
            End If
            If ewsService IsNot Nothing Then
                ewsService.GetFolder(StandardFolder.Inbox)
                Log.Debug(String.Format("Get TimerElapsed for GetFolder ewsService"))
            End If

        Catch ex As Exception
            Log.Error("TimerElapsed: " + ex.ToString())
        End Try
    End Sub

    ''' <summary>
    ''' Returns True on success and never returns False, because every failure is logged and
    ''' rethrown wrapped in a new Exception. Callers must therefore catch rather than test the
    ''' result.
    ''' </summary>
    Function InitSession2010Delegate(ByVal sMailbox As String) As Boolean

        Try
            ' An empty address would produce an unusable impersonation identity and anchor header
            ' later, so it is rejected before any network call.
            If String.IsNullOrEmpty(sMailbox) Then
                Throw New Exception("InitSession2010Delegate Empty E-Mail Adress! Check Active Directory settings.")
            End If
            ' A non-empty OtherServer replaces the configured Exchange host for this call only.
            Dim ExchangeUrl As String = gSettings.hk.ExchangeServer
            If Not String.IsNullOrEmpty(OtherServer) Then
                ExchangeUrl = OtherServer
            End If
            ' These four stay 0 unless a FindFolder probe below succeeds. HandleExchangeVersion
            ' maps major 0 to Exchange2010_SP2.
            Dim ExchangeversionMajor As Integer
            Dim ExchangeversionMinor As Integer
            Dim ExchangeVersionMajorBuildNumber As Integer
            Dim ExchangeVersionMinorBuildNumber As Integer
            Dim bNewDelegateMailbox As Boolean = False

            Dim myCredDefault As ICredentials
            ' Windows integrated path: the process's own credentials are sent, and no cloud, OAuth
            ' or proxy handling applies.
            If UseWIAWebService Then
                ' Push Current usercred to webservice
                myCredDefault = CredentialCache.DefaultCredentials
                Dim sExchangeServer As String = String.Empty
                sExchangeServer = IIf(gSettings.hk.UseSSL2010, "https", "http") & "://" & ExchangeUrl & "/ews/Exchange.asmx"

                Log.Debug("InitSession2010Delegate DEFCRED URL Exchange: " & sExchangeServer)
                If gSettings.hk.MultiServer Then
                    ' With MultiServer a non-empty autodiscover result replaces the URL built
                    ' above.
                    Dim sExchangeServerTMP As String = GetAutoDiscoverOutlookInfoICred(myCredDefault, ExchangeUrl, sMailbox)
                    If Not String.IsNullOrEmpty(sExchangeServerTMP) Then
                        sExchangeServer = sExchangeServerTMP
                    End If
                End If
                ' CurrentServer records the endpoint that was finally chosen, after any
                ' autodiscover override.
                CurrentServer = sExchangeServer
                ewsDelegateService = New Independentsoft.Exchange.Service(sExchangeServer, myCredDefault)
                Log.Debug("InitSession2010Delegate DEFCRED 1 URL Exchange: " & sExchangeServer)
                ' A fixed version of 0 or above skips the probe, so the version numbers stay 0.
                ' The integer setting is converted implicitly to the enum, which Option Strict Off
                ' allows.
                If mySettingsOof.INI_FixExchangeVersion > -1 Then
                    Dim ExchangeVersion As Independentsoft.Exchange.RequestServerVersion = Independentsoft.Exchange.RequestServerVersion.Exchange2010_SP2
                    ExchangeVersion = mySettingsOof.INI_FixExchangeVersion
                    Log.Debug(String.Format("InitSession2010Delegate FixExchangeVersion: {0} - {1}", mySettingsOof.INI_FixExchangeVersion, ExchangeVersion))
                    ewsDelegateService.RequestServerVersion = ExchangeVersion
                Else
                    Log.Debug(String.Format("InitSession2010Delegate Get restriction for Server-Version"))
                    Dim isMail As New Independentsoft.Exchange.IsEqualTo(Independentsoft.Exchange.FolderPropertyPath.FolderClass, Independentsoft.Exchange.FolderClass.MailFolder)
                    Log.Debug(String.Format("InitSession2010Delegate Get restriction for Server-Version 1"))
                    ' The probe is a FindFolder for mail-class folders under the message root. Its
                    ' response carries ServerVersionInfo, which supplies the version numbers.
                    Dim mymailFolder As Independentsoft.Exchange.FindFolderResponse = ewsDelegateService.FindFolder(StandardFolder.MessageFolderRoot, isMail)

                    Log.Debug(String.Format("InitSession2010Delegate Get restriction for Server-Version 2"))
                    If mymailFolder IsNot Nothing Then
                        Log.Debug(String.Format("InitSession2010Delegate Get restriction for Server-Version 3"))
                        ExchangeversionMajor = mymailFolder.ServerVersionInfo.MajorVersion
                        ExchangeversionMinor = mymailFolder.ServerVersionInfo.MinorVersion
                        ExchangeVersionMajorBuildNumber = mymailFolder.ServerVersionInfo.MajorBuildNumber
                        ExchangeVersionMinorBuildNumber = mymailFolder.ServerVersionInfo.MinorBuildNumber
                        Log.Debug(String.Format("InitSession2010Delegate - Major: {0} Minor: {1} MajorBuild: {2} MinorBuild {3}", ExchangeversionMajor, ExchangeversionMinor, ExchangeVersionMajorBuildNumber, ExchangeVersionMinorBuildNumber))
                    End If
                    Log.Debug(String.Format("InitSession2010Delegate Get restriction for Server-Version 4"))
                End If
                ewsDelegateService.KeepAlive = bKeepAlive
                Log.Debug("InitSession2010Delegate DEFCRED 2")
                ' ewsDelegateMailbox lives across calls and is created only once. The flag records
                ' that first creation so the version mapping below runs just that time.
                If ewsDelegateMailbox Is Nothing Then
                    ewsDelegateMailbox = New Independentsoft.Exchange.Mailbox(sMailbox)
                    Log.Debug("InitSession2010Delegate DEFCRED 3")
                    bNewDelegateMailbox = True
                End If

            Else
                ' Every non-WIA path below uses this credential for autodiscover, and for the
                ' session itself when the endpoint is not treated as cloud.
                Dim myCredential As New NetworkCredential(User, Password, Domain)
                Dim sExchangeServer As String = String.Empty

                sExchangeServer = IIf(gSettings.hk.UseSSL2010, "https", "http") & "://" & ExchangeUrl & "/ews/Exchange.asmx"
                Dim isCloud As Boolean = False
                ' The URL is treated as cloud when it contains either hosted-service host
                ' fragment. Autodiscover or INI_NoExchange below can still switch isCloud to True.
                If sExchangeServer.ToLower.Contains("outlook.office") Then
                    isCloud = True
                End If
                If sExchangeServer.ToLower.Contains("partner.outlook.cn") Then
                    isCloud = True
                End If

                sExchangeServer = IIf(gSettings.hk.UseSSL2010, "https", "http") & "://" & ExchangeUrl & "/ews/Exchange.asmx"
                If gSettings.hk.MultiServer Then
                    ' When connected to AD, autodiscover runs against the configured server. An
                    ' empty result falls back to the URL of the existing ewsService, if there is
                    ' one.
                    If ADConnected Then
                        Dim sExchangeServerTMP As String = GetAutoDiscoverOutlookInfoNWCred(myCredential, ExchangeUrl, sMailbox)
                        If Not String.IsNullOrEmpty(sExchangeServerTMP) Then
                            If sExchangeServerTMP.ToLower.EndsWith("|iscloud") Then
                                isCloud = True
                            End If
                            sExchangeServerTMP = sExchangeServerTMP.Replace("|iscloud", "")
                            sExchangeServer = sExchangeServerTMP
                        Else
                            If ewsService IsNot Nothing Then
                                sExchangeServer = ewsService.Url
                            End If
                        End If
                    Else
                        ' Without AD, autodiscover runs against the cloud host, but only when a
                        ' cloud user is configured. An empty host setting is first replaced with
                        ' the default hosted host and saved back into the settings.
                        Dim myEnc As New CryptEncrypt
                        Dim CLoudOOFUserWebCred As String = myEnc.PassWord_EnCrypt(mySettingsOof.INI_CloudServerUser)
                        Dim sExchangeServerTMP As String = String.Empty
                        If Not String.IsNullOrEmpty(CLoudOOFUserWebCred) Then
                            If String.IsNullOrEmpty(mySettingsOof.INI_CloudServerServer) Then
                                mySettingsOof.INI_CloudServerServer = "outlook.office365.com"
                            End If
                            ' Autodiscover failures here are only logged, so the fallback to
                            ' ewsService.Url below still runs.
                            Try
                                sExchangeServerTMP = GetAutoDiscoverOutlookInfoNWCred(myCredential, mySettingsOof.INI_CloudServerServer, sMailbox)
                            Catch ex As Exception
                                Log.Error("InitSession2010Delegate: " & sMailbox & " - " & ex.ToString)
                            End Try
                        End If
                        If Not String.IsNullOrEmpty(sExchangeServerTMP) Then
                            If sExchangeServerTMP.ToLower.EndsWith("|iscloud") Then
                                isCloud = True
                            End If
                            sExchangeServerTMP = sExchangeServerTMP.Replace("|iscloud", "")
                            sExchangeServer = sExchangeServerTMP
                        Else
                            If ewsService IsNot Nothing Then
                                sExchangeServer = ewsService.Url
                            End If
                        End If
                    End If
                End If

                ' INI_NoExchange forces cloud mode. Any on-premises URL found so far is replaced
                ' by the cloud host setting.
                If mySettingsOof.INI_NoExchange = True Then
                    If isCloud = False Then
                        isCloud = True
                        sExchangeServer = IIf(gSettings.hk.UseSSL2010, "https", "http") & "://" & mySettingsOof.INI_CloudServerServer & "/ews/Exchange.asmx"
                    End If
                End If
                ' The cloud decision is stored on the selected user, so later code can tell which
                ' kind of session this user got.
                If gSettings.mySelected_user IsNot Nothing Then
                    gSettings.mySelected_user.IsCloudUser = isCloud
                Else
                    Log.Error("InitSession2010Delegate - mySelectedUser is NOTHING. Can't set IsCloudUser")
                End If

                CurrentServer = sExchangeServer


                Log.Debug("InitSession2010Delegate NWCRED 1 URL Exchange: " & sExchangeServer)
                If isCloud Then
                    ' OAuth applies only when the customer is verified and UseOauth is set.
                    ' Otherwise a cloud session uses basic network credentials built from the
                    ' configured cloud user and password.
                    If gSettings.hk.IsCIPVerified AndAlso gSettings.hk.UseOauth Then
                        Dim UseTokenOauth As Boolean = False, bTokenExpired As Boolean = False
                        If gSettings.hk.IsCIPVerified AndAlso gSettings.hk.UseOauth Then
                            UseTokenOauth = True
                        End If
                        If UseTokenOauth = True Then
                            If gSettings.token4Oauth IsNot Nothing Then
                                ' A token is fetched below only when one is already held and
                                ' TokenIsStillValid reports it as no longer valid.
                                If Not gSettings.TokenIsStillValid() Then
                                    bTokenExpired = True
                                End If
                            End If
                        End If

                        ' The office endpoint is looked up once and cached in gSettings, so later
                        ' sessions skip this web request. A response that is ok but empty falls
                        ' back to the default hosted host.
                        If String.IsNullOrEmpty(gSettings.officeEndPoint) Then
                            Try
                                Dim myWebRequestPage As New WebRequestPage(gSettings.hk.WebCode, gSettings.hk.CustomerID)
                                Dim myResult As RequestTypes.returnCustomer = myWebRequestPage.GetCustomerId()
                                If myResult.responseState <> "ok" Then
                                    Throw New Exception(myResult.responseValue)
                                End If
                                Log.Debug("Office Endpoint from Request: {0}", myResult.customer_OfficeEndPoint)
                                If String.IsNullOrEmpty(myResult.customer_OfficeEndPoint) Then
                                    myResult.customer_OfficeEndPoint = "outlook.office365.com"
                                End If
                                gSettings.officeEndPoint = myResult.customer_OfficeEndPoint
                            Catch ex As Exception
                                Throw New Exception("Error in prepare OAUTH: " & ex.ToString)
                            End Try
                        End If

                        If bTokenExpired Then
                            Try
                                Dim myWebRequesttoken As New WebRequestToken(gSettings.hk.WebCode, gSettings.hk.CustomerID)
                                Dim tmpToken As RequestTypes.returnString = myWebRequesttoken.GetToken(False)
                                If tmpToken.responseState <> "ok" Then
                                    Throw New Exception(tmpToken.responseValue)
                                End If
                                ' The response value is stored as raw text. It is parsed as JSON
                                ' below, so it must contain an access_token field.
                                Dim responsetoken As String = tmpToken.returnValue
                                If String.IsNullOrEmpty(responsetoken) Then
                                    Dim tmpError As String = "TOKEN is nothing! Login at CI-Cloud-Portal and make sure Token exist for Impersonation."
                                    gSettings.ErrorMessages.Add(tmpError)
                                    Throw New Exception(tmpError)
                                End If
                                gSettings.token4Oauth = responsetoken
                            Catch ex As Exception
                                Throw New Exception("Error in prepare OAUTH: " & ex.ToString)
                            End Try
                        End If


                        ' OAuth sessions always use HTTPS on the cached office endpoint and ignore
                        ' sExchangeServer and the UseSSL2010 setting.
                        ewsDelegateService = New Independentsoft.Exchange.Service(String.Format("https://{0}/EWS/Exchange.asmx", gSettings.officeEndPoint))
                        ' The token text is deserialized to a late-bound JSON object. Indexing it
                        ' by "access_token" relies on Option Strict Off.
                        Dim myValues As Object = Newtonsoft.Json.JsonConvert.DeserializeObject(gSettings.token4Oauth)
                        ewsDelegateService.OAuthToken = New Independentsoft.Exchange.OAuthToken(myValues("access_token").ToString)

                        ewsDelegateService.RequestServerVersion = Independentsoft.Exchange.RequestServerVersion.Exchange2010_SP2

                    Else
                        Dim myEnc As New CryptEncrypt
                        Dim CLoudOOFUserWebCred As String = myEnc.PassWord_EnCrypt(mySettingsOof.INI_CloudServerUser)
                        Dim CLoudOOFPassWebCred As String = myEnc.PassWord_EnCrypt(mySettingsOof.INI_CloudServerPass)
                        Dim myCredentialWebserviceCLOUD As New NetworkCredential(CLoudOOFUserWebCred, CLoudOOFPassWebCred)
                        ewsDelegateService = New Independentsoft.Exchange.Service(sExchangeServer, myCredentialWebserviceCLOUD)
                    End If
                Else
                    ewsDelegateService = New Independentsoft.Exchange.Service(sExchangeServer, myCredential)
                End If

                ' A proxy is set up when either the server or the protocol setting is non-empty.
                If (Not String.IsNullOrEmpty(mySettingsOof.INI_ProxyServer)) Or
                   (Not String.IsNullOrEmpty(mySettingsOof.INI_ProxyProtocol)) Then
                    Dim wpDefault As WebProxy = Nothing
                    If (Not String.IsNullOrEmpty(mySettingsOof.INI_ProxyPort.ToString)) Then
                        wpDefault = New WebProxy(mySettingsOof.INI_ProxyProtocol & mySettingsOof.INI_ProxyServer, Convert.ToInt32(mySettingsOof.INI_ProxyPort))
                    Else
                        ' This branch uses the protocol setting alone as the proxy address, with
                        ' local addresses bypassed.
                        wpDefault = New WebProxy(mySettingsOof.INI_ProxyProtocol, True)
                    End If

                    ' The proxy gets its own configured credentials when a proxy user is set, and
                    ' the process's default credentials otherwise.
                    If (Not String.IsNullOrEmpty(mySettingsOof.INI_ProxyServerUser)) Then
                        Dim myEnc As New CryptEncrypt
                        Dim CLoudOOFUserWebCred As String = myEnc.PassWord_EnCrypt(mySettingsOof.INI_ProxyServerUser)
                        Dim CLoudOOFPassWebCred As String = myEnc.PassWord_EnCrypt(mySettingsOof.INI_ProxyServerPass)
                        Dim wProxyCred As New System.Net.NetworkCredential(CLoudOOFUserWebCred, CLoudOOFPassWebCred)
                        wpDefault.Credentials = wProxyCred
                    Else
                        wpDefault.Credentials = CredentialCache.DefaultCredentials
                    End If

                    wpDefault.BypassProxyOnLocal = True
                    If wpDefault IsNot Nothing Then
                        ewsDelegateService.Proxy = wpDefault
                    End If
                    Log.Debug(String.Format("InitSession2010Delegate Setting Protocoll: {0} Server: {1}", mySettingsOof.INI_ProxyProtocol, mySettingsOof.INI_ProxyServer))
                End If

                'RequestServerVersion
                Log.Debug(String.Format("InitSession2010Delegate Init ewsrequestversion to Exchange2010SP2 {0}", Independentsoft.Exchange.RequestServerVersion.Exchange2010_SP2))
                ' Setting a known version before the probe means the FindFolder call below goes
                ' out with Exchange2010_SP2.
                ewsDelegateService.RequestServerVersion = Independentsoft.Exchange.RequestServerVersion.Exchange2010_SP2
                Log.Debug(String.Format("InitSession2010Delegate Setting impersonation to {0}", sMailbox))
                ' The anchor header and the impersonation identity both name the target mailbox,
                ' so requests run as that mailbox.
                ewsDelegateService.Headers("X-AnchorMailbox") = sMailbox
                ewsDelegateService.ExchangeImpersonation = New Identity(sMailbox)
                ' Same rule as the WIA path: a fixed version skips the probe, and the probe only
                ' runs with the session's final credentials and proxy.
                If mySettingsOof.INI_FixExchangeVersion > -1 Then
                    Dim ExchangeVersion As Independentsoft.Exchange.RequestServerVersion = Independentsoft.Exchange.RequestServerVersion.Exchange2010_SP2
                    ExchangeVersion = mySettingsOof.INI_FixExchangeVersion
                    Log.Debug(String.Format("InitSession2010Delegate FixExchangeVersion: {0} - {1}", mySettingsOof.INI_FixExchangeVersion, ExchangeVersion))
                    ewsDelegateService.RequestServerVersion = ExchangeVersion
                Else
                    Log.Debug(String.Format("InitSession2010Delegate Get restriction for Server-Version"))
                    Dim isMail As New Independentsoft.Exchange.IsEqualTo(Independentsoft.Exchange.FolderPropertyPath.FolderClass, Independentsoft.Exchange.FolderClass.MailFolder)
                    Log.Debug(String.Format("InitSession2010Delegate Get restriction for Server-Version 1"))
                    Dim mymailFolder As Independentsoft.Exchange.FindFolderResponse = ewsDelegateService.FindFolder(StandardFolder.MessageFolderRoot, isMail)

                    Log.Debug(String.Format("InitSession2010Delegate Get restriction for Server-Version 2"))
                    If mymailFolder IsNot Nothing Then
                        Log.Debug(String.Format("InitSession2010Delegate Get restriction for Server-Version 3"))
                        ExchangeversionMajor = mymailFolder.ServerVersionInfo.MajorVersion
                        ExchangeversionMinor = mymailFolder.ServerVersionInfo.MinorVersion
                        ExchangeVersionMajorBuildNumber = mymailFolder.ServerVersionInfo.MajorBuildNumber
                        ExchangeVersionMinorBuildNumber = mymailFolder.ServerVersionInfo.MinorBuildNumber
                        Log.Debug(String.Format("InitSession2010Delegate InitSession2010 - Major: {0} Minor: {1} MajorBuild: {2} MinorBuild {3}", ExchangeversionMajor, ExchangeversionMinor, ExchangeVersionMajorBuildNumber, ExchangeVersionMinorBuildNumber))
                    End If
                    Log.Debug(String.Format("InitSession2010Delegate Get restriction for Server-Version 4"))
                End If

                ' The rest of this branch mirrors the WIA path's keep-alive setting and one-time
                ' mailbox creation.
                ewsDelegateService.KeepAlive = bKeepAlive
                Log.Debug("InitSession2010Delegate NWCRED 2")
                If ewsDelegateMailbox Is Nothing Then
                    ewsDelegateMailbox = New Independentsoft.Exchange.Mailbox(sMailbox)
                    Log.Debug("InitSession2010Delegate NWCRED 3")
                    bNewDelegateMailbox = True
                End If
            End If

            ' On the first call the probed numbers are mapped to a version. Later calls keep the
            ' version set earlier in this call.
            If bNewDelegateMailbox Then
                InitServiceMailbox()
                ewsDelegateService.RequestServerVersion = HandleExchangeVersion(ExchangeversionMajor, ExchangeversionMinor, ExchangeVersionMajorBuildNumber, ExchangeVersionMinorBuildNumber)
            End If

            ' This check only runs when impersonation is already set, which is not the case on the
            ' WIA path. The address comparison here is case-sensitive.
            If ewsDelegateService.ExchangeImpersonation IsNot Nothing AndAlso ewsDelegateService.ExchangeImpersonation.PrimarySmtpAddress <> sMailbox Then
                Log.Debug(String.Format("InitSession2010Delegate CHECKMAILBOX Setting impersonation to {0}", sMailbox))
                ewsDelegateService.Headers("X-AnchorMailbox") = sMailbox
                ewsDelegateService.ExchangeImpersonation = New Identity(sMailbox)
                Log.Debug(String.Format("InitSession2010Delegate CHECKMAILBOX Setting impersonation DONE to {0}", sMailbox))
            End If
            ' ewsDelegateMailbox survives across calls. When a later call targets another mailbox
            ' (compared case-insensitively), the mailbox object is replaced and impersonation is
            ' pointed at the new address.
            If ewsDelegateMailbox.EmailAddress.ToLower <> sMailbox.ToLower Then
                Log.Debug(String.Format("InitSession2010Delegate SET new ewsDelegateMailbox"))
                ewsDelegateMailbox = New Mailbox(sMailbox)
                Log.Debug(String.Format("InitSession2010Delegate SET new ewsDelegateMailbox-Impersonation"))
                ewsDelegateService.Headers("X-AnchorMailbox") = sMailbox
                ewsDelegateService.ExchangeImpersonation = New Identity(sMailbox)
            End If

            ' Server time zones are fetched once per process, through whichever delegate session
            ' first gets here, and then shared through gSettings.
            If gSettings.ewsServiceServerTimezones Is Nothing Then
                Log.Debug(String.Format("InitSession2010Delegate GetServerTimeZones {0}", Now))
                Dim myTS As GetServerTimeZonesResponse = Me.ewsDelegateService.GetServerTimeZones
                gSettings.ewsServiceServerTimezones = myTS.TimeZoneDefinitions
            End If
            Log.Debug(String.Format("InitSession2010Delegate EXIT InitSession 2010 {0}", Now))
        Catch ex As Exception
            Log.Error("InitSession2010Delegate : " & ex.ToString)
            Throw New Exception(String.Format("ERROR InitSession2010Delegate : {0}", ex.ToString))
        End Try
        Log.Debug("Leave InitSession2010Delegate  - Return True")
        Return True
    End Function

    ''' <summary>
    ''' Maps server version numbers to the request version to use. The result starts as
    ''' Exchange2007_SP1 and stays that way for any combination that no case assigns, such as major
    ''' 15 with a negative minor.
    ''' </summary>
    Private Function HandleExchangeVersion(ByVal ExchangeversionMajor As Integer, ByVal ExchangeversionMinor As Integer, ByVal ExchangeVersionMajorBuildNumber As Integer, ByVal ExchangeVersionMinorBuildNumber As Integer) As Independentsoft.Exchange.RequestServerVersion
        Dim myVersion As Independentsoft.Exchange.RequestServerVersion = Independentsoft.Exchange.RequestServerVersion.Exchange2007_SP1
        Try
            Select Case ExchangeversionMajor
                ' A major of 0 means no version was probed, for example because a fixed version
                ' was set or the FindFolder response was Nothing. It maps to Exchange2010_SP2.
                Case 0
                    Log.Debug("HandleExchangeVersion 0")
                    myVersion = Independentsoft.Exchange.RequestServerVersion.Exchange2010_SP2
                ' Besides choosing Exchange2007_SP1, majors 1 to 13 set two global forwarding
                ' flags in gSettings.hk. The mapping therefore has effects that outlast this call.
                Case 1 To 13
                    Log.Debug("HandleExchangeVersion 1 to 13")
                    myVersion = Independentsoft.Exchange.RequestServerVersion.Exchange2007_SP1
                    gSettings.hk.ForwardOverADOnly = True
                    gSettings.hk.DeleteADForwardingToo = True
                Case 14
                    Log.Debug("HandleExchangeVersion 14")
                    Try
                        ' Minor 0 maps to Exchange2010 and minor 1 to Exchange2010_SP1. Minor 2 or
                        ' any other value maps to Exchange2010_SP2, so 14.3 also gives
                        ' Exchange2010_SP2.
                        Select Case ExchangeversionMinor
                            Case 0
                                Log.Debug("HandleExchangeVersion 14-0")
                                myVersion = Independentsoft.Exchange.RequestServerVersion.Exchange2010
                            Case 1
                                Log.Debug("HandleExchangeVersion 14-1")
                                myVersion = Independentsoft.Exchange.RequestServerVersion.Exchange2010_SP1
                            Case 2
                                Log.Debug("HandleExchangeVersion 14-2")
                                myVersion = Independentsoft.Exchange.RequestServerVersion.Exchange2010_SP2
                            Case Else
                                Log.Debug("HandleExchangeVersion 14-ELSE")
                                myVersion = Independentsoft.Exchange.RequestServerVersion.Exchange2010_SP2
                        End Select
                    Catch ex As Exception
                        Log.Error("HandleExchangeVersion 14 ex:" & ex.Message)
                        myVersion = Independentsoft.Exchange.RequestServerVersion.Exchange2010_SP2
                    End Try
                Case 15
                    Select Case ExchangeversionMinor
                        Case 0
                            ' Build 847 is the cutoff: 15.0 with build 847 gives Exchange2013_SP1,
                            ' and 15.0 with build 775 gives Exchange2013.
                            If ExchangeVersionMajorBuildNumber >= 847 Then
                                Log.Debug("HandleExchangeVersion 15.0 >= 847: " & ExchangeVersionMajorBuildNumber)
                                myVersion = Independentsoft.Exchange.RequestServerVersion.Exchange2013_SP1
                            Else
                                Log.Debug("HandleExchangeVersion 15.0 else: " & ExchangeVersionMajorBuildNumber)
                                myVersion = Independentsoft.Exchange.RequestServerVersion.Exchange2013
                            End If
                        ' Any positive minor gives Exchange2016, so 15.1 and 15.2 map the same
                        ' way.
                        Case Is > 0
                            Log.Debug("HandleExchangeVersion 15.1")
                            myVersion = Independentsoft.Exchange.RequestServerVersion.Exchange2016
                    End Select
                ' Majors above 15 and negative majors fall here and are sent as Exchange2013.
                Case Else
                    Log.Debug("HandleExchangeVersion ELSE")
                    myVersion = Independentsoft.Exchange.RequestServerVersion.Exchange2013
            End Select
        Catch ex As Exception
            Log.Error("HandleExchangeVersion ex:" & ex.Message)
            myVersion = Independentsoft.Exchange.RequestServerVersion.Exchange2010_SP2
        End Try
        Try
            ' A fixed version of 0 or above overrides whatever was detected. A failed conversion
            ' falls back to Exchange2010_SP2.
            If mySettingsOof.INI_FixExchangeVersion > -1 Then
                Log.Debug(String.Format("ServerVersion: {0}", myVersion))
                myVersion = mySettingsOof.INI_FixExchangeVersion
                Log.Debug(String.Format("Fixed to: {0}", myVersion))
            End If
        Catch ex As Exception
            myVersion = Independentsoft.Exchange.RequestServerVersion.Exchange2010_SP2
            Log.Debug(String.Format("ERROR in RequestServerVersion - Fixed to: {0}", myVersion))
        End Try
        Return myVersion
    End Function

End Class
