' Works out which Exchange Web Services endpoint serves a mailbox, proves access to it, and offers
' a directory name lookup. LogOnAnotherMailBoxWebAuthenticate builds a default EWS URL from
' settings. In multi-server mode it may replace that URL with one from autodiscovery:
' GetAutoDiscoverOutlookInfoICred when ADConnected, otherwise GetAutoDiscoverOutlookInfoNWCred,
' which falls back to cloud lookups through GetOffice365Server. The chosen URL is stored in
' CurrentServer, and a test search in the mailbox's Inbox then checks access. State shared with
' the rest of the class includes gSettings.hk, mySettingsOof, CurrentServer,
' gSettings.ErrorMessages and mySelected_user.IsCloudUser. GetGALUsers depends on
' InitServiceMailbox having prepared myServiceService.
Imports System.IO
Imports System.Web.HttpUtility
Imports System.Globalization.CultureInfo
Imports System.Xml
Imports System.Collections.Generic
Imports System.Data.OleDb
Imports Independentsoft
Imports System.Net.Security
Imports System.Security.Cryptography.X509Certificates
Imports System.ServiceModel

Partial Public Class clsWebService


    ''' <summary>
    ''' Returns True only when the test search completes. Autodiscovery and web failures are logged
    ''' and rethrown as a plain Exception carrying only the message. Any other exception type
    ''' propagates unchanged because only those two are caught.
    ''' </summary>
    Public Function LogOnAnotherMailBoxWebAuthenticate(sUser As String, sPass As String, sDomain As String, sMailbox As String) As Boolean
        Try
            Dim cred As System.Net.NetworkCredential = Nothing
            ' An empty or Nothing domain gives a user/password credential without a domain. This
            ' caller credential is used for the EWS service and for the ICred autodiscovery path,
            ' while the non-AD path uses the stored settings account instead.
            If Not String.IsNullOrEmpty(sDomain) Then
                cred = New System.Net.NetworkCredential(sUser, sPass, sDomain)
            Else
                cred = New System.Net.NetworkCredential(sUser, sPass)
            End If

            ' sEWSurl2 is read after the fallback below, so on this call the URL is built from
            ' ExchangeServer with the fallback already applied. The fallback also changes what
            ' later reads of ExchangeServer see.
            If String.IsNullOrEmpty(gSettings.hk.ExchangeServer) Then
                gSettings.hk.ExchangeServer = gSettings.hk.EWSServerUrl
            End If

            Dim sEWSurl2 As String = gSettings.hk.ExchangeServer

            Dim sEWSUrl As String = String.Empty
            sEWSUrl = CStr(IIf(gSettings.hk.UseSSL2010, "https", "http")) & "://" & sEWSurl2 & "/ews/Exchange.asmx"

            ' With INI_NoExchange only the host of the default URL changes to the cloud server.
            ' sEWSurl2 still holds ExchangeServer, and that is the host autodiscovery receives
            ' below.
            If mySettingsOof.INI_NoExchange Then
                sEWSUrl = CStr(IIf(gSettings.hk.UseSSL2010, "https", "http")) & "://" & mySettingsOof.INI_CloudServerServer & "/ews/Exchange.asmx"
            End If

            Log.Debug("LogOnAnotherMailBoxWebAuthenticate - NWCRED URL Exchange: " & sEWSUrl)

            ' Autodiscovery only runs in multi-server mode. Any exception inside is swallowed by
            ' the empty Catch, so the URL built above stays in use and IsCloudUser may keep its
            ' old value.
            If gSettings.hk.MultiServer Then
                Try
                    If ADConnected Then
                        ' The autodiscovered URL replaces the default only when it is non-empty.
                        ' Wrapped exceptions from the ICred lookup end in the empty Catch below.
                        Dim sAutodiscSearchValue As String = GetAutoDiscoverOutlookInfoICred(cred, sEWSurl2, sMailbox)
                        If Not String.IsNullOrEmpty(sAutodiscSearchValue) Then sEWSUrl = sAutodiscSearchValue
                    Else
                        'no Active Directory use native Webauthentication
                        Dim bIsCloudUser As Boolean = False
                        ' First cloud guess is a lower-cased substring test on the current URL.
                        ' The "|iscloud" marker from autodiscovery can still raise the flag to
                        ' True, but nothing here lowers it once set.
                        If sEWSUrl.ToLower.Contains("outlook.office") Then
                            bIsCloudUser = True
                        End If
                        If sEWSUrl.ToLower.Contains("partner.outlook.cn") Then
                            bIsCloudUser = True
                        End If

                        Dim cred2 As System.Net.NetworkCredential = Nothing
                        ' A Nothing domain is normalized to empty and written back to settings, so
                        ' later code sees an empty string rather than Nothing.
                        If gSettings.hk.Domain Is Nothing Then
                            gSettings.hk.Domain = String.Empty
                        End If
                        If Not String.IsNullOrEmpty(gSettings.hk.Domain) Then
                            cred2 = New System.Net.NetworkCredential(gSettings.hk.User, gSettings.hk.Password, gSettings.hk.Domain)
                        Else
                            cred2 = New System.Net.NetworkCredential(gSettings.hk.User, gSettings.hk.Password)
                        End If

                        Dim sAutodiscSearchValue As String
                        ' This path authenticates autodiscovery with the stored settings account
                        ' rather than the sUser/sPass passed in. The EWS service below still uses
                        ' the caller's cred.
                        sAutodiscSearchValue = GetAutoDiscoverOutlookInfoNWCred(cred2, sEWSurl2, sMailbox)

                        If Not String.IsNullOrEmpty(sAutodiscSearchValue) Then
                            If (sAutodiscSearchValue.ToLower.EndsWith("|iscloud")) Then
                                bIsCloudUser = True
                            End If
                            sAutodiscSearchValue = sAutodiscSearchValue.Replace("|iscloud", "")
                            sEWSUrl = sAutodiscSearchValue
                        End If

                        ' IsCloudUser is only written on this non-AD path. Both outcomes are
                        ' logged at error level.
                        If gSettings.mySelected_user IsNot Nothing Then
                            Log.Error("LogOnAnotherMailBoxWebAuthenticate - LogOnAnotherMailBoxWithDefCred - SET IsCloudUser (NEW): " & bIsCloudUser)
                            gSettings.mySelected_user.IsCloudUser = bIsCloudUser
                        Else
                            Log.Error("LogOnAnotherMailBoxWithDefCred - mySelectedUser is NOTHING. Can't set IsCloudUser")
                        End If
                    End If
                Catch ex As Exception

                End Try
            End If

            ' CurrentServer is assigned before the test search, so it holds the chosen URL even
            ' when the search then throws.
            CurrentServer = sEWSUrl

            Dim exService As New Independentsoft.Exchange.Service(sEWSUrl, cred)

            ' The search result is never read. The call only serves to show that the URL and
            ' credential can reach this mailbox's Inbox, and any failure surfaces as an exception.
            Dim searchValue As String = "citest"
            Dim search1 = New Independentsoft.Exchange.IsEqualTo(Independentsoft.Exchange.ItemPropertyPath.Subject, searchValue)
            Dim m = New Independentsoft.Exchange.Mailbox(sMailbox)

            Dim a1 = New Independentsoft.Exchange.StandardFolderId(Independentsoft.Exchange.StandardFolder.Inbox, m)
            exService.FindItem(a1, Independentsoft.Exchange.AppointmentPropertyPath.AllPropertyPaths, search1)


            Return True

        Catch exADE As Independentsoft.Exchange.Autodiscover.AutodiscoverException

            Log.Error("LogOnAnotherMailBoxWebAuthenticate ADE: " & exADE.Message)
            ' Callers receive a plain Exception, so they can only tell the failure kinds apart by
            ' message text.
            Throw New Exception(exADE.Message.ToString)

        Catch exWE As System.Net.WebException

            Log.Error("LogOnAnotherMailBoxWebAuthenticate WE: " & exWE.Message)
            Throw New Exception(exWE.Message.ToString)
        End Try
    End Function

    ''' <summary>
    ''' Returns one of four things: an EWS URL from on-premises autodiscovery, a cloud EWS URL or
    ''' an EWS URL built from the configured cloud server with "|iscloud" appended, an empty string, or Nothing. The
    ''' caller strips the marker and treats empty or Nothing as "keep the current URL".
    ''' </summary>
    Private Function GetAutoDiscoverOutlookInfoNWCred(credential As System.Net.NetworkCredential, server As String, mailbox As String) As String

        Log.Debug("---Autodiscover Outlook START GetAutoDiscoverOutlookInfoNWCred --- Server: " & server & " --- Mailbox: " & mailbox)
        Dim sValue As String = String.Empty
        Dim autodiscoveryUri As String = String.Empty
        Dim autodService As Independentsoft.Exchange.Autodiscover.AutodiscoverService = Nothing
        ' sMail keeps the original address because mailbox can be overwritten by a redirect
        ' address below. The retry in the cloud lookup falls back to sMail.
        Dim sMail As String = mailbox

        autodService = Nothing
        Dim outlookProvider As Exchange.Autodiscover.OutlookProvider = Nothing

        ' On-premises autodiscovery runs only when NoActiveDirectory is False and the host is not
        ' outlook.office365.com. Otherwise outlookProvider stays Nothing and control reaches the
        ' cloud branch further down.
        If Not NoActiveDirectory Then
            autodiscoveryUri = String.Format("https://{0}/autodiscover/autodiscover.xml", server)

            If Not autodiscoveryUri.Contains("outlook.office365.com") Then
                Log.Debug("clsWebservice->GetAutoDiscoverOutlookInfoNWCred - AutoDiscURL: " & autodiscoveryUri)
                autodService = New Exchange.Autodiscover.AutodiscoverService(autodiscoveryUri, credential)

                Try
                    Log.Debug("clsWebservice->GetAutoDiscoverOutlookInfoNWCred - get AutodiscoverOutlookProvider for Mailbox: " & mailbox)
                    ' Lookup failures are logged and added to gSettings.ErrorMessages instead of
                    ' thrown, which leaves outlookProvider Nothing.
                    outlookProvider = autodService.AutodiscoverOutlookProvider(mailbox)
                Catch ex As Exception
                    Dim sError As String = "clsWebservice->GetAutoDiscoverOutlookInfoNWCred - Exception in get AutodiscoverOutlookProvider: " & ex.Message & " " & mailbox
                    Log.Error(sError)
                    gSettings.ErrorMessages.Add(sError)
                End Try

                If Not outlookProvider Is Nothing Then
                    Log.Debug("outlookProvider Action: " & outlookProvider.Account.Action)
                    Log.Debug("outlookProvider RedirectEmailAddress: " & outlookProvider.Account.RedirectEmailAddress)
                    Log.Debug("outlookProvider RedirectUrl: " & outlookProvider.Account.RedirectUrl)
                End If
            End If
        End If


        'IF REDIRECTEADDR EXISTS
        If Not outlookProvider Is Nothing AndAlso outlookProvider.Account.Action.ToLower = "redirectAddr".ToLower Then
            Log.Debug("redirect clsWebservice->GetAutoDiscoverOutlookInfoNWCred - get AutodiscoverOutlookProvider for Mailbox: " & outlookProvider.Account.RedirectEmailAddress)

            Try
                Log.Debug("redirect clsWebservice->GetAutoDiscoverOutlookInfoNWCred - get AutodiscoverOutlookProvider for Mailbox: " & outlookProvider.Account.RedirectEmailAddress)
                Dim sRedirectAddress As String = outlookProvider.Account.RedirectEmailAddress
                ' mailbox takes the redirect address only when this second lookup succeeds. The
                ' new provider response is not read afterwards: this branch always ends with a
                ' cloud server lookup.
                outlookProvider = autodService.AutodiscoverOutlookProvider(sRedirectAddress)
                mailbox = sRedirectAddress
            Catch ex As Exception
                Log.Debug("redirect ERROR: clsWebservice->GetAutoDiscoverOutlookInfoNWCred - Exception in get AutodiscoverOutlookProvider: " & ex.ToString)
            End Try
            Log.Debug("redirect clsWebservice->GetAutoDiscoverOutlookInfoNWCred - AutodiscoverOutlookProvider is Nothing, check Office365Server")

            Dim AutoDiscoverServer As String = String.Empty
            Dim cEncrypt = New CryptEncrypt
            ' The cloud account comes from INI settings, each part passed through PassWord_EnCrypt
            ' before building the credential.
            Dim strUser As String = cEncrypt.PassWord_EnCrypt(mySettingsOof.INI_CloudServerUser)
            Dim strPass As String = cEncrypt.PassWord_EnCrypt(mySettingsOof.INI_CloudServerPass)
            Dim credO = New System.Net.NetworkCredential(strUser, strPass)
            Dim sAutodiscoverUrl As String = "https://autodiscover-s.outlook.com/Autodiscover/Autodiscover.xml"

            ' A first lookup that throws, for example on an autodiscover error code, is retried
            ' once with the original address. An exception from the retry leaves this function
            ' unwrapped.
            Try
                AutoDiscoverServer = GetOffice365Server(sAutodiscoverUrl, credO, mailbox)
            Catch ex As Exception
                AutoDiscoverServer = GetOffice365Server(sAutodiscoverUrl, credO, sMail)
            End Try


            ' GetOffice365Server returns Nothing when the response lacks the setting or a service
            ' or web error was logged. In those cases the second cloud endpoint is tried with the
            ' same credential.
            If AutoDiscoverServer Is Nothing Then
                AutoDiscoverServer = GetOffice365Server("https://autodiscover-s.outlook.de/Autodiscover/Autodiscover.xml", credO, mailbox)

            End If

            If AutoDiscoverServer IsNot Nothing Then
                Log.Debug("redirect clsWebservice->GetAutoDiscoverOutlookInfoNWCred - Return: " & AutoDiscoverServer & "|iscloud")
                Return AutoDiscoverServer & "|iscloud"

            Else
                Log.Debug("redirect clsWebservice->GetAutoDiscoverOutlookInfoNWCred - Return: AutoDiscoverServer is Nothing - Use Settings")
                ' This is the last resort: an EWS URL built from the configured cloud server
                ' host is returned, with the cloud marker.
                If Not String.IsNullOrEmpty(mySettingsOof.INI_CloudServerServer) Then
                    Return CStr(IIf(gSettings.hk.UseSSL2010, "https", "http")) & "://" & mySettingsOof.INI_CloudServerServer & "/ews/Exchange.asmx" & "|iscloud"
                Else
                    Return Nothing
                End If

            End If

        Else
            ' Without a redirect, cloud lookup is enabled either by INI_CloudMode or by a
            ' non-empty encrypted cloud user. Example: CloudMode False with a configured cloud
            ' user still enables it.
            Try
                Dim bEnableCloudMode As Boolean = mySettingsOof.INI_CloudMode
                Dim cEncrypt = New CryptEncrypt
                Dim strUser As String = cEncrypt.PassWord_EnCrypt(mySettingsOof.INI_CloudServerUser)
                If bEnableCloudMode = False Then
                    If Not String.IsNullOrEmpty(strUser) Then
                        bEnableCloudMode = True
                    End If
                End If

                ' When no provider was found and cloud mode is off, nothing returns here.
                ' Execution reaches the final Return with sValue still empty, which the caller
                ' treats as "keep the default URL".
                If outlookProvider Is Nothing Then
                    If bEnableCloudMode = True Then

                        Log.Debug("clsWebservice->GetAutoDiscoverOutlookInfoNWCred - AutodiscoverOutlookProvider is Nothing, check Office365Server")

                        Dim AutoDiscoverServer As String = String.Empty
                        Dim cEncrypt2 = New CryptEncrypt
                        Dim strPass As String = cEncrypt2.PassWord_EnCrypt(mySettingsOof.INI_CloudServerPass)
                        Dim credO = New System.Net.NetworkCredential(strUser, strPass)

                        ' Same cloud order as the redirect branch, but without the retry on the
                        ' original address. A thrown autodiscover error code escapes the catches
                        ' below because it is a plain Exception.
                        AutoDiscoverServer = GetOffice365Server("https://autodiscover-s.outlook.com/Autodiscover/Autodiscover.xml", credO, mailbox)

                        If AutoDiscoverServer Is Nothing Then
                            AutoDiscoverServer = GetOffice365Server("https://autodiscover-s.outlook.de/Autodiscover/Autodiscover.xml", credO, mailbox)

                        End If

                        If AutoDiscoverServer IsNot Nothing Then
                            Log.Debug("clsWebservice->GetAutoDiscoverOutlookInfoNWCred - Return: " & AutoDiscoverServer & "|iscloud")
                            Return AutoDiscoverServer & "|iscloud"

                        Else
                            Log.Debug("clsWebservice->GetAutoDiscoverOutlookInfoNWCred - Return: AutoDiscoverServer is Nothing")
                            If Not String.IsNullOrEmpty(mySettingsOof.INI_CloudServerServer) Then
                                Return CStr(IIf(gSettings.hk.UseSSL2010, "https", "http")) & "://" & mySettingsOof.INI_CloudServerServer & "/ews/Exchange.asmx" & "|iscloud"
                            Else
                                Return Nothing
                            End If

                        End If

                    End If

                End If

                ' Of everything logged from the provider, only
                ' ExchangeProtocol.ExchangeWebServiceUrl is returned. sValue stays empty if the
                ' account or protocol is missing.
                If Not outlookProvider Is Nothing Then
                    If outlookProvider.User IsNot Nothing Then
                        Dim user1 As Independentsoft.Exchange.Autodiscover.User = outlookProvider.User
                        Log.Debug("DisplayName = " & user1.DisplayName)
                        Log.Debug("DeploymentId = " & user1.DeploymentId)
                        Log.Debug("LegacyDN = " & user1.LegacyDN)
                    End If

                    If outlookProvider.Account IsNot Nothing Then
                        Dim account1 As Exchange.Autodiscover.Account = outlookProvider.Account

                        Dim exchangeProtocol As Exchange.Autodiscover.ExchangeProtocol = account1.ExchangeProtocol

                        Dim webProtocol As Exchange.Autodiscover.WebProtocol = account1.WebProtocol

                        If Not exchangeProtocol Is Nothing Then
                            Log.Trace("Server = " & exchangeProtocol.Server)
                            Log.Trace("ServerDN = " & exchangeProtocol.ServerDN)
                            Log.Trace("ServerVersion = " & exchangeProtocol.ServerVersion)
                            Log.Trace("ActiveDirectory = " & exchangeProtocol.ActiveDirectory)
                            Log.Trace("AuthenticationPackage = " & exchangeProtocol.AuthenticationPackage)
                            Log.Trace("MailboxDatabaseLegacyDN = " & exchangeProtocol.MailboxDatabaseLegacyDN)
                            Log.Trace("AvailabilityServiceUrl = " & exchangeProtocol.AvailabilityServiceUrl)
                            sValue = exchangeProtocol.ExchangeWebServiceUrl
                            Log.Debug("ExchangeWebServiceUrl = " & exchangeProtocol.ExchangeWebServiceUrl)
                            Log.Trace("OfflineAddressBookUrl = " & exchangeProtocol.OfflineAddressBookUrl)
                            Log.Trace("OutOfOfficeUrl = " & exchangeProtocol.OutOfOfficeUrl)
                            Log.Trace("UnifiedMessagingServiceUrl = " & exchangeProtocol.UnifiedMessagingServiceUrl)
                        End If

                        If Not webProtocol Is Nothing Then
                            If Not webProtocol.InternalAccess Is Nothing Then
                                Dim owaUrls As IList(Of Independentsoft.Exchange.Autodiscover.OutlookWebAccessUrl) = webProtocol.InternalAccess.OutlookWebAccessUrls

                                ' Internal and external OWA URLs and their authentication methods
                                ' are only logged. They do not affect the returned value.
                                For k As Integer = 0 To owaUrls.Count - 1

                                    Log.Debug("OWA Url = " & owaUrls(k).Url)

                                    For m As Integer = 0 To owaUrls(k).AuthenticationMethods.Count - 1
                                        Log.Debug("OWA Authentication = " & owaUrls(k).AuthenticationMethods(m).ToString)
                                    Next
                                Next
                            End If

                            If Not webProtocol.ExternalAccess Is Nothing Then
                                Dim owaUrls As IList(Of Independentsoft.Exchange.Autodiscover.OutlookWebAccessUrl) = webProtocol.ExternalAccess.OutlookWebAccessUrls

                                For k As Integer = 0 To owaUrls.Count - 1

                                    Log.Debug("OWA Url = " & owaUrls(k).Url)

                                    For m As Integer = 0 To owaUrls(k).AuthenticationMethods.Count - 1
                                        Log.Debug("OWA Authentication = " & owaUrls(k).AuthenticationMethods(m).ToString)
                                    Next
                                Next
                            End If

                        End If

                    End If
                End If

                Log.Debug("---Autodiscover Outlook END --- Return value: " & sValue)
                Return sValue


            Catch exADE As Independentsoft.Exchange.Autodiscover.AutodiscoverException

                ' The log text names the calling method. Only failures inside this Try are
                ' wrapped; the redirect branch lets its exceptions through unchanged.
                Log.Error("LogOnAnotherMailBoxWebAuthenticate ADE: " & exADE.Message)
                Throw New Exception(exADE.Message.ToString)

            Catch exWE As System.Net.WebException

                Log.Error("LogOnAnotherMailBoxWebAuthenticate WE: " & exWE.Message)
                Throw New Exception(exWE.Message.ToString)
            End Try
        End If



    End Function

    ''' <summary>
    ''' Asks a cloud autodiscover endpoint for the ExternalEwsUrl user setting, with request version
    ''' Exchange2016. It returns the setting value, or a fixed Office 365 EWS URL when no response
    ''' arrived. It throws a plain Exception when the first user response carries an error code.
    ''' Otherwise it returns Nothing, because the function ends without a Return.
    ''' </summary>
    Private Function GetOffice365Server(sAutodiscoverUrl As String, credential As System.Net.NetworkCredential, mailbox As String) As String
        Log.Debug("GetOffice365Server " & sAutodiscoverUrl)
        Dim autodService = New Independentsoft.Exchange.Autodiscover.AutodiscoverService(sAutodiscoverUrl, credential) With {
                .RequestServerVersion = Independentsoft.Exchange.RequestServerVersion.Exchange2016}

        Log.Debug("GetOffice365Server 1")

        ' Redirects are not followed automatically, so the endpoint given must answer the request
        ' itself.
        autodService.AllowAutoRedirect = False
        Log.Debug("GetOffice365Server 2")

        Try
            Dim settings1 As List(Of Independentsoft.Exchange.Autodiscover.UserSettingName) = New List(Of Independentsoft.Exchange.Autodiscover.UserSettingName)()
            Log.Debug("GetOffice365Server 3")

            settings1.Add(Independentsoft.Exchange.Autodiscover.UserSettingName.ExternalEwsUrl)
            Log.Debug("GetOffice365Server 4")

            Dim resp As Independentsoft.Exchange.Autodiscover.GetUserSettingsResponse = Nothing
            ' A failed GetUserSettings is only logged. resp stays Nothing, which leads to the
            ' fixed default URL below rather than to Nothing.
            Try
                resp = autodService.GetUserSettings(mailbox, settings1)
            Catch ex As Exception
                Log.Error("GetOffice365Server Getusersettings: " & ex.Message)
            End Try

            Log.Debug("GetOffice365Server 5")

            If resp IsNot Nothing Then
                ' Only the first user response is examined. An empty response list falls through
                ' and yields Nothing.
                If resp.UserResponses.Count > 0 Then

                    Log.Debug("GetOffice365Server 6 - Errorcode:" & resp.UserResponses(0).ErrorCode)
                    Log.Debug("GetOffice365Server 6 - ErrorMessage:" & resp.UserResponses(0).ErrorMessage)
                    Log.Debug("GetOffice365Server 6 - RedirectTarget:" & resp.UserResponses(0).RedirectTarget)
                    Log.Debug("GetOffice365Server 6 - Usersettings:" & resp.UserResponses(0).UserSettings.ToString)

                    ' Any code other than NoError throws with the code's name as the message. The
                    ' service-request and web catches below do not handle this exception, so it
                    ' reaches the caller.
                    If Not resp.UserResponses(0).ErrorCode = Independentsoft.Exchange.Autodiscover.ErrorCode.NoError Then
                        Log.Debug("GetOffice365Server 7")
                        Throw New Exception(resp.UserResponses(0).ErrorCode.ToString)

                    End If

                    Dim response = resp.UserResponses(0)
                    Log.Debug("GetOffice365Server 8")
                    ' UserSettings is indexed by setting name. An absent setting gives Nothing
                    ' here, and the function then also returns Nothing.
                    Dim setting1 = response.UserSettings(Independentsoft.Exchange.Autodiscover.UserSettingName.ExternalEwsUrl)
                    Log.Debug("GetOffice365Server 9")
                    If setting1 IsNot Nothing Then
                        Log.Debug("GetOffice365Server 10")
                        Log.Debug("ExternalEwsUrl=" & setting1.Value)
                        Return setting1.Value
                    End If

                End If

            Else
                Log.Error("MANUALLY ExternalEwsUrl=https://outlook.office365.com/EWS/Exchange.asmx")
                Return "https://outlook.office365.com/EWS/Exchange.asmx"
            End If

            Log.Debug("GetOffice365Server 11")
        Catch exSE As Exchange.ServiceRequestException
            Log.Error("GetOffice365Server SRE: " & exSE.Message)
        Catch exW As Net.WebException
            Log.Error("GetOffice365Server WE: " & exW.Message)
        End Try

    End Function

    ''' <summary>
    ''' Unlike the non-AD variant, this lookup has no cloud fallback. Autodiscover and web errors
    ''' are wrapped and rethrown, and the result is the discovered EWS URL or an empty string.
    ''' </summary>
    Private Function GetAutoDiscoverOutlookInfoICred(credential As System.Net.ICredentials, Server As String, mailbox As String) As String

        Log.Debug("---Autodiscover Outlook START GetAutoDiscoverOutlookInfoICred ---")
        Dim autodiscoveryUri As String = String.Format("https://{0}/autodiscover/autodiscover.xml", Server)
        Dim sValue As String = String.Empty

        Dim autodService As New Exchange.Autodiscover.AutodiscoverService(autodiscoveryUri, credential)

        Try

            Dim outlookProvider As Exchange.Autodiscover.OutlookProvider = autodService.AutodiscoverOutlookProvider(mailbox)

            If Not outlookProvider.User Is Nothing Then
                Dim user1 As Exchange.Autodiscover.User = outlookProvider.User
                Log.Debug("DisplayName = " & user1.DisplayName)
                Log.Debug("DeploymentId = " & user1.DeploymentId)
                Log.Debug("LegacyDN = " & user1.LegacyDN)
            End If

            If Not outlookProvider.Account Is Nothing Then
                Dim account1 As Exchange.Autodiscover.Account = outlookProvider.Account
                Dim exchangeProtocol As Exchange.Autodiscover.ExchangeProtocol = account1.ExchangeProtocol
                Dim webProtocol As Exchange.Autodiscover.WebProtocol = account1.WebProtocol

                If Not exchangeProtocol Is Nothing Then
                    Log.Debug("Server = " & exchangeProtocol.Server)
                    Log.Debug("ServerDN = " & exchangeProtocol.ServerDN)
                    Log.Debug("ServerVersion = " & exchangeProtocol.ServerVersion)
                    Log.Debug("ActiveDirectory = " & exchangeProtocol.ActiveDirectory)
                    Log.Debug("AuthenticationPackage = " & exchangeProtocol.AuthenticationPackage)
                    Log.Debug("MailboxDatabaseLegacyDN = " & exchangeProtocol.MailboxDatabaseLegacyDN)
                    Log.Debug("AvailabilityServiceUrl = " & exchangeProtocol.AvailabilityServiceUrl)
                    ' The EWS URL is the only value returned; the surrounding fields and the OWA
                    ' loops below are logged for diagnostics only.
                    sValue = exchangeProtocol.ExchangeWebServiceUrl
                    Log.Debug("ExchangeWebServiceUrl = " & exchangeProtocol.ExchangeWebServiceUrl)
                    Log.Debug("OfflineAddressBookUrl = " & exchangeProtocol.OfflineAddressBookUrl)
                    Log.Debug("OutOfOfficeUrl = " & exchangeProtocol.OutOfOfficeUrl)
                    Log.Debug("UnifiedMessagingServiceUrl = " & exchangeProtocol.UnifiedMessagingServiceUrl)
                End If

                If Not webProtocol Is Nothing Then
                    If Not webProtocol.InternalAccess Is Nothing Then
                        Dim owaUrls As IList(Of Independentsoft.Exchange.Autodiscover.OutlookWebAccessUrl) = webProtocol.InternalAccess.OutlookWebAccessUrls

                        For k As Integer = 0 To owaUrls.Count - 1

                            Log.Debug("OWA Url = " & owaUrls(k).Url)

                            For m As Integer = 0 To owaUrls(k).AuthenticationMethods.Count - 1
                                Log.Debug("OWA Authentication = " & owaUrls(k).AuthenticationMethods(m).ToString)
                            Next
                        Next
                    End If

                    If Not webProtocol.ExternalAccess Is Nothing Then
                        Dim owaUrls As IList(Of Independentsoft.Exchange.Autodiscover.OutlookWebAccessUrl) = webProtocol.ExternalAccess.OutlookWebAccessUrls

                        For k As Integer = 0 To owaUrls.Count - 1

                            Log.Debug("OWA Url = " & owaUrls(k).Url)

                            For m As Integer = 0 To owaUrls(k).AuthenticationMethods.Count - 1
                                Log.Debug("OWA Authentication = " & owaUrls(k).AuthenticationMethods(m).ToString)
                            Next
                        Next
                    End If

                End If

            End If

            Log.Debug("---Autodiscover Outlook END --- Return value: " & sValue)
            Return sValue


        Catch exADE As Independentsoft.Exchange.Autodiscover.AutodiscoverException

            Log.Error("GetAutoDiscoverOutlookInfoICred ADE: " & exADE.Message)
            Throw New Exception(exADE.Message.ToString)

        Catch exWE As System.Net.WebException

            Log.Error("GetAutoDiscoverOutlookInfoICred WE: " & exWE.Message)
            Throw New Exception(exWE.Message.ToString)
        End Try

    End Function

    ''' <summary>
    ''' InitServiceMailbox runs first so that myServiceService is ready for ResolveNames. The result
    ''' holds one two-element array per mailbox found, with the name at index 0 and the e-mail
    ''' address at index 1. Service-request and web errors are rethrown as plain Exception with only
    ''' the message.
    ''' </summary>
    Public Function GetGALUsers(ByVal MaxCountOfResults As Integer, searchphrase As String) As List(Of String())

        InitServiceMailbox()

        Dim returnT As New List(Of String())
        Dim icounter As Integer = 0
        Try

            ' The search scope is limited to Active Directory, so only directory entries are
            ' resolved, not personal contacts.
            Dim response = myServiceService.ResolveNames(searchphrase, Exchange.ResolveNamesSearchScope.ActiveDirectory)


            For i = 0 To response.Resolutions.Count - 1
                Dim resolution As Exchange.Resolution = response.Resolutions(i)

                If Not resolution Is Nothing Then
                    If Not resolution.Mailbox Is Nothing Then
                        Dim mb As Exchange.Mailbox = resolution.Mailbox
                        Log.Debug("GetGALUSers 1 Name: " & mb.Name)
                        Log.Debug("GetGALUSers 1 E-Mail: " & mb.EmailAddress)

                        ' Dim newEntry(1) declares indexes 0 and 1, giving two slots.
                        Dim newEntry(1) As String
                        newEntry(0) = mb.Name
                        newEntry(1) = mb.EmailAddress
                        returnT.Add(newEntry)
                        icounter = icounter + 1
                        ' icounter is incremented before the comparison, so a limit of 0 or less
                        ' never matches and all mailbox resolutions are returned. Example:
                        ' MaxCountOfResults 2 with five mailbox resolutions yields two entries.
                        If icounter = MaxCountOfResults Then Exit For

                    End If

                    ' Contact-only resolutions are logged but neither added nor counted toward
                    ' MaxCountOfResults.
                    If Not resolution.Contact Is Nothing Then
                        Dim c As Exchange.Contact = resolution.Contact
                        Log.Debug("GetGALUSers 2 Name: " & c.GivenName)
                        Log.Debug("GetGALUSers 2 E-Mail: " & c.Email1Address)

                    End If
                End If

            Next
            Return returnT


        Catch exSE As Exchange.ServiceRequestException
            Throw New Exception(exSE.Message.ToString)
        Catch exW As Net.WebException
            Throw New Exception(exW.Message.ToString)
        End Try

    End Function

End Class
