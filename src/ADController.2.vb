' Connects to Active Directory with stored credentials, picks a domain controller, and reads and
' writes user and group entries. The constructor runs Init, which chooses a controller address
' from a remembered value, a keyword or DNS. Init then reads the naming contexts from RootDSE,
' binds the shared root entry and, unless NoExchange is set, collects the distinguished names of
' mailbox stores owned by the configured server. Query methods search from the root entry returned
' by GetDirectoryObject, or from an LDAP path in UseOtherLdap, and turn each hit into a User or
' Group through FetchTheUser or FetchGroup. The controller address, credentials and naming-context
' paths kept by Init are reused by later binds, so Init must finish before other members are used.
' Write methods bind one entry by distinguished name, change altRecipient, deliverAndRedirect or
' another attribute, and commit.
Imports System.DirectoryServices
Imports System.Collections.Generic
Imports System.Security.Principal
Public Class ADController

    ''' <summary>
    ''' Controller host or IPv4 address chosen by Init; when empty, the LDAP paths built from it
    ''' have no server part and go to a server-less bind.
    ''' </summary>
    Private _adController As String
    Private _domainName As String
    Private _userName As String
    ''' <summary>
    ''' Kept in memory after Init and passed to each DirectoryEntry built with explicit credentials;
    ''' some binds prefix the user name with the domain and some do not.
    ''' </summary>
    Private _password As String
    Private _exchangeServer As String
    ''' <summary>
    ''' Distinguished names of mailbox stores accepted by Init; stays Nothing when Init stops early
    ''' because NoExchange is set.
    ''' </summary>
    Private _homeMDB As System.Collections.Specialized.StringCollection
    ''' <summary>
    ''' Bound to the domain naming context with secure authentication; GetDirectoryObject returns
    ''' this same instance, so every caller that uses it as a search root shares one object.
    ''' </summary>
    Private _rootADEntry As DirectoryEntry
    ''' <summary>
    ''' Bound by Init to the configuration naming context and searched for mailbox stores; it is
    ''' public, so outside code can read that partition through it.
    ''' </summary>
    Public configurationADEntry As DirectoryEntry

    ''' <summary>
    ''' Set from RootDSE, either in Init's normal path or inside CheckAdController; the
    ''' configuration entry later depends on it.
    ''' </summary>
    Private _domainConfigurationPath As String
    Private _domainRootPath As String

    ''' <summary>
    ''' The whole setup runs in Init; this constructor only adds the early exit for the EWS-only
    ''' mode and a retry on COM errors.
    ''' </summary>
    Sub New(ByVal domainName As String, ByVal userName As String, ByVal password As String, ByVal exchangeServer As String, Optional adController As String = "")
        ' In this mode nothing is bound and _rootADEntry stays Nothing, so members that need the
        ' root entry must not be used on such an instance.
        If WorkModeEWSOnly Then
            TraceUtils.WriteLine(String.Format("WorkModeEWSOnly {0} - Exit ADController NEW", WorkModeEWSOnly))
            Exit Sub
        End If
        ' A count of 1 allows two attempts. The first COMException lowers it to 0, waits one
        ' second and calls Init again; the second lowers it to -1 and is rethrown. Other exception
        ' types, including the plain Exception that Init throws when its final bind fails, are not
        ' caught here and leave at once.
        Dim retryCount As Int32 = 1
        While (True)
            Try
                Init(domainName, userName, password, exchangeServer, adController)
                Exit While
            Catch comEx As System.Runtime.InteropServices.COMException
                retryCount -= 1
                If retryCount < 0 Then
                    Throw
                Else
                    System.Threading.Thread.Sleep(1000)
                End If
            End Try
        End While
    End Sub

    ''' <summary>
    ''' Returns a lowercased controller name for a DNS domain, or an empty string. It prefers a
    ''' controller in the given site, or in this computer's own site when none is given. Only when
    ''' that finds nothing, forceSiteDC is False and a user name is given does it fall back to the
    ''' first controller listed for the domain.
    ''' </summary>
    Function GetDomainController(ByVal dNSDomainName As String, ByVal computerSite As String, ByVal forceSiteDC As Boolean, ByVal UserName As String, ByVal Password As String) As String
        Dim retVal As String = String.Empty

        If dNSDomainName.Length = 0 Then
            Return String.Empty
        End If
        ' An empty site is replaced by the computer's own site. If that lookup fails, the site
        ' stays empty and the site-bound search below is expected to fail and give an empty
        ' result.
        If (computerSite.Length = 0) Then

            Try

                Dim AducSite As DirectoryServices.ActiveDirectory.ActiveDirectorySite = ActiveDirectory.ActiveDirectorySite.GetComputerSite
                computerSite = AducSite.Name
            Catch ex As Exception
                computerSite = String.Empty
            End Try
        End If

        Dim DomainOutput As ActiveDirectory.Domain

        Try

            ' With a user name, the domain is bound with those credentials; without one, the
            ' process's own identity is used. Any bind failure ends the method with an empty
            ' string before the controller search.
            If Not String.IsNullOrEmpty(UserName) Then
                DomainOutput = ActiveDirectory.Domain.GetDomain(New ActiveDirectory.DirectoryContext(ActiveDirectory.DirectoryContextType.Domain, dNSDomainName, UserName, Password))
            Else
                DomainOutput = ActiveDirectory.Domain.GetDomain(New ActiveDirectory.DirectoryContext(ActiveDirectory.DirectoryContextType.Domain, dNSDomainName))
            End If

        Catch ex As Exception
            Return String.Empty
        End Try


        Try

            ' Lowercased so callers can compare names without regard to case; an error from the
            ' locator is turned into an empty result rather than thrown.
            retVal = DomainOutput.FindDomainController(computerSite).Name.ToLower
        Catch ex As Exception
            retVal = String.Empty
        End Try


        ' Init calls this with forceSiteDC True, so its keyword branches never take this fallback
        ' and get an empty string when the site search fails.
        If retVal.Length = 0 AndAlso Not forceSiteDC Then

            If Not String.IsNullOrEmpty(UserName) Then
                retVal = GetFirstDomainController(dNSDomainName, UserName, Password)
            End If

        End If
        Return retVal
    End Function

    ''' <summary>
    ''' Binds the domain with or without credentials, as GetDomainController does, and returns the
    ''' lowercased name of the first entry in its controller collection. An empty or missing
    ''' collection gives an empty string. Errors from GetDomain are not caught here and reach the
    ''' caller.
    ''' </summary>
    Private Function GetFirstDomainController(ByVal DomainDN As String, ByVal DomainAndUsername As String, ByVal Password As String) As String
        Dim retDC As String = String.Empty

        Dim DomainOutput As ActiveDirectory.Domain
        If Not String.IsNullOrEmpty(DomainAndUsername) Then
            DomainOutput = ActiveDirectory.Domain.GetDomain(New ActiveDirectory.DirectoryContext(ActiveDirectory.DirectoryContextType.Domain, DomainDN, DomainAndUsername, Password))
        Else
            DomainOutput = ActiveDirectory.Domain.GetDomain(New ActiveDirectory.DirectoryContext(ActiveDirectory.DirectoryContextType.Domain, DomainDN))
        End If

        Dim DCs As ActiveDirectory.DomainControllerCollection = DomainOutput.DomainControllers
        If Nothing IsNot DCs AndAlso DCs.Count > 0 Then
            Try
                retDC = DCs.Item(0).Name.ToLower
            Catch ex As Exception
                retDC = String.Empty
            End Try

        End If
        Return retDC
    End Function

    ''' <summary>
    ''' Reads the site name that the Netlogon service stores in the registry, opened read-only. Any
    ''' error, or a missing key or value, gives an empty string, and the key is closed in Finally on
    ''' every path.
    ''' </summary>
    Private Shared Function GetSiteNameFromRegistry() As String
        Dim sRet As String = String.Empty
        Dim oKey As Microsoft.Win32.RegistryKey = Nothing
        Try
            oKey = Microsoft.Win32.Registry.LocalMachine.OpenSubKey("SYSTEM\CurrentControlSet\Services\Netlogon\Parameters", False)
            If (oKey IsNot Nothing) Then
                sRet = oKey.GetValue("DynamicSiteName", String.Empty).ToString
                ' The stored text may carry a trailing NUL; everything from the first NUL on is
                ' cut off. For example, "SiteA" followed by a NUL becomes "SiteA". A NUL at index
                ' 0 is not cut, because the test needs i > 0.
                Dim i As Integer = sRet.IndexOf(Chr(0))
                If (i > 0) Then
                    sRet = sRet.Substring(0, i)
                End If
            End If
        Catch ex As Exception
        Finally
            If oKey IsNot Nothing Then
                oKey.Close()
            End If
        End Try

        Return sRet

    End Function

    ''' <summary>
    ''' Finds a writeable controller for the domain this computer belongs to. It first asks within
    ''' the current site and then anywhere in the domain. The name is returned as the locator gives
    ''' it, not lowercased, and any failure after the domain lookup gives an empty string.
    ''' </summary>
    Public Shared Function GetWriteableDomainController() As String

        ' This call sits outside every Try, so a machine that is not joined to a domain makes this
        ' method throw instead of returning an empty string.
        Dim DomainName As String = ActiveDirectory.Domain.GetCurrentDomain.Name
        Dim DomainOutput As DirectoryServices.ActiveDirectory.Domain
        Dim sRet As String = String.Empty
        Dim siteName As String = String.Empty

        If DomainName.Length = 0 Then

            Return ""

        End If

        Try

            TraceUtils.WriteLine(String.Format("{0} Start Ermittlung aktuelle Site", DateTime.Now))


            ' The registry is tried first and the slower site lookup through the directory only
            ' when it gives nothing; any failure leaves the site empty, which skips the preferred
            ' search below.
            siteName = GetSiteNameFromRegistry()
            If String.IsNullOrEmpty(siteName) Then
                Dim AducSite As DirectoryServices.ActiveDirectory.ActiveDirectorySite = DirectoryServices.ActiveDirectory.ActiveDirectorySite.GetComputerSite
                siteName = AducSite.Name
            End If


            TraceUtils.WriteLine(String.Format("{0} Ende Ermittlung aktuelle Site", DateTime.Now))

        Catch ex As Exception
            siteName = ""
        End Try

        Try


            TraceUtils.WriteLine(String.Format("{0} Start Verbindung Domain", DateTime.Now))

            ' Bound with the process's own identity, not the stored credentials; a failure here
            ' returns an empty string at once.
            DomainOutput = DirectoryServices.ActiveDirectory.Domain.GetDomain(New DirectoryServices.ActiveDirectory.DirectoryContext(DirectoryServices.ActiveDirectory.DirectoryContextType.Domain, DomainName))

            TraceUtils.WriteLine(String.Format("{0} Ende Verbindung Domain", DateTime.Now))

        Catch ex As Exception
            Return ""
        End Try

        Try

            TraceUtils.WriteLine(String.Format("{0} Start Find Domain Controller", DateTime.Now))

            'Preferred
            Dim myDC As DirectoryServices.ActiveDirectory.DomainController = Nothing
            ' A site-bound failure is swallowed so the domain-wide search below still runs.
            If Not String.IsNullOrEmpty(siteName) Then
                Try
                    myDC = DomainOutput.FindDomainController(siteName, ActiveDirectory.LocatorOptions.WriteableRequired)
                Catch exSite As Exception
                    myDC = Nothing
                End Try
            End If
            If myDC IsNot Nothing Then
                sRet = myDC.Name
            End If
            ' Runs when the site search was skipped, failed or gave no name. An exception here is
            ' caught by the outer handler and gives an empty string.
            If String.IsNullOrEmpty(sRet) Then

                'Fallback
                myDC = DomainOutput.FindDomainController(ActiveDirectory.LocatorOptions.WriteableRequired)
                If myDC IsNot Nothing Then
                    sRet = myDC.Name
                End If
            End If

            TraceUtils.WriteLine(String.Format("{0} Ende Find Domain Controller", DateTime.Now))


        Catch ex As Exception
            sRet = String.Empty
        End Try

        Return sRet
    End Function

    ''' <summary>
    ''' Chooses the controller, fills the paths and binds the entries in a fixed order. The order
    ''' is: controller choice, RootDSE naming contexts, root entry, configuration entry, then
    ''' mailbox stores. The naming contexts must be read before the configuration entry is built,
    ''' and the controller must be known before any of them. Failures in the choice phase fall back
    ''' to the domain's own addresses; failures in the final bind phase are wrapped and thrown.
    ''' </summary>
    Private Sub Init(ByVal domainName As String, ByVal userName As String, ByVal password As String, ByVal exchangeServer As String, Optional adController As String = "")
        _domainName = domainName
        _userName = userName
        _password = password
        _exchangeServer = exchangeServer

        ' The DNS name is turned into a distinguished name label by label. For example, "a.b.c"
        ' splits into three parts and becomes "DC=a,DC=b,DC=c".
        Dim domain As String = _domainName

        Dim dn As String()
        dn = domain.Split(New Char() {"."c})
        Dim i As Integer
        For i = 0 To dn.Length - 1
            dn(i) = "DC=" + dn(i)
        Next
        Dim domainDn As String = String.Join(",", dn)

        ' The whole controller selection runs only when no controller is passed in; a passed value
        ' is checked through CheckAdController, which also sets the paths, before the binds below.
        If String.IsNullOrEmpty(adController) Then

            Try
                ' The configured controller is used only to seed an empty remembered value, so a
                ' controller remembered from an earlier successful Init wins over the
                ' configuration.
                If Not String.IsNullOrEmpty(INI_ADController) AndAlso String.IsNullOrEmpty(LastSucessFullADController) Then
                    LastSucessFullADController = INI_ADController
                End If

                ' With nothing remembered, the LOGONSERVER environment value is stripped of its
                ' leading backslashes, resolved, and its first IPv4 address is used; IPv6
                ' addresses are skipped.
                If LastSucessFullADController = String.Empty Then
                    Dim adServer As String = Environ("logonserver").Replace("\\", String.Empty)
                    For Each ad As System.Net.IPAddress In System.Net.Dns.GetHostEntry(adServer).AddressList
                        TraceUtils.WriteLine("IPAdresslist: " & ad.ToString)
                        If ad.AddressFamily = Net.Sockets.AddressFamily.InterNetwork Then
                            adController = ad.ToString
                            TraceUtils.WriteLine("Used IP: " & adController)
                            Exit For
                        End If
                    Next
                Else
                    ' The remembered value is matched case-insensitively by prefix in this order:
                    ' mydomain, funcdcrw, founddcrw, localdomain, localserver, myexchange. A value
                    ' matching none of them is used as the controller itself. Each keyword branch
                    ' takes the first IPv4 address of a DNS lookup, so adController ends as an
                    ' address; if there is none, it stays empty.
                    If LastSucessFullADController.ToLower.StartsWith("mydomain") Then
                        TraceUtils.WriteLine("Use Function mydomain")

                        ' Resolves the domain name itself and takes its first IPv4 address, so any
                        ' controller that publishes an A record for the domain may be picked.
                        For Each ad As System.Net.IPAddress In System.Net.Dns.GetHostEntry(domain).AddressList
                            TraceUtils.WriteLine("IPAdresslist A: " & ad.ToString)
                            If ad.AddressFamily = Net.Sockets.AddressFamily.InterNetwork Then
                                adController = ad.ToString
                                TraceUtils.WriteLine("Used IP A: " & adController)

                                ' The reverse lookup feeds only the trace, but it runs inside the
                                ' outer Try, so a failure here still sends control to the fallback
                                ' handler.
                                Dim hostEntry As System.Net.IPHostEntry = System.Net.Dns.GetHostEntry(adController)
                                TraceUtils.WriteLine("Hostname A: " & hostEntry.HostName)

                                Exit For
                            End If
                        Next

                    ElseIf LastSucessFullADController.ToLower.StartsWith("funcdcrw") Then

                        TraceUtils.WriteLine("Use Function funcdcrw")

                        Dim dtA As DateTime
                        dtA = DateTime.Now


                        Dim MYAD As String

                        TraceUtils.WriteLine(String.Format("{0} Start Ermittlung Writeable DC", DateTime.Now))

                        ' Uses the writeable-controller search above; the elapsed seconds are
                        ' traced because that search can be slow.
                        MYAD = GetWriteableDomainController()

                        TraceUtils.WriteLine("Dauer für die Ermittlung eines Writeable DC: {0} sekunden", DateTime.Now.Subtract(dtA).TotalSeconds)

                        TraceUtils.WriteLine(String.Format("{0} Ende Ermittlung Writeable DC", DateTime.Now))

                        ' When no writeable controller is found, adController stays empty and the
                        ' binds below use paths without a server part.
                        If Not String.IsNullOrEmpty(MYAD) Then

                            For Each ad As System.Net.IPAddress In System.Net.Dns.GetHostEntry(MYAD).AddressList
                                TraceUtils.WriteLine("IPAdresslist A: " & ad.ToString)
                                If ad.AddressFamily = Net.Sockets.AddressFamily.InterNetwork Then
                                    adController = ad.ToString
                                    TraceUtils.WriteLine("Used IP A: " & adController)

                                    Dim hostEntry As System.Net.IPHostEntry = System.Net.Dns.GetHostEntry(adController)
                                    TraceUtils.WriteLine("Hostname A: " & hostEntry.HostName)

                                    Exit For
                                End If
                            Next
                        End If

                    ElseIf LastSucessFullADController.ToLower.StartsWith("founddcrw") Then

                        TraceUtils.WriteLine("Use Function founddcrw")


                        Dim MYAD As String
                        ' Asks the locator for one writeable controller in the computer's current
                        ' site, using the process's identity. Any failure here, including no site,
                        ' goes to the fallback handler.
                        MYAD = DirectoryServices.ActiveDirectory.DomainController.FindOne(New DirectoryServices.ActiveDirectory.DirectoryContext(DirectoryServices.ActiveDirectory.DirectoryContextType.Domain), DirectoryServices.ActiveDirectory.ActiveDirectorySite.GetComputerSite.ToString, ActiveDirectory.LocatorOptions.WriteableRequired).Name

                        For Each ad As System.Net.IPAddress In System.Net.Dns.GetHostEntry(MYAD).AddressList
                            TraceUtils.WriteLine("IPAdresslist A: " & ad.ToString)
                            If ad.AddressFamily = Net.Sockets.AddressFamily.InterNetwork Then
                                adController = ad.ToString
                                TraceUtils.WriteLine("Used IP A: " & adController)

                                Dim hostEntry As System.Net.IPHostEntry = System.Net.Dns.GetHostEntry(adController)
                                TraceUtils.WriteLine("Hostname A: " & hostEntry.HostName)

                                Exit For
                            End If
                        Next

                    ElseIf LastSucessFullADController.ToLower.StartsWith("localdomain") Then

                        TraceUtils.WriteLine("Use Function localdomain")

                        Dim MYAD As String
                        ' forceSiteDC is True, so only a controller in this computer's site is
                        ' accepted. An empty result makes the DNS lookup of an empty name run, and
                        ' its outcome decides whether the fallback is entered.
                        MYAD = GetDomainController(domainName, "", True, userName, password)

                        For Each ad As System.Net.IPAddress In System.Net.Dns.GetHostEntry(MYAD).AddressList
                            TraceUtils.WriteLine("IPAdresslist A: " & ad.ToString)
                            If ad.AddressFamily = Net.Sockets.AddressFamily.InterNetwork Then
                                adController = ad.ToString
                                TraceUtils.WriteLine("Used IP A: " & adController)

                                Dim hostEntry As System.Net.IPHostEntry = System.Net.Dns.GetHostEntry(adController)
                                TraceUtils.WriteLine("Hostname A: " & hostEntry.HostName)

                                Exit For
                            End If
                        Next

                    ElseIf LastSucessFullADController.ToLower.StartsWith("localserver") Then

                        TraceUtils.WriteLine("Use Function localserver")

                        ' Same logon-server resolution as the case where nothing is remembered,
                        ' reached here by keyword.
                        Dim adServer As String = Environ("logonserver").Replace("\\", String.Empty)
                        For Each ad As System.Net.IPAddress In System.Net.Dns.GetHostEntry(adServer).AddressList
                            TraceUtils.WriteLine("IPAdresslist A: " & ad.ToString)
                            If ad.AddressFamily = Net.Sockets.AddressFamily.InterNetwork Then
                                adController = ad.ToString
                                TraceUtils.WriteLine("Used IP A: " & adController)

                                Dim hostEntry As System.Net.IPHostEntry = System.Net.Dns.GetHostEntry(adController)
                                TraceUtils.WriteLine("Hostname A: " & hostEntry.HostName)

                                Exit For
                            End If
                        Next

                    ElseIf LastSucessFullADController.ToLower.StartsWith("myexchange") Then

                        TraceUtils.WriteLine("Use Function localdomain")

                        Dim MYAD As String
                        ' This keyword runs the same site-bound controller search as localdomain,
                        ' and it also traces the localdomain label.
                        MYAD = GetDomainController(domainName, "", True, userName, password)

                        For Each ad As System.Net.IPAddress In System.Net.Dns.GetHostEntry(MYAD).AddressList
                            TraceUtils.WriteLine("IPAdresslist A: " & ad.ToString)
                            If ad.AddressFamily = Net.Sockets.AddressFamily.InterNetwork Then
                                adController = ad.ToString
                                TraceUtils.WriteLine("Used IP A: " & adController)

                                Dim hostEntry As System.Net.IPHostEntry = System.Net.Dns.GetHostEntry(adController)
                                TraceUtils.WriteLine("Hostname A: " & hostEntry.HostName)

                                Exit For
                            End If
                        Next
                    Else
                        ' A value that is not a keyword, such as an address stored by an earlier
                        ' successful Init, is used unchanged.
                        adController = LastSucessFullADController
                        TraceUtils.WriteLine("ADC Init - lastsuccessfull adcontroller: " & adController)
                    End If
                End If

                TraceUtils.WriteLine("AD-CONTROLLER: " & adController)

                ' This lookup also runs for a literal value, so a name or address that does not
                ' resolve sends control to the fallback.
                Dim myhost As System.Net.IPHostEntry = System.Net.Dns.GetHostEntry(adController)
                TraceUtils.WriteLine("Hostname AD-CONTROLLER: " & myhost.HostName)

                ' Any open splash window is closed before a new one shows the chosen server.
                If mySplash IsNot Nothing Then
                    mySplash.Close()
                End If
                ShowSplasher("AD-Server: " & adController, "")

                ' RootDSE is read from the chosen server, or from a server-less path when
                ' adController is empty. RefreshCache makes the bind happen here, so a wrong
                ' server or bad credentials fail before any path is stored.
                Using RootEntry As DirectoryEntry = New DirectoryEntry("LDAP://" & IIf(Not String.IsNullOrEmpty(adController), adController & "/", "") & "RootDSE", _userName, _password)
                    RootEntry.RefreshCache()

                    ' Both naming contexts come from RootDSE. The configuration context is needed
                    ' later to build configurationADEntry, and the default context is kept in
                    ' _domainRootPath.
                    _domainConfigurationPath = RootEntry.Properties("configurationNamingContext").Item(0).ToString
                    TraceUtils.WriteLine("domainConfigurationPath: " & _domainConfigurationPath)
                    _domainRootPath = RootEntry.Properties("defaultNamingContext").Item(0).ToString
                    TraceUtils.WriteLine("domainRootPath: " & _domainRootPath)
                End Using

                ' RefreshCache forces authentication against the domain entry, which confirms the
                ' controller before it is remembered.
                _rootADEntry = New DirectoryEntry("LDAP://" & IIf(Not String.IsNullOrEmpty(adController), adController & "/", "") & domainDn, _userName, _password, DirectoryServices.AuthenticationTypes.Secure)
                _rootADEntry.RefreshCache()

                ' Storing the resolved address means a later Init that reads the same variable
                ' sees an address. An address matches no keyword prefix, so that Init goes
                ' straight to the literal branch and skips the lookups.
                LastSucessFullADController = adController
                ShowSplasher("AD-Server: " & adController, "")
            Catch ex As Exception

                ' Fallback: the domain name's own A records are tried one by one, and the first
                ' IPv4 address that passes CheckAdController becomes the controller. If none
                ' passes, adController keeps the value that failed above. An error here is
                ' rethrown to the constructor.
                Try

                    ' The splash shows the language's error text with the address that failed,
                    ' before the fallback search starts.
                    ShowSplasher(clr(gSettings.UserLanguage).ReturnLngString(clsLanguageStringContainer.LngString.ErrorInfo) & ": " & adController, "")

                    For Each ad As System.Net.IPAddress In System.Net.Dns.GetHostEntry(domainName).AddressList
                        TraceUtils.WriteLine("ex IPAdresslist: " & ad.ToString)
                        If ad.AddressFamily = Net.Sockets.AddressFamily.InterNetwork Then

                            ' CheckAdController both tests the address and, on success, overwrites
                            ' the two naming-context paths, so the paths match the address that is
                            ' finally used.
                            If CheckAdController(ad.ToString, domainDn, userName, password) Then

                                adController = ad.ToString
                                TraceUtils.WriteLine("ex Used IP: " & adController)
                                Exit For
                            End If
                        End If
                    Next

                    ' If the loop picked no address, this repeats the bind that failed;
                    ' RefreshCache then throws into the handler below.
                    _rootADEntry = New DirectoryEntry("LDAP://" & IIf(Not String.IsNullOrEmpty(adController), adController & "/", "") & domainDn, _userName, _password, DirectoryServices.AuthenticationTypes.Secure)
                    _rootADEntry.RefreshCache()
                    LastSucessFullADController = adController

                Catch ex2 As Exception
                    Throw
                End Try
            End Try
        Else
            ' The Boolean result is not tested. The naming-context paths are set only when the
            ' check succeeds, and a host that cannot be reached shows up when the final block
            ' refreshes the root entry and wraps the error.
            CheckAdController(adController, domainDn, userName, password)
            _rootADEntry = New DirectoryEntry("LDAP://" & adController & "/" & domainDn, _userName, _password, DirectoryServices.AuthenticationTypes.Secure)
        End If

        ShowSplasher("AD-Server: " & adController, "")

        TraceUtils.WriteLine("ADC Init - Active Directory root..." & _rootADEntry.Path)


        ' From here on, _adController is the server part used by GetUserByDistinguishedName, the
        ' forwarding methods and the final binds below.
        _adController = adController

        TraceUtils.WriteLine("ADC Init - ADCONTROLLER..." & adController)
        Try
            TraceUtils.WriteLine("ADC Init - Opening Active Directory root...")

            ' The root entry is built once more from _adController, so all three branches end with
            ' the same path form; RefreshCache is the step that contacts the server.
            _rootADEntry = New DirectoryEntry("LDAP://" & IIf(Not String.IsNullOrEmpty(_adController), _adController & "/", "") & domainDn, _userName, _password, DirectoryServices.AuthenticationTypes.Secure)
            TraceUtils.WriteLine("RootEntry: " & _rootADEntry.Path)
            _rootADEntry.RefreshCache()

            TraceUtils.WriteLine("ADC Init - Opening Active Directory Configuration root...")

            TraceUtils.WriteLine("ADC Init - _domainConfigurationPath..." & _domainConfigurationPath)
            ' Depends on _domainConfigurationPath having been set by RootDSE or by
            ' CheckAdController in one of the branches above.
            configurationADEntry = New DirectoryEntry("LDAP://" & IIf(Not String.IsNullOrEmpty(_adController), _adController & "/", "") & _domainConfigurationPath, _userName, _password, DirectoryServices.AuthenticationTypes.Secure)
            configurationADEntry.RefreshCache()

            ' With NoExchange set, Init ends after the two binds: _homeMDB stays Nothing, and the
            ' "Exit" trace line below is not written.
            If NoExchange Then
                TraceUtils.WriteLine("Exit, while Parameter NOEXCHANGE is set...")
                Exit Sub
            End If

            TraceUtils.WriteLine("ADC Init - Searching AD for mailbox stores...")

            TraceUtils.WriteLine("ADC Init - Children: " & UseOnlyThisExchange & "cn=Microsoft Exchange,cn=Services")

            ' UseOnlyThisExchange is put in front of the relative name and passed to
            ' Children.Find. It must therefore be empty or form a longer relative path that ends
            ' in a comma. Find throws when the child is missing, and the handler below wraps that
            ' error.
            Dim mailboxStores As DirectorySearcher = New DirectorySearcher(configurationADEntry.Children.Find(UseOnlyThisExchange & "cn=Microsoft Exchange,cn=Services"), "(objectClass=msExchPrivateMDB)")
            mailboxStores.SearchScope = SearchScope.Subtree
            ' A non-zero page size makes the search paged, so stores beyond the server's per-query
            ' result limit are still returned.
            mailboxStores.PageSize = 9000

            Dim mailboxStoresSearchResult As SearchResultCollection = mailboxStores.FindAll()

            TraceUtils.WriteLine(String.Format("ADC Init - Found {0} entries", mailboxStoresSearchResult.Count))
            _homeMDB = New System.Collections.Specialized.StringCollection

            For Each storeResult As SearchResult In mailboxStoresSearchResult
                ' Results missing either attribute, or having it with no values, are skipped,
                ' because both the store name and its owning server are needed.
                If storeResult.Properties.Contains("distinguishedName") = False Then
                    Continue For
                End If
                If storeResult.Properties.Contains("msExchOwningServer") = False Then
                    Continue For
                End If

                If storeResult.Properties("distinguishedName").Count > 0 AndAlso storeResult.Properties("msExchOwningServer").Count > 0 Then
                    TraceUtils.WriteLine("Store {0}", storeResult.Properties.Item("distinguishedName").Item(0))
                    TraceUtils.WriteLine("Server {0}", storeResult.Properties("msExchOwningServer").Item(0))

                    ' Example: with _exchangeServer "MX1", an owning server "CN=MX1,CN=Servers,…"
                    ' is kept, but "CN=MX10,CN=Servers,…" is not. The comma after the name in the
                    ' prefix test stops a longer server name from matching.
                    Dim myServer As String = CStr(storeResult.Properties("msExchOwningServer").Item(0))

                    ' Only stores whose owning server DN starts with "cn=" followed by the
                    ' configured server name and a comma, compared in lower case, are kept.
                    If myServer.ToLower.StartsWith("cn=" & _exchangeServer.ToLower & ",") Then

                        ' When OnlyAddThisExchange is set, a store is kept only if its lowercased
                        ' DN contains that text after the first character. For example, "db1"
                        ' matches "cn=db1,…" at index 3. A match at index 0 is not accepted
                        ' because the test is > 0.
                        If Not String.IsNullOrEmpty(OnlyAddThisExchange) Then
                            Dim myDN As String = storeResult.Properties("distinguishedName").Item(0).ToString
                            If myDN.ToLower.IndexOf(OnlyAddThisExchange.ToLower) > 0 Then
                                _homeMDB.Add(CStr(storeResult.Properties.Item("distinguishedName").Item(0)))
                            End If
                        Else
                            _homeMDB.Add(CStr(storeResult.Properties.Item("distinguishedName").Item(0)))
                        End If
                    End If

                End If
            Next

            TraceUtils.WriteLine("ADC Init - Homemdb-Count: " & CStr(_homeMDB.Count))
        Catch ex As System.Exception
            TraceUtils.WriteException(ex)
            ' Every failure in the final bind phase, including a missing configuration child,
            ' reaches the constructor as one plain Exception with the original inside. That
            ' Exception is not a COMException, so the constructor does not retry it.
            Throw New Exception("Failed to connect to Active Directory", ex)
        End Try
        TraceUtils.WriteLine("ADC Init - Exit")
    End Sub

    ''' <summary>
    ''' Returns mail-enabled person users whose whenChanged is on or after midnight of the given
    ''' date, sorted by surname. A user is kept only when CheckForAddUserWithoutExtensionAttribut
    ''' accepts it. Errors are not caught here.
    ''' </summary>
    Public Function GetAllNewUsers(ByVal newerthen As Date) As List(Of User)
        Dim retMe As New List(Of User)


        Dim searchRoot As DirectoryEntry

        If String.IsNullOrEmpty(UseOtherLdap) Then
            searchRoot = GetDirectoryObject()
        Else
            searchRoot = New DirectoryEntry("LDAP://" & UseOtherLdap)
            TraceUtils.WriteLine("GetAllNewUsers - LDAP Param: {0}", UseOtherLdap)
        End If
        Dim searcher As New DirectorySearcher
        searcher.PageSize = 9000
        searcher.SearchRoot = searchRoot
        ' Asks the server to sort by sn, so the list comes back in surname order without sorting
        ' on the client.
        searcher.Sort.PropertyName = "sn"
        searcher.Sort.Direction = SortDirection.Ascending


        ' The time part is dropped, so any time on a day gives the same filter and the whole of
        ' that day is included.
        newerthen = DateSerial(newerthen.Year, newerthen.Month, newerthen.Day)
        ' The filter value is the date as year, month and day digits, followed by "000000.0Z",
        ' which is the generalized-time form used to compare whenChanged. The date is formatted as
        ' given, with no conversion to UTC.
        Dim sLDAPTime As String = String.Format("{0:yyyyMMdd}000000.0Z", newerthen)


        searcher.Filter = "(&(objectClass=user)(objectCategory=person)(mail=*)(whenchanged>=" & sLDAPTime & "))"


        searcher.SearchScope = SearchScope.Subtree
        Dim userResults As SearchResultCollection = searcher.FindAll()

        TraceUtils.WriteLine(String.Format("GetAllUsers - Found {0} entries", CStr(userResults.Count)))

        Dim itExtensionAttribut As Boolean
        If userResults.Count > 0 Then
            For Each result As System.DirectoryServices.SearchResult In userResults

                ' Each hit is loaded in full through FetchTheUser before the inclusion check, so
                ' the check can look at any field FetchTheUser fills.
                Dim tmpUser As User = FetchTheUser(result.GetDirectoryEntry)

                itExtensionAttribut = CheckForAddUserWithoutExtensionAttribut(tmpUser)

                If itExtensionAttribut Then
                    retMe.Add(tmpUser)

                    TraceUtils.WriteLine("User {0} added", tmpUser.Login)

                Else
                    TraceUtils.WriteLine("User {0} not added", tmpUser.Login)
                End If
            Next
        End If
        searchRoot.Close()
        Return retMe

    End Function

    ''' <summary>
    ''' Tests whether a host (or a server-less path when the host is empty) accepts the credentials
    ''' for the domain DN. On success it stores both naming contexts from that host's RootDSE and
    ''' returns True. Any exception, from bind or from a missing property, is swallowed and gives
    ''' False.
    ''' </summary>
    Private Function CheckAdController(ByVal host As String, ByVal domainPath As String, ByVal user As String, ByVal password As String) As Boolean

        Dim url As String
        Dim rootDSEUrL As String

        If Not String.IsNullOrEmpty(host) Then
            url = (String.Format("LDAP://{0}/{1}", host, domainPath))
            rootDSEUrL = (String.Format("LDAP://{0}/RootDSE", host))
        Else
            url = (String.Format("LDAP://{0}", domainPath))
            rootDSEUrL = (String.Format("LDAP://{0}/RootDSE", domainPath))
        End If


        Try

            Using de As New DirectoryEntry(url, user, password)
                ' Bind to the native AdsObject to force authentication.
                de.RefreshCache()

                ' RootDSE is read from the same host that just authenticated, so the stored paths
                ' match the server that will be used.
                Using rootDSE As New DirectoryEntry(rootDSEUrL, user, password)

                    ' Writes the shared path fields as a side effect, before True is returned;
                    ' callers that ignore the result still get these values when the check passes.
                    _domainConfigurationPath = rootDSE.Properties("configurationNamingContext").Item(0).ToString
                    TraceUtils.WriteLine("domainConfigurationPath: " & _domainConfigurationPath)
                    _domainRootPath = rootDSE.Properties("defaultNamingContext").Item(0).ToString
                    TraceUtils.WriteLine("domainRootPath: " & _domainRootPath)

                End Using
                Return (True)
            End Using

        Catch ex As Exception

        End Try

        Return (False)
    End Function


    ''' <summary>
    ''' Returns the shared root entry itself, not a new bind. It needs a completed Init, because
    ''' _rootADEntry is read at once for the trace.
    ''' </summary>
    Public Function GetDirectoryObject() As DirectoryEntry

        TraceUtils.WriteLine("GetDirectoryObject - RETURN: {0}", _rootADEntry.Path)
        Return _rootADEntry
    End Function

    ''' <summary>
    ''' Reads only the first value of an attribute, as text; a missing attribute gives an empty
    ''' string, so callers never see Nothing from here.
    ''' </summary>
    Private Function GetProperty(ByVal entry As DirectoryEntry, ByVal propertyName As String) As String
        If (entry.Properties.Contains(propertyName)) Then
            Return entry.Properties(propertyName)(0).ToString
        Else
            Return String.Empty
        End If
    End Function

    ''' <summary>
    ''' A missing attribute returns Nothing, which as a Date is the type's default value, not the
    ''' current time.
    ''' </summary>
    Private Function GetPropertyDate(ByVal entry As DirectoryEntry, ByVal propertyName As String) As Date
        If (entry.Properties.Contains(propertyName)) Then
            Return CType(entry.Properties(propertyName)(0), Date)
        Else
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' Returns -1 both for a missing attribute and for a value that cannot be converted to Int32,
    ''' so callers cannot tell the two cases apart.
    ''' </summary>
    Private Function GetPropertyInteger(ByVal entry As DirectoryEntry, ByVal propertyName As String) As Int32
        If (entry.Properties.Contains(propertyName)) Then
            Try
                Return CType(entry.Properties(propertyName)(0), Int32)
            Catch ex As Exception
                Return -1
            End Try
        Else
            Return -1
        End If
    End Function

    ''' <summary>
    ''' Builds a Group from name, description, DN, one extension attribute and the hide flag. On any
    ''' error it logs, and the function ends without a Return, so the caller receives Nothing.
    ''' </summary>
    Private Function FetchGroup(ByVal entry As DirectoryEntry) As Group
        Try
            Dim group As Group = New Group(GetProperty(entry, "name"))
            group.Description = GetProperty(entry, "description")
            group.DistinguishedName = GetProperty(entry, "distinguishedName")

            ' The configured suffix is appended to the attribute name, so a value of 7 reads
            ' extensionAttribute7. GetAllGroupsNew reads this field: "+" forces members in, and
            ' "-" keeps the group out of its result.
            group.xDataX = GetProperty(entry, "extensionAttribute" & gSettings.d.xtensionAttribut)
            ' The attribute's text is assigned when present; an absent attribute is treated as not
            ' hidden.
            Dim myHideFromAddressLists As String = GetProperty(entry, "msExchHideFromAddressLists")
            If Not String.IsNullOrEmpty(myHideFromAddressLists) Then
                group.HideFromAddressLists = myHideFromAddressLists

            Else
                group.HideFromAddressLists = False
            End If
            TraceUtils.WriteLine("FetchGroup (xtnd): " & group.Name & " --- " & group.Description)
            Return group
        Catch ex As Exception
            TraceUtils.WriteLine("ERROR LINE FetchGroup: " & ex.ToString)
        End Try
    End Function

    ''' <summary>
    ''' Collects every value of a multi-valued attribute as text, in the order the cache returns
    ''' them; a missing attribute gives an empty list, never Nothing.
    ''' </summary>
    Private Function GetProperties(ByVal entry As DirectoryEntry, ByVal propertyName As String) As List(Of String)
        Dim properties As New List(Of String)
        If (entry.Properties.Contains(propertyName)) Then
            For Each item As Object In entry.Properties(propertyName)
                properties.Add(item.ToString)
            Next
        End If
        Return properties
    End Function

    ''' <summary>
    ''' Returns the first value as a byte array, or Nothing when the attribute is missing;
    ''' SIDtoString is then handed Nothing.
    ''' </summary>
    Private Function GetByteProperty(ByVal entry As DirectoryEntry, ByVal propertyName As String) As Byte()
        If (entry.Properties.Contains(propertyName)) Then
            Return CType(entry.Properties(propertyName)(0), Byte())
        Else
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' Converts a binary SID from offset 0 into its string form beginning with "S-1-". A Nothing
    ''' input throws, which FetchTheUser catches.
    ''' </summary>
    Private Function SIDtoString(ByVal sidBinary As Byte()) As String
        Dim sid As SecurityIdentifier = New SecurityIdentifier(sidBinary, 0)
        Return sid.ToString
    End Function

    ''' <summary>
    ''' Escapes the characters that have meaning inside an LDAP filter value, so user-supplied names
    ''' and addresses cannot change the filter's structure. Nothing is returned unchanged.
    ''' </summary>
    Private Shared Function EscapeLdapFilterValue(ByVal value As String) As String
        If value Is Nothing Then Return value
        ' The backslash is replaced first so the escapes added after it are not escaped again. For
        ' example, "a*(b)" becomes "a\2a\28b\29"; if the backslash came last, each "\2a" would
        ' turn into "\5c2a".
        Return value.Replace("\", "\5c").Replace("*", "\2a").Replace("(", "\28").Replace(")", "\29").Replace(Chr(0), "\00")
    End Function


    ''' <summary>
    ''' Adds a value to the attribute instead of replacing it, so on a multi-valued attribute the
    ''' old values stay; a single-valued attribute that already holds a value makes CommitChanges
    ''' fail.
    ''' </summary>
    Public Sub SetProperty(ByVal userDistinguishedName As String, ByVal propertyName As String, ByVal propertyValue As String)
        Using modifiedUser As DirectoryEntry = GetUserDirectoryEntry(userDistinguishedName)
            modifiedUser.Properties(propertyName).Add(propertyValue)
            modifiedUser.CommitChanges()
        End Using
    End Sub

    Public Sub RemovePropertyValue(ByVal userDistinguishedName As String, ByVal propertyName As String, ByVal propertyValue As String)
        Using modifiedUser As DirectoryEntry = GetUserDirectoryEntry(userDistinguishedName)
            ' Removes one matching value and commits; the cache refresh afterwards reloads what
            ' the server now holds.
            modifiedUser.Properties(propertyName).Remove(propertyValue)
            modifiedUser.CommitChanges()
            modifiedUser.RefreshCache()
        End Using
    End Sub

    ''' <summary>
    ''' Binds by DN with no server part and with the bare user name, unlike the forwarding methods,
    ''' which add _adController and the domain prefix. The caller owns the returned entry and must
    ''' dispose it.
    ''' </summary>
    Public Function GetUserDirectoryEntry(ByVal userDistinguishedName As String) As DirectoryEntry
        Return New DirectoryEntry("LDAP://" & userDistinguishedName, _userName, _password, System.DirectoryServices.AuthenticationTypes.Secure)
    End Function

    ''' <summary>
    ''' Reads only sAMAccountName; GetUserListOfGroup uses it to get a cache key cheaply before
    ''' deciding whether a full FetchTheUser is needed.
    ''' </summary>
    Private Function FetchSamAccountname(ByVal entry As DirectoryEntry) As User
        Dim user As User = New User(GetProperty(entry, "sAMAccountName"))
        TraceUtils.WriteLine(String.Format("FetchSamAccountname: {0}", user.Login))
        Return user
    End Function

    ''' <summary>
    ''' Copies a user entry into a new User: identity, timestamps, optional back-link lists, address
    ''' and phone fields, group membership, a display string and fifteen extension attributes.
    ''' Failures in the SID, timestamp and back-link parts are caught and logged so the rest is
    ''' still filled. Other reads are not guarded, so their errors reach the caller.
    ''' </summary>
    Private Function FetchTheUser(ByVal entry As DirectoryEntry) As User
        Dim i As Int32
        Dim member As Object
        Dim user As User = New User(GetProperty(entry, "sAMAccountName"))
        TraceUtils.WriteLine(String.Format("FetchTheUser: {0}", user.Login))
        ' Both reads share one Try, so a failure in the delegate list also skips the SID;
        ' ObjectSid is then left as the constructor set it.
        Try
            user.PublicDelegates = GetProperties(entry, "publicDelegates")
            user.ObjectSid = SIDtoString(GetByteProperty(entry, "objectSid"))
        Catch ex As Exception

        End Try


        Dim myTime As String = "yyyyMMddHHmmss.0Z"

        Try
            Dim checkwhencreated As Object = GetPropertyDate(entry, "whenCreated")
            If Not checkwhencreated Is Nothing Then
                user.whenCreated = GetPropertyDate(entry, "whenCreated")
                TraceUtils.WriteLine(String.Format("whenCreated: {0}", user.whenCreated))
            Else
                TraceUtils.WriteLine(String.Format("whenCreated is nothing! Set to: {0}", Now))
                user.whenCreated = Now
            End If

        Catch ex As Exception
            TraceUtils.WriteLine(ex.ToString)

        End Try
        Try
            Dim checkwhenchanged As Object = GetPropertyDate(entry, "whenChanged")
            If Not checkwhenchanged Is Nothing Then
                user.whenChanged = GetPropertyDate(entry, "whenChanged")
                TraceUtils.WriteLine(String.Format("whenChanged: {0}", user.whenChanged))
            Else
                TraceUtils.WriteLine(String.Format("whenChanged is nothing! Set to: {0}", Now))
                user.whenChanged = Now
            End If

        Catch ex As Exception
            TraceUtils.WriteLine(ex.ToString)

        End Try

        ' Back-link lists are read only when ReadDelegateBL is set; the list is cleared first so
        ' it holds only this entry's values.
        If ReadDelegateBL Then
            user.delegateBL.Clear()

            Try

                ' The value count selects the path. One value is read directly, more than one is
                ' read by index, and zero only writes a trace line, leaving the list empty.
                Select Case entry.Properties("msExchDelegateListBL").Count
                    Case 1
                        Dim ee As String = entry.Properties("msExchDelegateListBL").Item(0).ToString
                        TraceUtils.WriteLine("read no ARRAY msExchDelegateListBL: " & ee)
                        user.delegateBL.Add(ee)

                    Case Is > 1
                        TraceUtils.WriteLine("msExchDelegateListBL entry Properties Count = " & CStr(entry.Properties("msExchDelegateListBL").Count))
                        For i = 0 To entry.Properties("msExchDelegateListBL").Count - 1
                            Dim ee As String = entry.Properties("msExchDelegateListBL").Item(i).ToString
                            TraceUtils.WriteLine("read ARRAY msExchDelegateListBL " & CStr(i) & " --- Entry: " & ee)
                            user.delegateBL.Add(ee)
                        Next
                    Case Else
                        TraceUtils.WriteLine("msExchDelegateListBL entry Properties Count = " & " 0")
                End Select
            Catch ex As Exception
                TraceUtils.WriteLine("ERROR msExchDelegateListBL: " & ex.Message)
            End Try
        End If
        ' Same pattern as the delegate back-links, controlled by ReadPublicDelegatesBL.
        If ReadPublicDelegatesBL Then
            user.publicDelegatesBL.Clear()


            Try

                Select Case entry.Properties("publicDelegatesBL").Count
                    Case 1
                        Dim ee As String = entry.Properties("publicDelegatesBL").Item(0).ToString
                        TraceUtils.WriteLine("read no ARRAY publicDelegatesBL: " & ee)
                        user.publicDelegatesBL.Add(ee)

                    Case Is > 1
                        TraceUtils.WriteLine("publicDelegatesBL entry Properties Count = " & CStr(entry.Properties("publicDelegatesBL").Count))
                        For i = 0 To entry.Properties("publicDelegatesBL").Count - 1
                            Dim ee As String = entry.Properties("publicDelegatesBL").Item(i).ToString
                            TraceUtils.WriteLine("read ARRAY publicDelegatesBL " & CStr(i) & " --- Entry: " & ee)
                            user.publicDelegatesBL.Add(ee)
                        Next
                    Case Else
                        TraceUtils.WriteLine("publicDelegatesBL entry Properties Count = " & " 0")
                End Select
            Catch ex As Exception
                TraceUtils.WriteLine("ERROR publicDelegatesBL: " & ex.Message)
            End Try
        End If

        Dim myHideFromAddressLists As String = GetProperty(entry, "msExchHideFromAddressLists")
        If Not String.IsNullOrEmpty(myHideFromAddressLists) Then
            user.HideFromAddressLists = myHideFromAddressLists

        Else
            user.HideFromAddressLists = False
        End If

        user.DisplayName = GetProperty(entry, "displayName")
        user.Mail = GetProperty(entry, "mail")

        user.AltRecipient = GetProperty(entry, "altRecipient")
        TraceUtils.WriteLine(String.Format("FetchTheUser altrecipient: {0}", user.AltRecipient))

        user.givenName = GetProperty(entry, "givenname")
        user.sn = GetProperty(entry, "sn")
        user.initials = GetProperty(entry, "initials")



        user.Description = GetProperty(entry, "description")
        user.PhysicalDeliveryOfficeName = GetProperty(entry, "PhysicalDeliveryOfficeName")
        user.TelephoneNumber = GetProperty(entry, "telephoneNumber")
        ' memberOf holds the DNs of groups the user belongs to directly; nested membership is not
        ' resolved here. GetAllGroupsNew matches groups against this list.
        user.MemberOf.Clear()
        For Each item As Object In entry.Properties("memberOf")
            user.MemberOf.Add(item.ToString)
        Next

        ' Value is Nothing when the attribute is absent, a single object when it has one value,
        ' and an array when it has several. Array values are joined with a space after each one.
        ' For example, values "1" and "2" give "1 2 " with a trailing space.
        member = entry.Properties("otherTelephone").Value

        If member Is Nothing Then
            user.otherTelephone = ""
        ElseIf Not IsArray(member) Then
            user.otherTelephone = member.ToString
        Else
            For i = 0 To member.GetUpperBound(0)
                user.otherTelephone = user.otherTelephone & member(i) & " "
            Next
        End If

        user.MailNickName = GetProperty(entry, "mailNickname")
        user.wWWHomepage = GetProperty(entry, "wWWHomepage")

        ' Unlike the phone fields, url values are joined with a space only between items, so two
        ' values "a" and "b" give "a b".
        member = entry.Properties("url").Value

        If member Is Nothing Then
            user.url = ""
        ElseIf Not IsArray(member) Then
            user.url = member.ToString
        Else
            For i = 0 To member.GetUpperBound(0)
                user.url = user.url & member(i) & IIf(i = member.getupperbound(0), "", " ")
            Next
        End If


        user.streetAdress = GetProperty(entry, "streetAddress")
        user.postOfficeBox = GetProperty(entry, "postOfficeBox")
        user.l = GetProperty(entry, "l")
        user.st = GetProperty(entry, "st")
        user.postalCode = GetProperty(entry, "postalCode")
        user.CO = GetProperty(entry, "CO")

        user.UserPrincipalName = GetProperty(entry, "UserPrincipalName")
        user.Login = GetProperty(entry, "sAMAccountName")
        user.logonWorkstations = GetProperty(entry, "logonWorkstations")
        user.profilePath = GetProperty(entry, "profilePath")
        user.scriptPath = GetProperty(entry, "scriptPath")
        user.homeDirectory = GetProperty(entry, "homeDirectory")
        user.homeDrive = GetProperty(entry, "homeDrive")
        user.homePhone = GetProperty(entry, "homePhone")


        member = entry.Properties("otherHomePhone").Value

        If member Is Nothing Then
            user.otherHomePhone = ""
        ElseIf Not IsArray(member) Then
            user.otherHomePhone = member.ToString
        Else
            For i = 0 To member.GetUpperBound(0)
                user.otherHomePhone = user.otherHomePhone & member(i) & " "
            Next
        End If

        user.pager = GetProperty(entry, "pager")
        member = entry.Properties("otherPager").Value

        If member Is Nothing Then
            user.otherPager = ""
        ElseIf Not IsArray(member) Then
            user.otherPager = member.ToString
        Else
            For i = 0 To member.GetUpperBound(0)
                user.otherPager = user.otherPager & member(i) & " "
            Next
        End If

        user.mobile = GetProperty(entry, "mobile")
        member = entry.Properties("otherMobile").Value

        If member Is Nothing Then
            user.otherMobile = ""
        ElseIf Not IsArray(member) Then
            user.otherMobile = member.ToString
        Else
            For i = 0 To member.GetUpperBound(0)
                user.otherMobile = user.otherMobile & member(i) & " "
            Next
        End If

        user.FacsimileTelephoneNumber = GetProperty(entry, "facsimileTelephoneNumber")

        member = entry.Properties("otherFacsimileTelephoneNumber").Value

        If member Is Nothing Then
            user.otherFacsimileTelephoneNumber = ""
        ElseIf Not IsArray(member) Then
            user.otherFacsimileTelephoneNumber = member.ToString
        Else
            For i = 0 To member.GetUpperBound(0)
                user.otherFacsimileTelephoneNumber = user.otherFacsimileTelephoneNumber & member(i) & " "
            Next
        End If


        user.ipPhone = GetProperty(entry, "ipPhone")

        member = entry.Properties("otherIpPhone").Value

        If member Is Nothing Then
            user.otherIpPhone = ""
        ElseIf Not IsArray(member) Then
            user.otherIpPhone = member.ToString
        Else
            For i = 0 To member.GetUpperBound(0)
                user.otherIpPhone = user.otherIpPhone & member(i) & " "
            Next
        End If


        user.info = GetProperty(entry, "info")

        ' The info text is split into lines and the array is resized to exactly ten entries,
        ' indexes 0 to 9. Lines past the tenth are dropped, and missing slots become empty
        ' strings. For example, three lines leave indexes 3 to 9 empty; empty info leaves one
        ' empty line at index 0 and nine more.
        user.InfoArr = Split(user.info, Environment.NewLine)
        ReDim Preserve user.InfoArr(9)

        For i = 0 To 9
            If user.InfoArr(i) Is Nothing Then
                user.InfoArr(i) = String.Empty
            End If
        Next


        user.title = GetProperty(entry, "title")
        user.department = GetProperty(entry, "department")
        user.company = GetProperty(entry, "company")
        user.manager = GetProperty(entry, "manager")
        user.cn = GetProperty(entry, "cn")

        user.DistinguishedName = GetProperty(entry, "distinguishedName").Replace("/", "\/").Replace("\\/", "\/")

        user.personalTitle = GetProperty(entry, "personalTitle")
        user.extensionName = GetProperty(entry, "extensionName")

        ' The display string is "sn, givenName" when both exist, the one present when only one
        ' exists, or displayName when neither does. Both names are trimmed. For example, sn "S"
        ' and givenName "G" give "S, G".
        If Not String.IsNullOrEmpty(user.sn) Then user.OurDisplayName = user.sn.Trim
        If Not String.IsNullOrEmpty(user.givenName) Then user.OurDisplayName = user.OurDisplayName & IIf(String.IsNullOrEmpty(user.sn), "", ", ") & user.givenName.Trim
        If String.IsNullOrEmpty(user.OurDisplayName) Then user.OurDisplayName = user.DisplayName


        ' The mail address is always appended in brackets, for example "S, G [s.g@x]".
        ' GetUserByDistinguishedName and GetUserBysAMAccountName take the text inside the brackets
        ' back out, so this string can be passed to them for a lookup.
        user.OurDisplayName = user.OurDisplayName & " [" & user.Mail & "]"

        ' The stored value is parsed with Convert.ToBoolean, which accepts "TRUE" in any case;
        ' when the attribute is absent, the string "False" is assigned.
        If GetProperty(entry, "deliverAndRedirect") <> String.Empty Then
            user.DeliverAndRedirect = Convert.ToBoolean(GetProperty(entry, "deliverAndRedirect"))
        Else
            user.DeliverAndRedirect = Boolean.FalseString
        End If


        ' Slots 1 to 15 line up with the attribute numbers, so xData(n) holds extensionAttributen;
        ' index 0 is not set here.
        user.xData(1) = GetProperty(entry, "extensionAttribute1")
        user.xData(2) = GetProperty(entry, "extensionAttribute2")
        user.xData(3) = GetProperty(entry, "extensionAttribute3")
        user.xData(4) = GetProperty(entry, "extensionAttribute4")
        user.xData(5) = GetProperty(entry, "extensionAttribute5")
        user.xData(6) = GetProperty(entry, "extensionAttribute6")
        user.xData(7) = GetProperty(entry, "extensionAttribute7")
        user.xData(8) = GetProperty(entry, "extensionAttribute8")
        user.xData(9) = GetProperty(entry, "extensionAttribute9")
        user.xData(10) = GetProperty(entry, "extensionAttribute10")
        user.xData(11) = GetProperty(entry, "extensionAttribute11")
        user.xData(12) = GetProperty(entry, "extensionAttribute12")
        user.xData(13) = GetProperty(entry, "extensionAttribute13")
        user.xData(14) = GetProperty(entry, "extensionAttribute14")
        user.xData(15) = GetProperty(entry, "extensionAttribute15")

        Return user
    End Function

    ''' <summary>
    ''' Accepts a DN or a display string with a bracketed value. A bracketed value containing "@" is
    ''' looked up by mail. Anything else is bound as a DN on the chosen controller with
    ''' domain-qualified credentials and loaded through FetchTheUser. A DN that does not exist makes
    ''' RefreshCache throw to the caller.
    ''' </summary>
    Public Function GetUserByDistinguishedName(ByVal distinguishedName As String) As User
        Dim userpath As String = distinguishedName
        TraceUtils.WriteLine("GetUserByDistinguishedName - distinguishedName: {0}", distinguishedName)

        ' Takes the text between the first "[" and the next "]". For example, "S, G [s.g@x]" gives
        ' "s.g@x"; a string without "[" is used as it is.
        If distinguishedName.IndexOf("[") > -1 Then
            userpath = distinguishedName.Substring(distinguishedName.IndexOf("[") + 1)
            userpath = userpath.Substring(0, userpath.IndexOf("]"))
        Else
            userpath = String.Empty
        End If

        If Not String.IsNullOrEmpty(userpath) Then
            TraceUtils.WriteLine("GetUserByDistinguishedName - resUser: {0}", userpath)
            distinguishedName = userpath

            If distinguishedName.IndexOf("@") > -1 Then
                Return GetUserByMail(distinguishedName)
            End If
        End If

        ' The literal token "-GravisZeichen-" is replaced by an apostrophe before the DN is put
        ' into the path.
        distinguishedName = distinguishedName.Replace("-GravisZeichen-", "'")

        Dim userEntry As DirectoryEntry = New DirectoryEntry("LDAP://" & IIf(Not String.IsNullOrEmpty(_adController), _adController & "/", "") & distinguishedName, _domainName & "\" & _userName, _password, DirectoryServices.AuthenticationTypes.Secure)
        userEntry.RefreshCache()
        Return FetchTheUser(userEntry)
    End Function

    Public Function GetUserByCompleteDistinguishedName(ByVal distinguishedName As String) As User
        Dim userEntry As DirectoryEntry = New DirectoryEntry(distinguishedName, _domainName & "\" & _userName, _password, DirectoryServices.AuthenticationTypes.Secure)
        userEntry.RefreshCache()
        Return FetchTheUser(userEntry)
    End Function

    ''' <summary>
    ''' Starts from ForwardDGN and replaces it with the mail of the user named by
    ''' ForwardsAMAccountName. If the lookup throws or returns Nothing, the error is logged and
    ''' ForwardDGN is returned.
    ''' </summary>
    Public Function GetForwardUserBysAMAccountName(ByVal user As UserPropertiesInfo) As String
        Dim retVal As String = user.ForwardDGN
        Try
            Dim forwardingUser As User = GetUserBysAMAccountName(user.ForwardsAMAccountName)

            retVal = forwardingUser.Mail
        Catch ex As Exception
            TraceUtils.WriteLine(String.Format("ERROR - GetForwardUserBysAMAccountName CAN NOT GET USER ({0}) - ex: {1} ", user.ForwardsAMAccountName, ex.ToString))

        End Try

        Return retVal
    End Function


    ''' <summary>
    ''' Resolves one user from a login name, a mail address, a DN or a display string with a
    ''' bracketed value. Only the first search hit is used. Nothing is returned when the login name
    ''' matches no entry.
    ''' </summary>
    Public Function GetUserBysAMAccountName(ByVal sAMAccountNameOrEMail As String) As User


        Dim userpath As String = sAMAccountNameOrEMail
        TraceUtils.WriteLine("GetUserBysAMAccountName - Entry user: {0}", sAMAccountNameOrEMail)

        If sAMAccountNameOrEMail.IndexOf("[") > -1 Then
            userpath = sAMAccountNameOrEMail.Substring(sAMAccountNameOrEMail.IndexOf("[") + 1)
            userpath = userpath.Substring(0, userpath.IndexOf("]"))
        Else
            userpath = String.Empty
        End If

        If Not String.IsNullOrEmpty(userpath) Then
            sAMAccountNameOrEMail = userpath
        End If


        TraceUtils.WriteLine("GetUserBysAMAccountName - ResUser: {0}", sAMAccountNameOrEMail)

        ' After bracket extraction, a value starting with "cn=" is treated as a DN and one
        ' containing "@" as a mail address; only other values reach the sAMAccountName search.
        If sAMAccountNameOrEMail.ToLower.StartsWith("cn=") Then
            Return GetUserByDistinguishedName(sAMAccountNameOrEMail)
        End If

        If sAMAccountNameOrEMail.IndexOf("@") > -1 Then
            Return GetUserByMail(sAMAccountNameOrEMail)
        End If

        Dim searchRoot As DirectoryEntry = Nothing
        If String.IsNullOrEmpty(UseOtherLdap) Or UseOtherLdap.ToLower.StartsWith("cn=") Then
            searchRoot = GetDirectoryObject()
        Else
            searchRoot = New DirectoryEntry("LDAP://" & UseOtherLdap)
            TraceUtils.WriteLine("GetUserBysAMAccountName - LDAP Param: {0}", UseOtherLdap)
        End If
        Dim searcher As DirectorySearcher = New DirectorySearcher
        searcher.PageSize = 9000
        searcher.SearchRoot = searchRoot
        searcher.Filter = "(samAccountName=" + EscapeLdapFilterValue(sAMAccountNameOrEMail) + ")"
        searcher.SearchScope = SearchScope.Subtree
        TraceUtils.WriteLine(String.Format("GetUserBysAMAccountName - Search for samAccountName: {0} ", sAMAccountNameOrEMail))
        Dim userResults As SearchResultCollection = searcher.FindAll()
        TraceUtils.WriteLine(String.Format("GetUserBysAMAccountName - Found {0} entries", CStr(userResults.Count)))
        ' The first hit is loaded and returned at once, after closing the root and disposing the
        ' results, so further hits with the same name are ignored.
        If userResults.Count > 0 Then
            For Each result As System.DirectoryServices.SearchResult In userResults

                TraceUtils.WriteLine("GetUserBysAMAccountName - 1")
                Dim uEntry As DirectoryEntry = result.GetDirectoryEntry
                TraceUtils.WriteLine("GetUserBysAMAccountName - 2")
                Dim tmpUser As User = FetchTheUser(uEntry)
                TraceUtils.WriteLine("GetUserBysAMAccountName - 3")
                searchRoot.Close()
                userResults.Dispose()
                Try
                    TraceUtils.WriteLine("GetUserBysAMAccountName - 4 " & tmpUser.Login)
                Catch ex As Exception
                    TraceUtils.WriteLine("EX GetUserBysAMAccountName - 4")
                End Try
                Return tmpUser
            Next
        End If
        userResults.Dispose()
        searchRoot.Close()
        Return Nothing
    End Function

    ''' <summary>
    ''' Searches by mail in the default root first, then in each extra domain listed in MoreDomains,
    ''' separated by semicolons, until one search returns a hit. Example with "a;b": root, then a,
    ''' then b; after that, index 2 is out of range, the exception is logged, and the loop exits
    ''' with Nothing.
    ''' </summary>
    Public Function GetUserByMail(ByVal Mailadress As String) As User

        Dim searchRoot As DirectoryEntry
        Dim index As Integer = -1
        TraceUtils.WriteLine("GetUserByMail - Domains: {0}", gSettings.d.MoreDomains)
        ' Empty or blank entries are dropped, but kept entries are not trimmed, so spaces around a
        ' name stay part of the LDAP path.
        Dim strDomains As String() = gSettings.d.MoreDomains.Trim.Split(";"c)

        Dim myDomains As New List(Of String)

        For i As Integer = 0 To strDomains.Length - 1
            If Not String.IsNullOrEmpty(strDomains(i).Trim) Then
                myDomains.Add(strDomains(i))
            End If
        Next

        Dim chckDomain As String = String.Empty

        Do
            ' The next domain changes the search root only when UseOtherLdap is empty or starts
            ' with "cn="; otherwise each pass searches the same UseOtherLdap path again.
            If String.IsNullOrEmpty(UseOtherLdap) Or UseOtherLdap.ToLower.StartsWith("cn=") Then
                If String.IsNullOrEmpty(chckDomain) Then
                    searchRoot = GetDirectoryObject()
                Else
                    searchRoot = New DirectoryEntry("LDAP://" & chckDomain)

                    TraceUtils.WriteLine("GetUserByMail - xOtherLdap Param: {0}", chckDomain)
                End If
            Else
                searchRoot = New DirectoryEntry("LDAP://" & UseOtherLdap)
                TraceUtils.WriteLine("GetUserByMail - LDAP Param: {0}", UseOtherLdap)
            End If
            Dim searcher As DirectorySearcher = New DirectorySearcher
            searcher.PageSize = 9000
            searcher.SearchRoot = searchRoot
            searcher.Filter = "(mail=" + EscapeLdapFilterValue(Mailadress) + ")"
            searcher.SearchScope = SearchScope.Subtree
            ' A failed search leaves userResults as Nothing and is handled like an empty result:
            ' the next domain is tried.
            Dim userResults As SearchResultCollection = Nothing
            Try
                userResults = searcher.FindAll()
            Catch ex As Exception
                If DebugMode Then
                    TraceUtils.WriteLine("GetUserByMail: " & ex.ToString)
                End If

            End Try


            If userResults IsNot Nothing Then
                TraceUtils.WriteLine(String.Format("GetUserByMail - Found {0} entries", CStr(userResults.Count)))

                If userResults.Count > 0 Then
                    For Each result As System.DirectoryServices.SearchResult In userResults

                        TraceUtils.WriteLine("GetUserByMail - 1")
                        Dim uEntry As DirectoryEntry = result.GetDirectoryEntry
                        TraceUtils.WriteLine("GetUserByMail - 2")
                        Dim tmpUser As User = FetchTheUser(uEntry)
                        TraceUtils.WriteLine("GetUserByMail - 3")
                        searchRoot.Close()
                        Try
                            TraceUtils.WriteLine("GetUserByMail - 4 " & tmpUser.Login & " Mail: " & tmpUser.Mail)
                        Catch ex As Exception
                            TraceUtils.WriteLine("EX GetUserByMail - 4")
                        End Try
                        Return tmpUser
                    Next
                Else
                    Try
                        If myDomains.Count > 0 Then
                            index += 1
                            ' index starts at -1 and is raised before each extra domain, so at
                            ' most eleven extra domains (indexes 0 to 10) are searched before
                            ' Nothing is returned.
                            If index > 10 Then
                                Return Nothing
                            End If
                            chckDomain = myDomains(index)
                            TraceUtils.WriteLine(String.Format("CheckNextDomain count 0- {0}", chckDomain))
                            Continue Do
                        End If
                    Catch ex As Exception
                        If DebugMode Then
                            TraceUtils.WriteLine("GetUserByMail EX2: " & ex.ToString)
                        End If
                    End Try
                End If

            Else
                Try
                    If myDomains.Count > 0 Then
                        index += 1
                        If index > 10 Then
                            Return Nothing
                        End If
                        chckDomain = myDomains(index)
                        TraceUtils.WriteLine(String.Format("CheckNextDomain - {0}", chckDomain))
                        Continue Do
                    End If
                Catch ex As Exception
                    If DebugMode Then
                        TraceUtils.WriteLine("GetUserByMail EX2: " & ex.ToString)
                    End If
                End Try
            End If
            Exit Do
        Loop
        Return Nothing
    End Function

    ''' <summary>
    ''' Returns mail-enabled person users that list the group DN in memberOf, so only direct members
    ''' are found. Users already present in _allUsers under their login are reused instead of being
    ''' fetched again. Each user must pass CheckForAddUser. On any error, the users gathered so far
    ''' are returned.
    ''' </summary>
    Public Function GetUserListOfGroup(ByVal group As Group, ByVal _allUsers As SortedList(Of String, User)) As List(Of User)
        Dim users As New List(Of User)
        Try
            TraceUtils.WriteLine("GetUserListOfGroup - Searching mail-enabled users for group {0}", group.Name)

            Dim searchRoot As DirectoryEntry

            If String.IsNullOrEmpty(UseOtherLdap) Then
                searchRoot = GetDirectoryObject()
            Else
                searchRoot = New DirectoryEntry("LDAP://" & UseOtherLdap)
                TraceUtils.WriteLine("GetUserListOfGroup - LDAP Param: {0}", UseOtherLdap)
            End If
            Dim searcher As New DirectorySearcher
            searcher.PageSize = 9000
            searcher.SearchRoot = searchRoot

            Dim homeMBD As String = "(|"
            If _homeMDB IsNot Nothing Then
                For Each item As String In _homeMDB
                    homeMBD &= "(homeMDB=" & item & ")"
                Next
            End If
            homeMBD &= ")"
            homeMBD = "(mail=*)"
            ' The group DN is escaped so that parentheses, asterisks or backslashes in a group
            ' name cannot change the filter.
            searcher.Filter = "(&(objectClass=user)(objectCategory=person)(memberOf=" & EscapeLdapFilterValue(group.DistinguishedName) & ")" & homeMBD & ")"


            TraceUtils.WriteLine("Search filter: {0}", searcher.Filter)
            searcher.SearchScope = SearchScope.Subtree
            Dim userResults As SearchResultCollection = searcher.FindAll()
            TraceUtils.WriteLine(String.Format("Found {0} entries", userResults.Count))

            Dim itExtensionAttribut As Boolean
            For Each result As System.DirectoryServices.SearchResult In userResults
                Dim uEntry As DirectoryEntry = result.GetDirectoryEntry
                Dim tUser As User = FetchSamAccountname(uEntry)

                Dim tmpUser As User = Nothing
                ' FetchSamAccountname supplies just the login to check the cache; only a cache
                ' miss pays for the full FetchTheUser.
                If _allUsers.ContainsKey(tUser.Login) Then
                    tmpUser = _allUsers(tUser.Login)
                Else
                    tmpUser = FetchTheUser(uEntry)

                End If

                itExtensionAttribut = CheckForAddUser(tmpUser)
                If itExtensionAttribut Then
                    users.Add(tmpUser)
                    TraceUtils.WriteLine("User {0} added", tmpUser.Login)
                Else
                    TraceUtils.WriteLine("User {0} not added", tmpUser.Login)
                End If

            Next

        Catch ex As Exception
            TraceUtils.WriteLine("ERROR GetUserListOfGroup {0}", ex.Message)
        End Try
        Return users
    End Function

    ''' <summary>
    ''' Points the user's forwarding at another user. Both attributes are cleared, the target is
    ''' resolved to a DN through GetUserBysAMAccountName (login, mail, DN or bracketed display
    ''' string), and deliverAndRedirect is written only when asked for. Cleared values are sent only
    ''' by CommitChanges, so if the lookup throws, the entry on the server stays unchanged.
    ''' </summary>
    Public Sub SetForwardingAddressForUser(ByVal user As User, ByVal forwardUser As String, Optional ByVal deliverAndRedirect As Boolean = False)

        Dim userEntry As DirectoryEntry = _
            New DirectoryEntry("LDAP://" & IIf(Not String.IsNullOrEmpty(_adController), _adController & "/", "") & user.DistinguishedName, _domainName & "\" & _userName, _password, DirectoryServices.AuthenticationTypes.Secure)
        userEntry.RefreshCache()
        If userEntry.Properties.Contains("altRecipient") Then userEntry.Properties("altRecipient").Clear()
        If userEntry.Properties.Contains("deliverAndRedirect") Then userEntry.Properties("deliverAndRedirect").Clear()

        Dim fu As String = GetUserBysAMAccountName(forwardUser).DistinguishedName
        ' An empty target DN leaves both attributes cleared, so the commit removes forwarding.
        If Not String.IsNullOrEmpty(fu) Then
            userEntry.Properties("altRecipient").Add(fu)
            If deliverAndRedirect Then userEntry.Properties("deliverAndRedirect").Add("TRUE")
        End If
        userEntry.CommitChanges()
        userEntry.Close()
    End Sub

    ''' <summary>
    ''' Removes forwarding by clearing both attributes on the chosen controller and committing;
    ''' attributes that are absent are left alone.
    ''' </summary>
    Public Sub ResetForwardingAddressForUser(ByVal user As User)

        Dim userEntry As DirectoryEntry = _
            New DirectoryEntry("LDAP://" & IIf(Not String.IsNullOrEmpty(_adController), _adController & "/", "") & user.DistinguishedName, _domainName & "\" & _userName, _password, DirectoryServices.AuthenticationTypes.Secure)

        userEntry.RefreshCache()
        If userEntry.Properties.Contains("altRecipient") Then userEntry.Properties("altRecipient").Clear()
        If userEntry.Properties.Contains("deliverAndRedirect") Then userEntry.Properties("deliverAndRedirect").Clear()

        userEntry.CommitChanges()
        userEntry.Close()
    End Sub

    ''' <summary>
    ''' Matches groups by cn and loads only the first hit through FetchGroup; with no hit it logs
    ''' and returns Nothing.
    ''' </summary>
    Public Function GetGroupByName(ByVal groupName As String) As Group

        Dim searchRoot As DirectoryEntry
        If String.IsNullOrEmpty(UseOtherLdap) Then
            searchRoot = GetDirectoryObject()
        Else
            searchRoot = New DirectoryEntry("LDAP://" & UseOtherLdap)
            TraceUtils.WriteLine("GetGroupByName - LDAP Param: {0}", UseOtherLdap)
        End If
        Dim searcher As DirectorySearcher = New DirectorySearcher
        searcher.PageSize = 9000
        searcher.SearchRoot = searchRoot
        TraceUtils.WriteLine("GetGroupByName:" & groupName)
        searcher.Filter = "(&(objectClass=group)" + " (cn=" + EscapeLdapFilterValue(groupName) + "))"
        searcher.SearchScope = SearchScope.Subtree
        Dim groupResult As SearchResult = searcher.FindOne()
        If groupResult IsNot Nothing Then
            Return (FetchGroup(groupResult.GetDirectoryEntry))

        End If

        TraceUtils.WriteLine("ERROR GetGroupByName RETURN Nothing:" & groupName)
        Return Nothing
    End Function

    ''' <summary>
    ''' Returns the users that pass CheckForAddUser, from either a configured filter or all
    ''' mail-enabled person users. Each user's errors are logged and that user skipped, and a search
    ''' error returns what was gathered so far.
    ''' </summary>
    Public Function GetAllExchangeServerUsers() As List(Of User)
        Dim mailEnabledUsers As New List(Of User)
        Try
            TraceUtils.WriteLine("GetAllExchangeServerUsers - Searching mail-enabled users for Exchange Server {0}", _exchangeServer)

            Dim searchRoot As DirectoryEntry

            If String.IsNullOrEmpty(UseOtherLdap) Then
                searchRoot = GetDirectoryObject()
            Else
                searchRoot = New DirectoryEntry("LDAP://" & UseOtherLdap)
                TraceUtils.WriteLine("GetAllExchangeServerUsers - Searching mail-enabled users LDAP Param: {0}", UseOtherLdap)
            End If
            Dim searcher As New DirectorySearcher
            searcher.PageSize = 9000
            searcher.SearchRoot = searchRoot

            ' MyDefinedGroups is read as name;filter pairs, and each filter overwrites the
            ' previous one, so the last complete pair wins. For example, "A;F1;B;F2" ends with F2,
            ' and "A;F1;B" ends with F1 because an unpaired name is ignored.
            If Not String.IsNullOrEmpty(MyDefinedGroups) Then

                Dim strDeGr() As String = MyDefinedGroups.Split(";"c)
                Dim i As Integer = 0
                Do While i <= strDeGr.GetUpperBound(0) - 1
                    searcher.Filter = strDeGr(i + 1)
                    i += 2
                Loop


            Else

                Dim homeMBD As String = String.Empty

                homeMBD = "(mail=*)"

                Dim homeMdX As String = String.Empty
                searcher.Filter = "(&(objectClass=user)(objectCategory=person)" + homeMdX + homeMBD + ")"
            End If

            TraceUtils.WriteLine("GetAllExchangeServerUsers - Search filter: {0}", searcher.Filter)
            searcher.SearchScope = SearchScope.Subtree
            Dim userResults As SearchResultCollection = searcher.FindAll()
            TraceUtils.WriteLine(String.Format("GetAllExchangeServerUsers - Found {0} entries", userResults.Count))

            Dim itExtensionAttribut As Boolean
            If userResults.Count > 0 Then
                Dim c As Int32 = 0
                For Each result As System.DirectoryServices.SearchResult In userResults
                    ' The counter starts at 0, so the UI message loop runs on the first result and
                    ' then on every twentieth after it (results 1, 21, 41…), keeping a window
                    ' responsive during long scans.
                    If c <= 0 Then
                        Application.DoEvents()
                        c = 20
                    End If
                    c -= 1
                    Try
                        Dim uEntry As DirectoryEntry = result.GetDirectoryEntry
                        TraceUtils.WriteLine("Fetch User {0}", uEntry.Path)
                        Dim tmpUser As User = FetchTheUser(uEntry)
                        itExtensionAttribut = CheckForAddUser(tmpUser)
                        If itExtensionAttribut Then
                            mailEnabledUsers.Add(tmpUser)
                            TraceUtils.WriteLine("User {0} added", tmpUser.Login)
                        Else
                            TraceUtils.WriteLine("User {0} not added", tmpUser.Login)
                        End If
                    Catch ex As Exception
                        TraceUtils.WriteLine("ERROR LINE GetAllExchangeServerUsers: " & ex.ToString)
                    End Try
                Next
            End If
            searchRoot.Close()
            TraceUtils.WriteLine("")
        Catch ex As Exception
            TraceUtils.WriteLine("ERROR: " & ex.ToString)
        End Try
        Return mailEnabledUsers
    End Function

    ''' <summary>
    ''' Builds the group list: first an all-users group holding every user from
    ''' GetAllExchangeServerUsers, then one Group for each directory group that keeps at least one
    ''' of those users. Only direct membership counts, because membership comes from each user's
    ''' memberOf list.
    ''' </summary>
    Public Function GetAllGroupsNew() As List(Of Group)

        Dim retMe As New List(Of Group)

        Dim ExchangeUsers As New Group(clr(gSettings.UserLanguage).ReturnLngString(clsLanguageStringContainer.LngString.xallUsersGroup))
        retMe.Add(ExchangeUsers)

        ExchangeUsers.Users.AddRange(GetAllExchangeServerUsers)


        Dim searchRoot As DirectoryEntry
        If String.IsNullOrEmpty(UseOtherLdap) Then
            searchRoot = GetDirectoryObject()
        Else
            searchRoot = New DirectoryEntry("LDAP://" & UseOtherLdap)
            TraceUtils.WriteLine("GetAllGroupsNew - LDAP Param: {0}", UseOtherLdap)
        End If
        Dim searcher As DirectorySearcher = New DirectorySearcher
        searcher.PageSize = 9000
        searcher.SearchRoot = searchRoot
        searcher.Filter = "(objectClass=group)"
        searcher.SearchScope = SearchScope.Subtree
        Dim groupResults As SearchResultCollection = searcher.FindAll()
        If groupResults.Count > 0 Then
            For Each MyGroupResult As SearchResult In groupResults
                Dim MyDirectoryEntry As DirectoryEntry = MyGroupResult.GetDirectoryEntry
                Dim CurrentPureGroup As Group = FetchGroup(MyDirectoryEntry)

                TraceUtils.WriteLine("GetAllGroupsNew Group: {0} ", CurrentPureGroup.Name)


                ' For each group, every user's memberOf list is scanned with a case-insensitive
                ' compare; the first match decides that user, and Exit For ends the scan of that
                ' user's list.
                For Each MyUser As User In ExchangeUsers.Users

                    For Each MemberOfEntry As String In MyUser.MemberOf
                        If System.String.Compare(CurrentPureGroup.DistinguishedName, MemberOfEntry, True) = 0 Then
                            TraceUtils.WriteLine("User {0} is member of {1}", MyUser.Login, CurrentPureGroup.DistinguishedName)
                            Dim addToGroup As Boolean = True
                            ' A group hidden from address lists admits no members unless its
                            ' extension value is "+". Users without a mail address are never
                            ' added, even when "+" is set.
                            If CurrentPureGroup.HideFromAddressLists Then
                                addToGroup = False
                            End If
                            If CurrentPureGroup.xDataX = "+" Then addToGroup = True

                            If String.IsNullOrEmpty(MyUser.Mail) Then
                                TraceUtils.WriteLine("User {0} not added because EMPTY Mail Adress", MyUser.Login)
                                addToGroup = False

                            End If

                            If addToGroup Then
                                TraceUtils.WriteLine("User {0} is added to Group", MyUser.Login)
                                CurrentPureGroup.Users.Add(MyUser)
                                Exit For
                            End If

                            TraceUtils.WriteLine("User {0} is not added to this Group", MyUser.Login)

                            Exit For

                        End If

                    Next

                Next

                ' Groups with no admitted users, or whose extension value is "-", are left out;
                ' the group's entry is closed either way.
                If CurrentPureGroup.Users.Count > 0 AndAlso CurrentPureGroup.xDataX <> "-" Then retMe.Add(CurrentPureGroup)
                MyDirectoryEntry.Close()

            Next


        End If

        searchRoot.Close()
        Return retMe
    End Function

    Public Function GetAllOUs() As List(Of String)
        Dim searchRoot As DirectoryEntry
        Dim retMe As New List(Of String)

        If String.IsNullOrEmpty(UseOtherLdap) Then
            searchRoot = GetDirectoryObject()
        Else
            searchRoot = New DirectoryEntry("LDAP://" & UseOtherLdap)
            TraceUtils.WriteLine("GetAllGroupsNew - LDAP Param: {0}", UseOtherLdap)
        End If

        Dim searcher As New DirectorySearcher
        searcher.PageSize = 9000
        searcher.SearchRoot = searchRoot
        searcher.Filter = "(objectClass=organizationalUnit)"
        searcher.SearchScope = SearchScope.Subtree
        Dim groupResults As SearchResultCollection = searcher.FindAll()
        If groupResults.Count > 0 Then
            For Each MyGroupResult As SearchResult In groupResults
                Dim MyDirectoryEntry As DirectoryEntry = MyGroupResult.GetDirectoryEntry
                retMe.Add(MyDirectoryEntry.Path)

                MyDirectoryEntry.Close()

            Next


        End If


        searchRoot.Close()

        Return retMe
    End Function

    ''' <summary>
    ''' Same search as GetAllUsers_And_Groups' user part, but filtered through
    ''' CheckForAddUserWithoutExtensionAttribut. Any error returns the users collected so far
    ''' instead of throwing.
    ''' </summary>
    Public Function GetAllUsers() As List(Of User)
        Dim users As New List(Of User)
        Try

            Dim searchRoot As DirectoryEntry
            If String.IsNullOrEmpty(UseOtherLdap) Then
                searchRoot = GetDirectoryObject()
            Else
                searchRoot = New DirectoryEntry("LDAP://" & UseOtherLdap)
                TraceUtils.WriteLine("GetAllUsers - LDAP Param: {0}", UseOtherLdap)
            End If
            Dim searcher As New DirectorySearcher
            searcher.PageSize = 9000
            searcher.SearchRoot = searchRoot
            searcher.Sort.PropertyName = "sn"
            searcher.Sort.Direction = SortDirection.Ascending
            searcher.Filter = "(&(objectClass=user)(objectCategory=person)(mail=*))"
            searcher.SearchScope = SearchScope.Subtree
            Dim userResults As SearchResultCollection = searcher.FindAll()
            TraceUtils.WriteLine(String.Format("GetAllUsers - Found {0} entries", CStr(userResults.Count)))

            Dim itExtensionAttribut As Boolean

            If userResults.Count > 0 Then
                For Each result As System.DirectoryServices.SearchResult In userResults

                    Dim tmpUser As User = FetchTheUser(result.GetDirectoryEntry)

                    itExtensionAttribut = CheckForAddUserWithoutExtensionAttribut(tmpUser)

                    If itExtensionAttribut Then
                        users.Add(tmpUser)

                        TraceUtils.WriteLine("User {0} added", tmpUser.Login)

                    Else
                        TraceUtils.WriteLine("User {0} not added", tmpUser.Login)
                    End If
                Next
            End If
            searchRoot.Close()
            Return users
        Catch ex As Exception
            TraceUtils.WriteLine("ERROR GetAllUsers: " & ex.ToString)
            Return users
        End Try
    End Function

    ''' <summary>
    ''' Like GetAllUsers, but keyed by login and filtered through CheckForAddUser. A second user
    ''' with the same login makes SortedList.Add throw, which ends the scan and returns what was
    ''' collected up to then.
    ''' </summary>
    Public Function GetAllUsersSortedKey() As SortedList(Of String, User)
        Dim users As New SortedList(Of String, User)
        Try

            Dim searchRoot As DirectoryEntry
            If String.IsNullOrEmpty(UseOtherLdap) Then
                searchRoot = GetDirectoryObject()
            Else
                searchRoot = New DirectoryEntry("LDAP://" & UseOtherLdap)
                TraceUtils.WriteLine("GetAllUsersSortedKey - LDAP Param: {0}", UseOtherLdap)
            End If
            Dim searcher As New DirectorySearcher
            searcher.PageSize = 9000
            searcher.SearchRoot = searchRoot
            searcher.Sort.PropertyName = "sn"
            searcher.Sort.Direction = SortDirection.Ascending
            searcher.Filter = "(&(objectClass=user)(objectCategory=person)(mail=*))"
            searcher.SearchScope = SearchScope.Subtree
            Dim userResults As SearchResultCollection = searcher.FindAll()
            TraceUtils.WriteLine(String.Format("GetAllUsers - Found {0} entries", CStr(userResults.Count)))

            Dim itExtensionAttribut As Boolean
            If userResults.Count > 0 Then
                For Each result As System.DirectoryServices.SearchResult In userResults

                    Dim tmpUser As User = FetchTheUser(result.GetDirectoryEntry)

                    itExtensionAttribut = CheckForAddUser(tmpUser)
                    If itExtensionAttribut Then
                        users.Add(tmpUser.Login, tmpUser)
                        TraceUtils.WriteLine("User {0} added", tmpUser.Login)
                    Else
                        TraceUtils.WriteLine("User {0} not added", tmpUser.Login)
                    End If
                Next
            End If
            searchRoot.Close()
            Return users
        Catch ex As Exception
            TraceUtils.WriteLine("ERROR GetAllUsers: " & ex.ToString)
            Return users
        End Try
    End Function


    ''' <summary>
    ''' Finds a group by the first part of its DN, loads each member's sAMAccountName, and resolves
    ''' it to a full User through GetUserBysAMAccountName. Members that pass modSome.CheckForAddUser
    ''' are keyed by login. A duplicate login, or any other error, ends the scan and returns what
    ''' was collected.
    ''' </summary>
    Public Function GetCNGroupMembersSortedKey(strGroup As String) As SortedList(Of String, User)

        Dim retMe As New SortedList(Of String, User)

        Try

            Dim entry As DirectoryEntry = GetDirectoryObject()

            Try
                ' Only the first relative name is kept. For example, "CN=Team,OU=G,DC=a" becomes
                ' "CN=Team", which then becomes the filter "(CN=Team)". A value without a comma
                ' makes Substring throw, and the whole string is used.
                strGroup = strGroup.Substring(0, strGroup.ToLower.IndexOf(","))
            Catch ex As Exception

            End Try

            Dim src As New DirectorySearcher(entry, "(" & strGroup & ")")
            src.PageSize = 9000
            Dim rec As SearchResultCollection = src.FindAll()

            For Each sr As System.DirectoryServices.SearchResult In rec

                Dim myMember As String
                Dim myprops As ResultPropertyCollection = sr.Properties
                For Each myMember In myprops.Item("member")

                    ' Each member DN is bound with the process's own identity; entries without
                    ' sAMAccountName, such as contacts, give Nothing and are skipped.
                    Dim myEntry As New DirectoryEntry("LDAP://" & myMember)
                    Dim propName As String = "sAMAccountName"
                    Dim value As Object = myEntry.Properties.Item(propName).Value

                    If value IsNot Nothing Then
                        Dim mu As User = GetUserBysAMAccountName(CStr(value))

                        If mu IsNot Nothing Then
                            Dim wr As Boolean = modSome.CheckForAddUser(mu)

                            If wr Then
                                retMe.Add(mu.Login, mu)
                                TraceUtils.WriteLine("User {0} added", mu.Login)
                            Else
                                TraceUtils.WriteLine("User {0} not added", mu.Login)
                            End If
                        End If
                    End If
                Next

            Next

        Catch ex As Exception
            Trace.Write(ex.Message)
        End Try


        Return retMe


    End Function

    ''' <summary>
    ''' Returns the lowercased first relative value of each group in the user's memberOf. If the
    ''' user is not found or the DN has no comma, the error is swallowed and the list gathered so
    ''' far is returned. The searcher is disposed in Finally on every path.
    ''' </summary>
    Public Function GetUserMemberOf(searchUserName As String) As List(Of String)

        Dim retMe As New List(Of String)

        Dim searcher As DirectorySearcher = Nothing
        Dim PropertieValue As String

        Try


            Dim searchRoot As DirectoryEntry
            If String.IsNullOrEmpty(UseOtherLdap) Then
                searchRoot = GetDirectoryObject()
            Else
                searchRoot = New DirectoryEntry("LDAP://" & UseOtherLdap)
                TraceUtils.WriteLine("GetAllUsers_And_Groups - LDAP Param: {0}", UseOtherLdap)
            End If


            searcher = New DirectorySearcher
            searcher.PageSize = 9000
            searcher.SearchRoot = searchRoot
            searcher.Filter = "(&(objectClass=User) (sAMAccountName=" + EscapeLdapFilterValue(searchUserName) + "))"

            searcher.PropertiesToLoad.Add("MemberOf")

            Dim MyResult As SearchResult
            MyResult = searcher.FindOne

            For i As Integer = 0 To MyResult.Properties("MemberOf").Count - 1

                PropertieValue = MyResult.Properties("MemberOf").Item(i).ToString
                PropertieValue = PropertieValue.ToLower
                ' The three characters of "cn=" are skipped and the text runs up to the first
                ' comma. For example, "CN=Sales,OU=G,DC=a" gives "sales".
                retMe.Add(PropertieValue.Substring(3, PropertieValue.IndexOf(",") - 3))
            Next


        Catch ex As Exception

        Finally
            If searcher IsNot Nothing Then searcher.Dispose()

        End Try

        Return retMe
    End Function


    ''' <summary>
    ''' Returns mail-enabled users and then mail-enabled groups in one list. Groups are turned into
    ''' User objects by FetchGroupAsUser. Both kinds must pass CheckForAddUser. A single user's
    ''' error is logged and skipped; a group error or search error ends the scan with the entries
    ''' gathered so far.
    ''' </summary>
    Public Function GetAllUsers_And_Groups() As List(Of User)
        Dim users As New List(Of User)
        Try

            Dim searchRoot As DirectoryEntry
            If String.IsNullOrEmpty(UseOtherLdap) Then
                searchRoot = GetDirectoryObject()
            Else
                searchRoot = New DirectoryEntry("LDAP://" & UseOtherLdap)
                TraceUtils.WriteLine("GetAllUsers_And_Groups - LDAP Param: {0}", UseOtherLdap)
            End If
            Dim searcher As New DirectorySearcher
            searcher.PageSize = 9000
            searcher.SearchRoot = searchRoot
            searcher.Sort.PropertyName = "sn"
            searcher.Sort.Direction = SortDirection.Ascending
            searcher.Filter = "(&(objectClass=user)(objectCategory=person)(mail=*))"
            searcher.SearchScope = SearchScope.Subtree
            Dim userResults As SearchResultCollection = searcher.FindAll()
            TraceUtils.WriteLine(String.Format("GetAllUsers_And_Groups - Found {0} entries", CStr(userResults.Count)))

            Dim itExtensionAttribut As Boolean

            If userResults.Count > 0 Then
                For Each result As System.DirectoryServices.SearchResult In userResults
                    Try
                        Dim tmpUser As User = FetchTheUser(result.GetDirectoryEntry)

                        itExtensionAttribut = CheckForAddUser(tmpUser)

                        If itExtensionAttribut Then
                            users.Add(tmpUser)
                            TraceUtils.WriteLine("User {0} added", tmpUser.Login)
                        Else
                            TraceUtils.WriteLine("User {0} not added", tmpUser.Login)
                        End If
                    Catch ex As Exception
                        TraceUtils.WriteLine("ERROR 1 GetAllUsers_And_Groups: {0}", ex.Message)
                    End Try
                Next
            End If
            searchRoot.Close()

            ' The same searcher and root are reused for the group pass after Close; the searcher
            ' binds the root again for the second search.
            searcher.SearchRoot = searchRoot
            searcher.Filter = "(&(objectClass=group)(mail=*))"
            searcher.SearchScope = SearchScope.Subtree
            userResults = searcher.FindAll()

            If userResults.Count > 0 Then
                For Each result As System.DirectoryServices.SearchResult In userResults

                    Dim thisEntry As DirectoryEntry = result.GetDirectoryEntry
                    Dim grp As Group = FetchGroup(thisEntry)

                    Dim tmpUser As User = FetchGroupAsUser(result.GetDirectoryEntry)

                    itExtensionAttribut = CheckForAddUser(tmpUser)

                    If itExtensionAttribut Then
                        users.Add(tmpUser)
                        TraceUtils.WriteLine("User {0} added", tmpUser.Login)
                    Else
                        TraceUtils.WriteLine("User {0} not added", tmpUser.Login)
                    End If
                    thisEntry.Close()
                Next
            End If

            searchRoot.Close()

            Return users
        Catch ex As Exception
            TraceUtils.WriteLine("ERROR GetAllUsers_And_Groups: " & ex.ToString)
            Return users
        End Try
    End Function

    ''' <summary>
    ''' Builds a minimal User from a group entry. Its login and sn come from sAMAccountName, its
    ''' display string from name, and it gets DN, mail, the hide flag and the one configured
    ''' extension attribute. Errors give Nothing.
    ''' </summary>
    Private Function FetchGroupAsUser(ByVal entry As DirectoryEntry) As User
        Try
            Dim user As User = New User(GetProperty(entry, "sAMAccountName"))


            user.Description = GetProperty(entry, "description")

            user.OurDisplayName = GetProperty(entry, "name")

            user.sn = GetProperty(entry, "sAMAccountName")
            user.DistinguishedName = GetProperty(entry, "distinguishedName").Replace("/", "\/").Replace("\\/", "\/")

            user.Mail = GetProperty(entry, "mail")

            user.xData(gSettings.d.xtensionAttribut) = GetProperty(entry, "extensionAttribute" & gSettings.d.xtensionAttribut)

            Dim myHideFromAddressLists As String = GetProperty(entry, "msExchHideFromAddressLists")
            If Not String.IsNullOrEmpty(myHideFromAddressLists) Then
                user.HideFromAddressLists = myHideFromAddressLists
            Else
                user.HideFromAddressLists = False
            End If

            TraceUtils.WriteLine("FetchGroupAsUser: " & user.Login)

            Return user


        Catch ex As Exception
            TraceUtils.WriteLine("ERROR LINE FetchGroup: " & ex.ToString)
            Return Nothing
        End Try

    End Function

    ''' <summary>
    ''' Returns the all-users group from GetAllExchangeServerUsers, with the members of the given
    ''' group appended. The appended members go through GetUserBysAMAccountName. Each result is
    ''' added as returned, with no CheckForAddUser filter and no check for users already in the
    ''' list.
    ''' </summary>
    Public Function GetAllCNGroupsNew(ldap As String) As List(Of Group)

        Dim retMe As New List(Of Group)

        Dim ExchangeUsers As New Group(clr(gSettings.UserLanguage).ReturnLngString(clsLanguageStringContainer.LngString.xallUsersGroup))
        TraceUtils.WriteLine("ADD Group: " & clr(gSettings.UserLanguage).ReturnLngString(clsLanguageStringContainer.LngString.xallUsersGroup))
        retMe.Add(ExchangeUsers)
        ExchangeUsers.Users.AddRange(GetAllExchangeServerUsers)

        ' Members are read through the myADcontroller instance, not through this one, so that
        ' instance must already be set up.
        Dim iCGroupMembers As List(Of String) = myADcontroller.GetCNGroupMembers(ldap)

        For i As Integer = 0 To iCGroupMembers.Count - 1

            ExchangeUsers.Users.Add(GetUserBysAMAccountName(iCGroupMembers(i)))
        Next i

        Return retMe
    End Function


    ''' <summary>
    ''' Same group lookup and first-part cut as GetCNGroupMembersSortedKey, but it returns only each
    ''' member's sAMAccountName. Members without one are skipped, and errors return the names
    ''' gathered so far.
    ''' </summary>
    Public Function GetCNGroupMembers(strGroup As String) As List(Of String)

        Dim retMe As New List(Of String)

        Try

            Dim entry As DirectoryEntry = GetDirectoryObject()

            Try
                strGroup = strGroup.Substring(0, strGroup.ToLower.IndexOf(","))
            Catch ex As Exception

            End Try

            Dim src As New DirectorySearcher(entry, "(" & strGroup & ")")
            src.PageSize = 9000
            Dim rec As SearchResultCollection = src.FindAll()

            For Each sr As System.DirectoryServices.SearchResult In rec

                Dim myMember As String
                Dim myprops As ResultPropertyCollection = sr.Properties
                For Each myMember In myprops.Item("member")

                    Dim myEntry As New DirectoryEntry("LDAP://" & myMember)
                    Dim propName As String = "sAMAccountName"
                    Dim value As Object = myEntry.Properties.Item(propName).Value

                    If value IsNot Nothing Then
                        retMe.Add(value.ToString)
                    End If
                Next


            Next

        Catch ex As Exception
            Trace.Write(ex.Message)
        End Try


        Return retMe


    End Function

    ''' <summary>
    ''' Same lookup as GetCNGroupMembers, but it reads mail from each member entry, so members
    ''' without a mail address are skipped.
    ''' </summary>
    Public Function GetCNGroupMembersReturnMail(strGroup As String) As List(Of String)

        Dim retMe As New List(Of String)

        Try

            Dim entry As DirectoryEntry = GetDirectoryObject()

            Try
                strGroup = strGroup.Substring(0, strGroup.ToLower.IndexOf(","))
            Catch ex As Exception

            End Try

            Dim src As New DirectorySearcher(entry, "(" & strGroup & ")")
            src.PageSize = 9000
            Dim rec As SearchResultCollection = src.FindAll()

            For Each sr As System.DirectoryServices.SearchResult In rec

                Dim myMember As String
                Dim myprops As ResultPropertyCollection = sr.Properties
                For Each myMember In myprops.Item("member")

                    Dim myEntry As New DirectoryEntry("LDAP://" & myMember)


                    Dim value As Object = myEntry.Properties.Item("mail").Value

                    If value IsNot Nothing Then
                        retMe.Add(value.ToString)

                    End If
                Next


            Next

        Catch ex As Exception
            Trace.Write(ex.Message)
        End Try


        Return retMe


    End Function

    ''' <summary>
    ''' Turns the member logins of the given group into full Users, one GetUserBysAMAccountName call
    ''' each, in member order, with no filter. The logins are read through myADcontroller, not this
    ''' instance.
    ''' </summary>
    Public Function GetAllCNUsersToTreeViewNew(ldap As String) As List(Of User)

        Dim retMe As New List(Of User)


        Dim iCGroupMembers As List(Of String) = myADcontroller.GetCNGroupMembers(ldap)

        For i As Integer = 0 To iCGroupMembers.Count - 1
            retMe.Add(GetUserBysAMAccountName(iCGroupMembers(i)))
        Next i

        Return retMe
    End Function

    ''' <summary>
    ''' Same steps as the User overload, but forwardUser is written to altRecipient as given,
    ''' without any lookup, so the caller must pass the target's DN.
    ''' </summary>
    Public Sub SetForwardingAddressForUser(ByVal DistinguishedName As String, ByVal forwardUser As String, Optional ByVal deliverAndRedirect As Boolean = False)

        Dim userEntry As DirectoryEntry = _
            New DirectoryEntry("LDAP://" & IIf(Not String.IsNullOrEmpty(_adController), _adController & "/", "") & DistinguishedName, _domainName & "\" & _userName, _password, DirectoryServices.AuthenticationTypes.Secure)
        userEntry.RefreshCache()
        If userEntry.Properties.Contains("altRecipient") Then userEntry.Properties("altRecipient").Clear()
        If userEntry.Properties.Contains("deliverAndRedirect") Then userEntry.Properties("deliverAndRedirect").Clear()

        ' An empty forwardUser leaves both attributes cleared, so the commit removes forwarding
        ' instead of setting it.
        If String.Empty <> forwardUser Then
            userEntry.Properties("altRecipient").Add(forwardUser)
            If deliverAndRedirect Then userEntry.Properties("deliverAndRedirect").Add("TRUE")
        End If
        userEntry.CommitChanges()
        userEntry.Close()
    End Sub

    Public Sub ResetForwardingAddressForUser(ByVal DistinguishedName As String)

        ' An empty DN returns at once, so no bind to a server-less path without a DN is attempted.
        If String.IsNullOrEmpty(DistinguishedName) Then Exit Sub

        Dim userEntry As DirectoryEntry = _
                    New DirectoryEntry("LDAP://" & IIf(Not String.IsNullOrEmpty(_adController), _adController & "/", "") & DistinguishedName, _domainName & "\" & _userName, _password, DirectoryServices.AuthenticationTypes.Secure)

        userEntry.RefreshCache()
        If userEntry.Properties.Contains("altRecipient") Then userEntry.Properties("altRecipient").Clear()
        If userEntry.Properties.Contains("deliverAndRedirect") Then userEntry.Properties("deliverAndRedirect").Clear()

        userEntry.CommitChanges()
        userEntry.Close()
    End Sub

End Class
