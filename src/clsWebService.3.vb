' Builds the EWS connection objects the rest of the class uses: a cached service and mailbox for
' the configured account, a service and mailbox for an external user, and a temporary service that
' checks whether another mailbox can be opened. InitServiceMailbox keeps myServiceService while an
' Inbox read succeeds and, under OAuth, while the token is still valid. Otherwise it picks one of
' three credential paths (cloud user and password, an OAuth token with impersonation, or
' on-premises network credentials) and then applies proxy, server version and time zones. The
' other two methods derive the EWS URL from the server name plus UseSSL2010, and replace it with
' an autodiscover result when MultiServer and ADConnected are both set. Each method records the
' URL it builds in CurrentServer and rethrows errors as a plain Exception that carries the
' original message.
Imports System.Net
Imports Independentsoft.Exchange
Imports Independentsoft.Exchange.Autodiscover
Imports Newtonsoft.Json
Imports NLog

Partial Public Class clsWebService

#Region "Public"

#Region "Classes"

    ''' <summary>
    ''' Assigned to ServicePointManager.SecurityProtocol when UseTLS12 is set. That setting is
    ''' process-wide and replaces the enabled protocol set rather than adding to it, so it affects
    ''' every later connection in the application domain.
    ''' </summary>
    Private Const Tls12 As SecurityProtocolType = SecurityProtocolType.Tls12

#End Region

#Region "Exchange WEB Service 2010"



#End Region 'EWS 2010

#Region "Methods"

    ''' <summary>
    ''' Returns True once myServiceService and myServiceMailbox are ready and never returns False,
    ''' because every failure is thrown. Callers must therefore catch exceptions rather than test
    ''' the result.
    ''' </summary>
    Public Function InitServiceMailbox() As Boolean

        Dim cred2010 As Service
        Dim nwCred As NetworkCredential
        ' These stay 0 unless the server-version probe below succeeds, and whatever they hold is
        ' passed to HandleExchangeVersion.
        Dim VMajor As Integer
        Dim VMinor As Integer
        Dim MajorBuild As Integer
        Dim Minor2 As Integer

        ' True only when the CIP flag and UseOauth are both set; it gates nothing except the token
        ' expiry check below.
        Dim bOauth As Boolean = False
        If gSettings.hk.IsCIPVerified = True Then
            If gSettings.hk.UseOauth = True Then
                bOauth = True
            End If
        End If

        If bOauth = True Then
            If gSettings.token4Oauth IsNot Nothing Then
                ' An expired token drops the cached service, so the OAuth branch below fetches a
                ' fresh token. When no token is cached at all, no check is made.
                If gSettings.TokenIsStillValid() = False Then
                    myServiceService = Nothing
                End If
            End If
        End If

        ' Health check: a cached service whose Inbox read throws is discarded and rebuilt; the
        ' returned folder itself is never used.
        Try
            If myServiceService IsNot Nothing Then
                Dim rFolder = myServiceService.GetFolder(StandardFolder.Inbox)
            End If
        Catch ex As Exception
            myServiceService = Nothing
        End Try

        ' Reusing the service also skips proxy, version and time-zone setup, which were applied
        ' when it was first built.
        If myServiceService IsNot Nothing Then
            Return True
        End If

        Try

            If (UseTLS12 = True) Then
                Log.Debug(String.Format("Protocol need set to : {0}", "TLS 1.2"))
                Net.ServicePointManager.SecurityProtocol = Tls12
                Log.Debug(String.Format("Protocol is set to : {0}", "TLS 1.2"))
            End If

            ' A non-empty OtherServer overrides the configured ExchangeServer for every URL built
            ' from sServer below.
            Dim sServer As String = gSettings.hk.ExchangeServer
            If Not String.IsNullOrEmpty(OtherServer) Then
                sServer = OtherServer
            End If

            Dim cred As NetworkCredential = Nothing
            Dim sUrl As String = String.Empty

            Dim bFirstCredential As Boolean = False
            Dim bIsOnCloud As Boolean = False

            ' In cloud mode bFirstCredential ends up true exactly when UseOauth is false, whatever
            ' IsCIPVerified is, because the second check does not test CIP. Outside cloud mode it
            ' stays false.
            If mySettingsOof.INI_CloudMode = False Then
                bFirstCredential = False
            Else
                If gSettings.hk.IsCIPVerified = True Then
                    If gSettings.hk.UseOauth = False Then
                        bFirstCredential = True
                    End If
                End If

                If mySettingsOof.INI_CloudMode = True AndAlso gSettings.hk.UseOauth = False Then
                    bFirstCredential = True
                End If
            End If

            If bFirstCredential = True Then

                'Bin in CloudAnmeldung
                Dim sKontext As String = String.Empty
                Dim myCryptLocal As New CryptEncrypt

                ' The values handed to NetworkCredential are the outputs of PassWord_EnCrypt, not
                ' the raw INI values.
                Dim myUser As String = myCryptLocal.PassWord_EnCrypt(mySettingsOof.INI_CloudServerUser)
                Dim myPass As String = myCryptLocal.PassWord_EnCrypt(mySettingsOof.INI_CloudServerPass)

                cred = New NetworkCredential(myUser, myPass)

                ' The configured cloud server is used directly only when it is set and MultiServer
                ' is off. Otherwise autodiscover is asked, and if it throws, the fixed public EWS
                ' endpoint is used.
                If Not String.IsNullOrEmpty(mySettingsOof.INI_CloudServerServer) AndAlso gSettings.hk.MultiServer = False Then
                    sKontext = String.Format("{0}://{1}/ews/Exchange.asmx", IIf(gSettings.hk.UseSSL2010 = True, "https", "http"), mySettingsOof.INI_CloudServerServer)
                Else

                    Try

                        sKontext = GetOffice365Server("https://autodiscover-s.outlook.com/Autodiscover/Autodiscover.xml", cred, myUser)

                    Catch ex As Exception
                        Log.Error(String.Format("ERROR in Autodiscover: {0}", ex.Message))
                        sKontext = "https://outlook.office365.com/EWS/Exchange.asmx"
                    End Try

                End If

                ' A Nothing result without an exception triggers a second autodiscover endpoint.
                ' This call is not wrapped locally, so if it throws, the outer catch ends
                ' InitServiceMailbox with an exception.
                If sKontext Is Nothing Then

                    sKontext = GetOffice365Server("https://autodiscover-s.outlook.de/Autodiscover/Autodiscover.xml", cred, myUser)

                End If

                If sKontext Is Nothing Then
                    sKontext = "https://outlook.office365.com/EWS/Exchange.asmx"
                    Log.Debug(String.Format("SET MANUALLY because is nothing - Autodiscover URL: {0}", sKontext))
                End If

                sUrl = sKontext
                Log.Debug($"InitServiceMailbox Autodiscover URL: {sUrl}")

                ' Together with UseOauth being false, this flag later selects the Service
                ' constructor that takes the cloud credential.
                bIsOnCloud = True
            Else

                cred2010 = Nothing

                ' The OAuth path needs cloud mode, CIP verification and UseOauth all at once. In
                ' cloud mode with UseOauth on but CIP unverified, the on-premises
                ' network-credential branch runs instead.
                If mySettingsOof.INI_CloudMode = True AndAlso gSettings.hk.IsCIPVerified = True AndAlso gSettings.hk.UseOauth = True Then

                    'Wenn True, dann Oauth abholen
                    Try

                        Dim myCryptLocal As New CryptEncrypt

                        Dim myEncryptedWCC As String = myCryptLocal.PassWord_EnCrypt(mySettingsOof.INI_CloudWCC)
                        Dim myEncryptedWCI As String = myCryptLocal.PassWord_EnCrypt(mySettingsOof.INI_CloudWCI)

                        ' The PassWord_EnCrypt outputs are stored in hk.WebCode and hk.CustomerID
                        ' before WebRequestPage is created, because that constructor reads them
                        ' back from these settings.
                        gSettings.hk.WebCode = myEncryptedWCC
                        gSettings.hk.CustomerID = myEncryptedWCI

                        Dim requestToken As New WebRequestToken(myEncryptedWCC, myEncryptedWCI)
                        ' Any responseState other than exactly "ok" becomes an exception whose
                        ' message is responseValue. The catch below then rethrows it with the
                        ' OAUTH prefix.
                        Dim oResult As RequestTypes.returnString = requestToken.GetToken(False)
                        If oResult.responseState <> "ok" Then
                            Throw New Exception(oResult.responseValue)
                        End If
                        Dim OauthToken As String = oResult.returnValue
                        Dim oCustomer As RequestTypes.returnCustomer
                        ' An empty token is logged, added to ErrorMessages and thrown, so cred2010
                        ' is always set whenever execution reaches the impersonation lines below.
                        If String.IsNullOrEmpty(OauthToken) = True Then

                            Dim myException4 As String = "TOKEN is nothing! Login at CI-Cloud-Portal and make sure Token exist for Impersonation."

                            Log.Error(myException4)
                            gSettings.ErrorMessages.Add(myException4)

                            Throw New Exception(myException4)
                        Else

                            Dim requestPage = New WebRequestPage(gSettings.hk.WebCode, gSettings.hk.CustomerID)
                            oCustomer = requestPage.GetCustomerId

                            If oCustomer.responseState <> "ok" Then
                                Throw New Exception(oCustomer.responseValue)
                            End If

                            Log.Debug("Office Endpoint from Request: {0}", oCustomer.customer_OfficeEndPoint)

                            ' An empty endpoint from the customer request falls back to the fixed
                            ' public host.
                            If String.IsNullOrEmpty(oCustomer.customer_OfficeEndPoint) = True Then
                                'Try Checking OfficeEndpoint
                                oCustomer.customer_OfficeEndPoint = "outlook.office365.com" '// This is hard codeed but work for both Public and GCC customers..
                            End If

                            ' This URL is built from sServer, but the OAuth service targets the
                            ' customer's office endpoint. sUrl is only recorded in CurrentServer
                            ' and used by the fallback constructor further down.
                            sUrl = String.Format("{0}://{1}/ews/Exchange.asmx", IIf(gSettings.hk.UseSSL2010 = True, "https", "http"), sServer)

                            ' The Exchange2016 version set here does not last:
                            ' HandleExchangeVersion overwrites RequestServerVersion later on every
                            ' path.
                            cred2010 = New Service(String.Format("https://{0}/EWS/Exchange.asmx", oCustomer.customer_OfficeEndPoint)) With {
                                .RequestServerVersion = RequestServerVersion.Exchange2016
                            }

                            ' returnValue is parsed as JSON and its access_token property read by
                            ' late binding. If that property is missing, ToString on Nothing
                            ' throws and surfaces as an OAUTH error. The whole JSON string, not
                            ' just the access token, is cached in token4Oauth for
                            ' TokenIsStillValid.
                            Dim OAuthObject = JsonConvert.DeserializeObject(oResult.returnValue)
                            cred2010.OAuthToken = New OAuthToken(OAuthObject("access_token").ToString())

                            gSettings.token4Oauth = OauthToken
                            gSettings.officeEndPoint = oCustomer.customer_OfficeEndPoint
                        End If

                        bIsOnCloud = True

                        Log.Debug($"Setting impersonation to {gSettings.hk.EWSMail}")
                        ' The anchor header and impersonation both name EWSMail, so every request
                        ' made through this service runs against that mailbox.
                        cred2010.Headers("X-AnchorMailbox") = gSettings.hk.EWSMail
                        cred2010.ExchangeImpersonation = New Identity(gSettings.hk.EWSMail)

                    Catch ex As Exception
                        ' ex.ToString puts the stack trace of the inner failure into the new
                        ' exception's message.
                        Throw New Exception("Error in prepare OAUTH: " & ex.ToString)
                    End Try

                Else

                    Dim sUser As String = User
                    Dim sPass As String = Password
                    Dim sDomain As String = Domain

                    ' Uses the class's User, Password and Domain members, not any INI values.
                    nwCred = New NetworkCredential(sUser, sPass, sDomain)

                    ' VB string equality treats Nothing as equal to String.Empty, so an unset
                    ' EWSServerUrl is also filled with sServer. This writes back into the settings
                    ' object.
                    If gSettings.hk.EWSServerUrl = String.Empty Then
                        gSettings.hk.EWSServerUrl = sServer
                    End If


                    If ADConnected = True Then
                        Log.Debug("InitServiceMailbox AD connected")
                        sUrl = String.Format("{0}://{1}/ews/Exchange.asmx", IIf(gSettings.hk.UseSSL2010 = True, "https", "http"), sServer)
                    Else
                        Log.Debug("InitServiceMailbox AD not connected")
                        sUrl = String.Format("{0}://{1}/ews/Exchange.asmx", IIf(gSettings.hk.UseSSL2010 = True, "https", "http"), gSettings.hk.EWSServerUrl)
                    End If

                    Log.Debug("InitServiceMailbox url1: " & sUrl)

                    ' Autodiscover runs only with both MultiServer and ADConnected set. Its
                    ' "|iscloud" suffix is stripped, and an empty result keeps the URL built
                    ' above.
                    If gSettings.hk.MultiServer = True Then
                        If ADConnected = True Then
                            Log.Debug("InitServiceMailbox Autodiscover")
                            Dim sTestUrl As String = GetAutoDiscoverOutlookInfoNWCred(nwCred, sServer, gSettings.hk.EWSMail)

                            If Not String.IsNullOrEmpty(sTestUrl) Then
                                sUrl = sTestUrl.Replace("|iscloud", "")
                            End If
                        End If
                    End If

                End If

            End If

            If myServiceService Is Nothing Then

                CurrentServer = sUrl

                Log.Debug("InitServiceMailbox NWCRED 1 URL Exchange: " & sUrl)

                ' Constructor choice: cloud user and password when not OAuth and on cloud; the
                ' prepared OAuth service under full OAuth conditions; otherwise the on-premises
                ' network credential.
                If gSettings.hk.UseOauth = False AndAlso bIsOnCloud = True Then

                    'Nutze CLOUD-Credentials
                    Log.Debug("InitServiceMailbox Use CloudCredentials")
                    myServiceService = New Service(sUrl, cred)

                    If myServiceService Is Nothing Then
                        myServiceService = New Service(sUrl, cred)
                    End If

                ElseIf mySettingsOof.INI_CloudMode = True AndAlso gSettings.hk.IsCIPVerified = True AndAlso gSettings.hk.UseOauth = True Then
                    'nutze Oauth
                    If cred2010 IsNot Nothing Then
                        myServiceService = cred2010
                    End If

                    'Fill or try to validate the URL!

                    If myServiceService Is Nothing Then
                        myServiceService = New Service(sUrl, cred)
                    End If

                Else
                    Log.Debug(String.Format("InitServiceMailbox Use Credential1"))
                    myServiceService = New Service(sUrl, nwCred)

                End If

                If Not String.IsNullOrEmpty(mySettingsOof.INI_ProxyServer) Or Not String.IsNullOrEmpty(mySettingsOof.INI_ProxyProtocol) Then

                    Log.Debug(String.Format("Proxy not empty..."))

                    Dim myProxy As WebProxy = Nothing

                    If Not String.IsNullOrEmpty(mySettingsOof.INI_ProxyPort.ToString()) Then
                        myProxy = New WebProxy(mySettingsOof.INI_ProxyProtocol & mySettingsOof.INI_ProxyServer, Convert.ToInt32(mySettingsOof.INI_ProxyPort))
                    Else
                        myProxy = New WebProxy(mySettingsOof.INI_ProxyProtocol, True)
                    End If

                    ' A configured proxy user means both user and password pass through
                    ' PassWord_EnCrypt first; otherwise the process's default credentials are sent
                    ' to the proxy.
                    If Not String.IsNullOrEmpty(mySettingsOof.INI_ProxyServerUser) Then
                        Dim myCryptProxy As New CryptEncrypt
                        Dim myProxyUser As String = myCryptProxy.PassWord_EnCrypt(mySettingsOof.INI_ProxyServerUser)
                        Dim myProxyPass As String = myCryptProxy.PassWord_EnCrypt(mySettingsOof.INI_ProxyServerPass)
                        Dim proxyCred As NetworkCredential = New NetworkCredential(myProxyUser, myProxyPass)
                        myProxy.Credentials = proxyCred
                    Else
                        myProxy.Credentials = CredentialCache.DefaultCredentials
                    End If

                    myProxy.BypassProxyOnLocal = True

                    If myProxy IsNot Nothing Then
                        myServiceService.Proxy = myProxy
                    End If

                    Log.Debug(String.Format("Setting Protocoll: {0} Server: {1}", mySettingsOof.INI_ProxyProtocol, mySettingsOof.INI_ProxyServer))

                End If

                ' A non-negative INI_FixExchangeVersion is cast directly to a RequestServerVersion
                ' member by its ordinal, and no probe is made. A value of -1 or lower asks the
                ' server instead.
                If mySettingsOof.INI_FixExchangeVersion > -1 Then

                    Dim mm2 As RequestServerVersion = RequestServerVersion.Exchange2010_SP2
                    mm2 = CType(mySettingsOof.INI_FixExchangeVersion, RequestServerVersion)

                    Log.Debug($"FixExchangeVersion: {mySettingsOof.INI_FixExchangeVersion} - {mm2}")

                    myServiceService.RequestServerVersion = mm2
                Else
                    Log.Debug(String.Format("InitServiceMailbox - Get restriction for Server-Version"))

                    ' FindFolder under the message root serves only as a version probe: the
                    ' folders found are ignored, and only ServerVersionInfo is read.
                    Dim findRestriction As IsEqualTo = New IsEqualTo(FolderPropertyPath.FolderClass, FolderClass.MailFolder)

                    Log.Debug(String.Format("InitServiceMailbox - Get restriction for Server-Version 1"))

                    Dim findResponse As FindFolderResponse = Nothing

                    ' A failed probe is logged and added to ErrorMessages but does not stop setup;
                    ' the version numbers then stay at 0.
                    Try
                        findResponse = myServiceService.FindFolder(StandardFolder.MessageFolderRoot, findRestriction)

                    Catch ex As Exception
                        Dim myerrx = $"ERROR InitServiceMailbox: {gSettings.hk.EWSMail}- Get restriction for Server-Version ex: {ex.ToString}"
                        ' Appending CustomerID has its own guard so that nothing thrown while
                        ' reading it can escape this catch block.
                        Try
                            myerrx = myerrx & " - " & gSettings.hk.CustomerID
                        Catch ex3 As Exception

                        End Try
                        Log.Error(myerrx)
                        gSettings.ErrorMessages.Add(myerrx)
                    End Try

                    Log.Debug(String.Format("InitServiceMailbox - Get restriction for Server-Version 2"))

                    If findResponse IsNot Nothing Then

                        Log.Debug(String.Format("InitServiceMailbox - Get restriction for Server-Version 3"))

                        VMajor = findResponse.ServerVersionInfo.MajorVersion
                        VMinor = findResponse.ServerVersionInfo.MinorVersion
                        MajorBuild = findResponse.ServerVersionInfo.MajorBuildNumber
                        Minor2 = findResponse.ServerVersionInfo.MinorBuildNumber

                        Dim myMSG As String = $"InitServiceMailbox - Major: {VMajor} Minor: {VMinor} MajorBuild: {MajorBuild} MinorBuild {Minor2}"
                        Log.Info(myMSG)

                    End If

                    Log.Debug(String.Format("InitServiceMailbox - Get restriction for Server-Version 4"))

                End If

                ' Runs on both branches, so it replaces the version set from
                ' INI_FixExchangeVersion or the OAuth default. When the probe was skipped or
                ' failed, all four arguments are 0.
                myServiceService.RequestServerVersion = HandleExchangeVersion(VMajor, VMinor, MajorBuild, Minor2)

                Log.Debug(String.Format("GetServerTimeZones {0}", Now))
                Try

                    ' Server time zones are fetched once and cached on gSettings; a failure is
                    ' only logged at debug level and leaves the cache empty, so the next build
                    ' retries.
                    If gSettings IsNot Nothing Then
                        If gSettings.myServiceServerTimezones Is Nothing Then
                            Dim cResponse As GetServerTimeZonesResponse = myServiceService.GetServerTimeZones()
                            gSettings.myServiceServerTimezones = cResponse.TimeZoneDefinitions
                        End If
                    End If

                Catch ex As Exception
                    Log.Debug(String.Format("ERROR: " + ex.ToString))
                End Try
            End If


            ' The mailbox is created only once, so later calls keep the first EWSMail even if the
            ' setting changes afterwards.
            If myServiceMailbox Is Nothing Then
                Log.Debug("InitServiceMailbox servicemailbox set to: " & gSettings.hk.EWSMail)
                myServiceMailbox = New Mailbox(gSettings.hk.EWSMail)
            End If

            Log.Debug("Leave InitServiceMailbox - Return True " & Now)
            Return True

        Catch ex As Exception
            ' Both branches rethrow a new Exception that carries only the message, so the caller
            ' loses the original type and stack. The 401 branch logs only the message, while the
            ' other logs the full exception.
            If ex.Message.Contains("(401)") Then
                Log.Error("ERROR " + ex.Message)
                Throw New Exception(ex.Message)
            Else
                'kein Service erstellt
                Log.Error(ex.ToString & "")
                Throw New Exception(ex.Message)
            End If
        End Try

    End Function

    ''' <summary>
    ''' Sets ewsService and ewsMailbox for sMailbox, using either Windows default credentials
    ''' (useWIA) or the class's User, Password and Domain. It makes no EWS call itself, so True
    ''' means only that the objects were built.
    ''' </summary>
    Public Function AuthenticateExternalUser2010(ByVal sMailbox As String, ByVal useWIA As Boolean) As Boolean
        Try

            ' An empty address is rejected before any service object is created.
            If String.IsNullOrEmpty(sMailbox) Then
                Throw New Exception("AuthenticateExternalUser2010 - Empty E-Mail Adress! Check Active Directory settings.")
            End If

            Dim sServer As String = gSettings.hk.ExchangeServer

            If Not String.IsNullOrEmpty(OtherServer) Then
                sServer = OtherServer
            End If

            If useWIA = True Then
                Dim defCred As ICredentials = CredentialCache.DefaultCredentials
                Dim sUrl As String = String.Empty

                sUrl = String.Format("{0}://{1}/ews/Exchange.asmx", IIf(gSettings.hk.UseSSL2010 = True, "https", "http"), sServer)

                Log.Debug("AuthenticateExternalUser2010 - DEFCRED URL Exchange: " & sUrl)

                If gSettings.hk.MultiServer = True Then
                    If ADConnected = True Then
                        ' In this default-credential branch the autodiscover URL is used as
                        ' returned, without removing the "|iscloud" suffix that the
                        ' network-credential branch strips.
                        Dim sTestUrl As String = GetAutoDiscoverOutlookInfoICred(defCred, sServer, sMailbox)
                        If Not String.IsNullOrEmpty(sTestUrl) Then
                            sUrl = sTestUrl
                        End If
                    End If
                End If

                CurrentServer = sUrl

                ewsService = New Service(sUrl, defCred)

                Log.Debug("AuthenticateExternalUser2010 - DEFCRED 1")

                ' Both branches copy bKeepAlive onto the new service.
                ewsService.KeepAlive = bKeepAlive

                Log.Debug("AuthenticateExternalUser2010 - DEFCRED 2")

                ewsMailbox = New Mailbox(sMailbox)

                Log.Debug("AuthenticateExternalUser2010 - DEFCRED 3")

            Else
                Dim nwCred As NetworkCredential = New NetworkCredential(User, Password, Domain)
                Dim sUrl As String = String.Empty

                sUrl = String.Format("{0}://{1}/ews/Exchange.asmx", IIf(gSettings.hk.UseSSL2010 = True, "https", "http"), sServer)

                If gSettings.hk.MultiServer = True Then
                    If ADConnected = True Then
                        Dim sTestUrl As String = GetAutoDiscoverOutlookInfoNWCred(nwCred, sServer, sMailbox)
                        If Not String.IsNullOrEmpty(sTestUrl) Then
                            sUrl = sTestUrl.Replace("|iscloud", "")
                        End If
                    End If
                End If

                CurrentServer = sUrl

                Log.Debug("AuthenticateExternalUser2010 - NWCRED URL Exchange: " & sUrl)

                ewsService = New Service(sUrl, nwCred)

                Log.Debug("AuthenticateExternalUser2010 - NWCRED 1")

                ewsService.KeepAlive = bKeepAlive

                Log.Debug("AuthenticateExternalUser2010 - NWCRED 2")
                ewsMailbox = New Mailbox(sMailbox)

                Log.Debug("AuthenticateExternalUser2010 - NWCRED 3")

            End If

        Catch ex As Exception
            ' Only the message survives the rethrow; the original exception type and stack are
            ' dropped.
            Throw New Exception(ex.Message.ToString)
        End Try

        Log.Debug("Leave AuthenticateExternalUser2010 - Return True")
        Return True
    End Function

    ''' <summary>
    ''' Opens sMailbox on a temporary service that is not kept, and checks access by listing its
    ''' Inbox. An empty sUser selects default credentials; otherwise network credentials with
    ''' impersonation are used. The server always comes from ExchangeServer, never OtherServer.
    ''' </summary>
    Public Function LogOnAnotherMailBoxWithDefCred(ByVal sUser As String, ByVal sPass As String, ByVal sDomain As String, ByVal sMailbox As String) As Boolean
        Try

            Dim tMailbox As Mailbox = Nothing
            Dim tService As Service = Nothing

            If String.IsNullOrEmpty(sUser) Then
                Dim defCred As ICredentials = CredentialCache.DefaultCredentials
                Dim sServer As String = gSettings.hk.ExchangeServer
                Dim sUrl As String = String.Empty

                sUrl = String.Format("{0}://{1}/ews/Exchange.asmx", IIf(gSettings.hk.UseSSL2010 = True, "https", "http"), sServer)

                Log.Debug("LogOnAnotherMailBoxWithDefCred - DEFCRED URL Exchange: " & sUrl)

                If gSettings.hk.MultiServer = True Then
                    ' Autodiscover failures are swallowed here, so the URL built from
                    ' ExchangeServer is kept.
                    Try
                        If ADConnected = True Then
                            Dim sTestUrl As String = GetAutoDiscoverOutlookInfoICred(defCred, sServer, sMailbox)
                            If Not String.IsNullOrEmpty(sTestUrl) Then
                                sUrl = sTestUrl
                            End If
                        End If
                    Catch ex As Exception

                    End Try
                End If

                CurrentServer = sUrl

                tService = New Service(sUrl, defCred)
                tMailbox = New Mailbox(sMailbox)

            Else
                Dim nwCred As NetworkCredential = Nothing

                ' The domain is optional; without one the credential carries only user and
                ' password.
                If String.IsNullOrEmpty(sDomain) = False Then
                    nwCred = New NetworkCredential(sUser, sPass, sDomain)
                Else
                    nwCred = New NetworkCredential(sUser, sPass)
                End If

                Dim sServer As String = gSettings.hk.ExchangeServer
                Dim sUrl As String = String.Empty

                sUrl = String.Format("{0}://{1}/ews/Exchange.asmx", IIf(gSettings.hk.UseSSL2010 = True, "https", "http"), sServer)

                Dim bIsCloudUser = False

                ' Cloud detection by host substring: a server such as outlook.office365.com
                ' contains "outlook.office" and counts as cloud. An "|iscloud" suffix from
                ' autodiscover also sets the flag.
                If sUrl.ToLower.Contains("outlook.office") Then
                    bIsCloudUser = True
                End If
                If sUrl.ToLower.Contains("partner.outlook.cn") Then
                    bIsCloudUser = True
                End If

                Log.Debug("LogOnAnotherMailBoxWithDefCred - NWCRED URL Exchange: " & sUrl)

                If gSettings.hk.MultiServer = True Then
                    Try
                        If ADConnected = True Then
                            Dim sURLx As String = GetAutoDiscoverOutlookInfoNWCred(nwCred, sServer, sMailbox)

                            ' A Nothing autodiscover result makes ToLower throw before the empty
                            ' check. The empty catch absorbs that, leaving sUrl and bIsCloudUser
                            ' as they were.
                            If sURLx.ToLower.EndsWith("|iscloud") = True Then
                                bIsCloudUser = True
                            End If

                            If Not String.IsNullOrEmpty(sURLx) Then
                                sUrl = sURLx.Replace("|iscloud", "")
                            End If
                        End If
                    Catch ex As Exception

                    End Try
                End If

                ' The cloud flag is stored on the selected user for later use. Both outcomes are
                ' logged at error level.
                If gSettings.mySelected_user IsNot Nothing Then

                    Log.Error("LogOnAnotherMailBoxWithDefCred - SET IsCloudUser (NEW): " & bIsCloudUser)

                    gSettings.mySelected_user.IsCloudUser = bIsCloudUser
                Else
                    Log.Error("LogOnAnotherMailBoxWithDefCred - mySelectedUser is NOTHING. Can't set IsCloudUser")
                End If

                CurrentServer = sUrl

                tService = New Service(sUrl, nwCred)

                ' Proxy setup matches InitServiceMailbox but exists only in this credential
                ' branch; the default-credential service gets no proxy.
                If Not String.IsNullOrEmpty(mySettingsOof.INI_ProxyServer) Or Not String.IsNullOrEmpty(mySettingsOof.INI_ProxyProtocol) Then

                    Dim myProxy As WebProxy = Nothing

                    If Not String.IsNullOrEmpty(mySettingsOof.INI_ProxyPort.ToString()) Then
                        myProxy = New WebProxy(mySettingsOof.INI_ProxyProtocol & mySettingsOof.INI_ProxyServer, Convert.ToInt32(mySettingsOof.INI_ProxyPort))
                    Else
                        myProxy = New WebProxy(mySettingsOof.INI_ProxyProtocol, True)
                    End If

                    If Not String.IsNullOrEmpty(mySettingsOof.INI_ProxyServerUser) Then
                        Dim myCryptProxy As New CryptEncrypt
                        Dim myProxyUser As String = myCryptProxy.PassWord_EnCrypt(mySettingsOof.INI_ProxyServerUser)
                        Dim myProxyPass As String = myCryptProxy.PassWord_EnCrypt(mySettingsOof.INI_ProxyServerPass)
                        Dim proxyCred As NetworkCredential = New NetworkCredential(myProxyUser, myProxyPass)
                        myProxy.Credentials = proxyCred
                    Else
                        myProxy.Credentials = CredentialCache.DefaultCredentials
                    End If

                    myProxy.BypassProxyOnLocal = True

                    If myProxy IsNot Nothing Then
                        tService.Proxy = myProxy
                    End If

                    Log.Debug(String.Format("LogOnAnotherMailBoxWithDefCred - Setting Protocoll: {0} Server: {1}", mySettingsOof.INI_ProxyProtocol, mySettingsOof.INI_ProxyServer))

                End If

                Log.Debug($"LogOnAnotherMailBoxWithDefCred - LogOnAnotherMailBoxWithDefCred - SET new EWSMailBox")
                tMailbox = New Mailbox(sMailbox)

                Log.Debug($"LogOnAnotherMailBoxWithDefCred - LogOnAnotherMailBoxWithDefCred - SET new EWSMailBox-Impersonation")
                ' Impersonation and the anchor header are set only in the credential branch. The
                ' default-credential branch reads the mailbox with the caller's own identity.
                tService.Headers("X-AnchorMailbox") = sMailbox
                tService.ExchangeImpersonation = New Identity(sMailbox)
            End If

            ' The probe pages the Inbox 10 items at a time with no restriction. The first page
            ' that contains any item returns True at once; an empty Inbox gives offset 0 and total
            ' 0, so the loop exits and also returns True. Success therefore means FindItem did not
            ' throw.
            Dim folderId = New StandardFolderId(StandardFolder.Inbox, tMailbox)

            Dim findIsRead = New IsEqualTo(MessagePropertyPath.IsRead, False)

            Dim restrictionCollection As New List(Of Restriction)

            Dim findItemResponse As FindItemResponse = Nothing

            Dim lPagingOffset As Integer = 0

            Do
                Dim pagingView As New IndexedPageView(lPagingOffset, IndexBasePoint.Beginning, 10)
                If restrictionCollection.Count = 0 Then
                    findItemResponse = tService.FindItem(folderId, MessagePropertyPath.AllPropertyPaths, pagingView)
                End If

                For i As Integer = 0 To findItemResponse.Items.Count - 1
                    Return True
                Next
                If findItemResponse.IndexedPagingOffset >= findItemResponse.TotalItemsInView Then
                    Exit Do
                Else

                    lPagingOffset = findItemResponse.IndexedPagingOffset
                    ' Progress is reported only when a page came back empty while the offset is
                    ' still below the total, and the next page then starts at that offset.
                    RaiseEvent BgwInfo(findItemResponse.IndexedPagingOffset, findItemResponse.TotalItemsInView)

                End If
            Loop

            Return True

        Catch adex As AutodiscoverException
            Log.Error("LogOnAnotherMailBoxWithDefCred ADE: " & adex.Message)
            Throw New Exception(adex.Message.ToString)
        Catch wex As WebException
            Log.Error("LogOnAnotherMailBoxWithDefCred WE: " & wex.Message)
            Throw New Exception(wex.Message.ToString)
        End Try

    End Function

#End Region

#End Region

End Class
