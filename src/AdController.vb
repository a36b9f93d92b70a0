' Reads and writes Active Directory over LDAP for mail users, groups and their forwarding
' settings. The constructor runs Init, which picks a domain controller using a strategy chosen by
' the text in LastSucessFullADController. Init then reads the naming contexts from RootDSE, opens
' the shared root and configuration entries on that controller and, unless NoExchange is set,
' collects the given Exchange server's mailbox stores into _homeMdb. Search methods start from
' that shared root (via GetDirectoryObject) or from an entry built from UseOtherLdap, run paged
' DirectorySearcher queries, and map each hit to an OofUser or CIGroup through FetchTheUser and
' FetchGroup. Write methods bind to one user by distinguished name with the stored credentials,
' change attributes and commit, so most members need Init to have run first.
Imports System.Net
Imports System.Net.Sockets
Imports System.Collections.Specialized
Imports System.DirectoryServices
Imports System.DirectoryServices.ActiveDirectory
Imports System.Runtime.InteropServices
Imports NLog

''' <summary>
''' Controls Active Directory interactions.
''' </summary>
<Guid("A6632008-6194-4757-B0A4-1ABBA41A4274")>
Public Class AdController


    ''' <summary>
    ''' One shared NLog logger for the class, so every instance writes under the class name.
    ''' </summary>
    Private Shared Log As Logger = LogManager.GetCurrentClassLogger()

#Region "Variable Definitions"


    Private _adController As String
    Private _domainName As String

    ''' <summary>
    ''' Stored as passed in. Init and GetUserDirectoryEntry bind with the bare user name, while the
    ''' lookup and forwarding methods bind with _domainName &amp; "\" &amp; _userName.
    ''' </summary>
    Private _userName As String
    Private _password As String
    ''' <summary>
    ''' Matched case-insensitively against the first RDN of each mailbox store's msExchOwningServer
    ''' value in Init. The search filter in GetAllExchangeServerUsers does not use it; it appears
    ''' there only in a log line.
    ''' </summary>
    Private _exchangeServer As String

    ''' <summary>
    ''' Created only when Init reaches the mailbox store search. It stays Nothing when NoExchange
    ''' ends Init early, or when an exception occurs before the search.
    ''' </summary>
    Private _homeMdb As StringCollection
    Private _rootAdEntry As DirectoryEntry ' direct access to the top root (currently for searching global catalog)
    Public ConfigurationAdEntry As DirectoryEntry ' direct access to the configuration root (searching for user properties templates)

    ''' <summary>
    ''' Both paths come from the RootDSE attributes configurationNamingContext and
    ''' defaultNamingContext, read either in Init's first bind or in CheckAdController. Every
    ''' successful CheckAdController call overwrites them, so they describe the last host that
    ''' passed a check.
    ''' </summary>
    Private _domainConfigurationPath As String
    Private _domainRootPath As String

#End Region

    ''' <summary>
    ''' Initializes a new instance of the <see cref="AdController" /> class.
    ''' </summary>


    Public Sub New(ByVal domainName As String, _
                   ByVal userName As String, _
                   ByVal password As String, _
                   ByVal exchangeServer As String, _
                   Optional ByVal adController As String = "")

        ' In either mode the constructor returns before Init. No controller is chosen, every field
        ' keeps its default and _rootAdEntry stays Nothing, while the LDAP methods below all
        ' expect Init to have set them.
        If myAppAzureMode Then
            Log.Debug(String.Format("myAppAzureMode {0} - Exit ADController NEW", WorkModeEWSOnly))
            Exit Sub
        End If

        If WorkModeEWSOnly Then
            Log.Debug(String.Format("WorkModeEWSOnly {0} - Exit ADController NEW", WorkModeEWSOnly))
            Exit Sub
        End If


        ' Gives Init at most two attempts. The first COMException lowers the count from 1 to 0,
        ' which is not below zero, so the loop sleeps and tries again. A second COMException
        ' lowers it to -1 and is rethrown. Exceptions of any other type leave the constructor at
        ' once, without a retry.
        Dim initRetryCount As Integer = 1
        Do
            Try

                ' Exit Do is reached only when Init returns normally; Init's own fallback and
                ' rethrow decide whether a COMException gets here.
                Init(domainName, userName, password, exchangeServer, adController)


                Exit Do
            Catch exception As System.Runtime.InteropServices.COMException

                ' retry while allowed..
                initRetryCount -= 1
                If initRetryCount < 0 Then
                    Throw
                End If
                ' A one-second pause between the two attempts gives a controller or DNS lookup
                ' time to recover before the repeat.
                System.Threading.Thread.Sleep(1000)

            End Try
        Loop

    End Sub


    ''' <summary>
    ''' Gets the domain controller to use.
    ''' </summary>


    Private Function GetDomainController(ByVal dNsDomainName As String, ByVal computerSite As String, ByVal forceSiteDc As Boolean, ByVal userName As String, ByVal password As String) As String
        ' Resolves a controller host name for a DNS domain. It uses the given site, or the local
        ' computer's site, binds to the domain with or without credentials, and asks for a
        ' controller in that site. Bind failures and an empty domain name both yield "" instead of
        ' an exception. The name is returned lowercased. Both callers in Init pass True for
        ' forceSiteDc, so they never take the fallback at the end.
        If (dNsDomainName.Length = 0) Then
            Return String.Empty
        End If

        ' Try to grab DC-object at our site, fallback to arbitrary at domain
        If (computerSite.Length = 0) Then

            Try
                ' GetComputerSite throws when the machine belongs to no site; the empty site name
                ' that results is then passed to FindDomainController.
                computerSite = ActiveDirectorySite.GetComputerSite().Name
            Catch exc As Exception
                ' Don't throw exception if computer doesn't belong to a site.
                computerSite = String.Empty
            End Try
        End If

        Dim ourDomain As Domain
        ' Credentials are used only when a user name is supplied; otherwise the context binds as
        ' the current process identity.
        Try
            If Not String.IsNullOrEmpty(userName) Then
                ourDomain = Domain.GetDomain(New DirectoryContext(DirectoryContextType.Domain, dNsDomainName, userName, password))
            Else
                ourDomain = Domain.GetDomain(New DirectoryContext(DirectoryContextType.Domain, dNsDomainName))

            End If

        Catch ex As Exception

            Return String.Empty
        End Try
        Dim fqdn As String
        Try
            ' Any failure to find a controller in the site leaves fqdn empty rather than raising,
            ' so the fallback test below can act on it.
            fqdn = ourDomain.FindDomainController(computerSite).Name.ToLower()
        Catch ex As Exception

            fqdn = String.Empty
        End Try

        ' Example: the site lookup failed, forceSiteDc is False and userName is set, so the first
        ' controller of the domain list is returned. With forceSiteDc True the empty string goes
        ' back to the caller unchanged.
        If (fqdn.Length = 0 AndAlso Not forceSiteDc _
            AndAlso Not String.IsNullOrEmpty(userName)) Then
            fqdn = GetFirstDomainController(dNsDomainName, userName, password)
        End If

        Return fqdn
    End Function

    ''' <summary>
    ''' Gets the first domain controller.
    ''' </summary>
    ''' <param name="domainDn">The domain dn.</param>
    ''' <param name="domainAndUsername">The domain and username.</param>
    ''' <param name="password">The password.</param>
    ''' <returns></returns>
    ''' <exception cref="System.Security.SecurityException">Bad username or password.</exception>


    Private Function GetFirstDomainController(ByVal domainDn As String, ByVal domainAndUsername As String, ByVal password As String) As String
        ' Binds to the domain (the caller passes the DNS name here) and returns the lowercased
        ' name of the first entry in DomainControllers, or "" when the list is empty. Errors from
        ' Domain.GetDomain are not caught here and reach the caller.
        Dim myDomain As Domain


        Dim fqdn As String = String.Empty
        If Not String.IsNullOrEmpty(domainAndUsername) Then

            myDomain = Domain.GetDomain(New DirectoryContext(DirectoryContextType.Domain, domainDn, domainAndUsername, password))

        Else

            myDomain = Domain.GetDomain(New DirectoryContext(DirectoryContextType.Domain, domainDn))
        End If

        Dim dlist As DomainControllerCollection = myDomain.DomainControllers


        ' "First" is simply index 0 of the collection the directory returns; there is no site or
        ' load ranking.
        If (dlist IsNot Nothing AndAlso dlist.Count > 0) Then
            Try
                fqdn = dlist(0).Name.ToLower()
            Catch exc As Exception
                fqdn = String.Empty
            End Try
        End If


        Return fqdn
    End Function


    Private Shared Function GetSiteNameFromRegistry() As String
        ' Reads DynamicSiteName from the local Netlogon parameters key. The empty Catch turns a
        ' missing key, a missing value or an access error into "", and the caller then asks
        ' GetComputerSite instead.
        Dim siteName As String = String.Empty
        Try
            Using myKey As Microsoft.Win32.RegistryKey = _
            Microsoft.Win32.Registry.LocalMachine.OpenSubKey("SYSTEM\CurrentControlSet\Services\Netlogon\Parameters", False)
            If myKey IsNot Nothing Then
                siteName = myKey.GetValue("DynamicSiteName", String.Empty).ToString()
                ' The text is cut at the first NUL character. For example, "Alpha" followed by NUL
                ' and "x" becomes "Alpha". A NUL at position 0 gives index 0, which fails the ">
                ' 0" test, so that string is kept whole.
                Dim index As Integer = siteName.IndexOf(ControlChars.NullChar)
                If index > 0 Then
                    siteName = siteName.Substring(0, index)
                End If
            End If
            End Using
        Catch
        End Try
        Return siteName
    End Function

    Private Shared Function GetWriteableDomainController() As String
        Dim retValue As String


        Dim myDomain As Domain
        ' GetCurrentDomain runs outside any Try, so a machine without a current domain raises
        ' here; in Init the surrounding Catch moves to the fallback.
        Dim domainDn As String = Domain.GetCurrentDomain().Name


        Dim writeableAdController As String = String.Empty

        Dim siteName As String = String.Empty
        If domainDn.Length = 0 Then
            retValue = ""
            Return retValue
        End If

        Try
            Log.Debug(String.Format("{0} Start Ermittlung aktuelle Site", Date.Now))
            ' The registry value is tried first. GetComputerSite is asked only when the registry
            ' value is empty, and any exception from either leaves siteName empty.
            siteName = GetSiteNameFromRegistry()
            If String.IsNullOrEmpty(siteName) Then
                siteName = ActiveDirectorySite.GetComputerSite().Name
            End If
            Log.Debug(String.Format("{0} Ende Ermittlung aktuelle Site", Date.Now))
        Catch e As Exception
            siteName = ""
        End Try
        Try
            Log.Debug(String.Format("{0} Start Verbindung Domain", Date.Now))
            ' The domain bind uses the process identity, not the stored credentials; if it fails,
            ' "" is returned before any controller lookup.
            myDomain = Domain.GetDomain(New DirectoryContext(DirectoryContextType.Domain, domainDn))
            Log.Debug(String.Format("{0} Ende Verbindung Domain", Date.Now))
        Catch ex As Exception
            retValue = ""
            Return retValue
        End Try


        Try
            Log.Debug(String.Format("{0} Start Find Domain Controller", Date.Now))
            ' A writable controller in the site is tried first, then any writable one in the
            ' domain. A failed site lookup moves on to the domain lookup; a failed domain lookup
            ' yields "".
            Dim myDc As DomainController = Nothing
            Try
                myDc = myDomain.FindDomainController(siteName, LocatorOptions.WriteableRequired)
            Catch
            End Try
            If myDc IsNot Nothing Then
                writeableAdController = myDc.Name
            End If
            If String.IsNullOrEmpty(writeableAdController) Then
                Dim mySecondDc As DomainController = myDomain.FindDomainController(LocatorOptions.WriteableRequired)
                If mySecondDc IsNot Nothing Then
                    writeableAdController = mySecondDc.Name
                End If
            End If
            Log.Debug(String.Format("{0} Ende Find Domain Controller", Date.Now))

        Catch exc As Exception
            writeableAdController = String.Empty
        End Try

        Return writeableAdController

    End Function

    ''' <summary>
    ''' Stores the credentials, builds the DC= path and chooses a controller. A caller-supplied
    ''' controller is only checked. Otherwise the controller is chosen from the
    ''' LastSucessFullADController keyword, and any failure falls back to the domain's own DNS
    ''' addresses. Init then reopens the root and configuration entries on the final controller and,
    ''' unless NoExchange is set, gathers the mailbox stores.
    ''' </summary>
    Private Sub Init(ByVal domainName As String, _
                     ByVal userName As String, _
                     ByVal password As String, _
                     ByVal exchangeServer As String, _
                     Optional ByVal adController As String = "")


        _domainName = domainName
        _userName = userName
        _password = password
        _exchangeServer = exchangeServer


        ' Example: domainName "corp.example.com" gives DC=corp, DC=example and DC=com, joined into
        ' "DC=corp,DC=example,DC=com". zz holds that joined text for CheckAdController, and the
        ' array itself is joined again for each root path below.
        Dim mySplitter As String() = _domainName.Split("."c)
        For i As Integer = 0 To mySplitter.Length - 1
            mySplitter(i) = "DC=" & mySplitter(i)
        Next
        Dim zz As String = String.Join(",", mySplitter)

        ' if AD-Controller not Set in ini
        If String.IsNullOrEmpty(adController) Then
            Try
                ' The INI value only seeds the shared setting when it is still empty. After a
                ' success, LastSucessFullADController holds the working address. A later Init then
                ' takes the final Else branch and uses that address directly instead of repeating
                ' the keyword lookup.
                If Not String.IsNullOrEmpty(mysettingsoof.INI_ADController) AndAlso String.IsNullOrEmpty(LastSucessFullADController) Then
                    LastSucessFullADController = mysettingsoof.INI_ADController
                End If
                If LastSucessFullADController = String.Empty Then

                    ' Empty setting: the LOGONSERVER environment value has its backslashes
                    ' stripped, so "\\DC01" becomes "DC01". The first IPv4 address in its DNS
                    ' answer becomes adController; if there is none, adController stays empty and
                    ' later binds omit the server.
                    For Each ip As IPAddress In Dns.GetHostEntry(Environ("logonserver").Replace("\\", String.Empty)).AddressList

                        Log.Debug("IPAdresslist: " + ip.ToString())
                        ' Only IPv4 addresses are taken. IPv6 entries are logged and skipped, and
                        ' Exit For keeps the first IPv4 address in DNS order.
                        If ip.AddressFamily = Sockets.AddressFamily.InterNetwork Then
                            adController = ip.ToString()

                            Log.Debug("Used IP: " + adController)
                            Exit For
                        End If
                    Next
                ElseIf LastSucessFullADController.ToLower.StartsWith("mydomain") Then
                    Log.Debug("Use Function mydomain")

                    For Each ip As IPAddress In Dns.GetHostEntry(domainName).AddressList
                        Log.Debug("IPAdresslist A: " + ip.ToString())
                        If ip.AddressFamily = Sockets.AddressFamily.InterNetwork Then
                            adController = ip.ToString()

                            Log.Debug("Used IP A: " + adController)

                            Dim HostEntry1 As System.Net.IPHostEntry
                            ' The reverse lookup serves only the log line. If it raises, Init
                            ' jumps to the fallback Catch before any LDAP bind.
                            HostEntry1 = System.Net.Dns.GetHostEntry(adController)
                            Log.Debug("Hostname A: " + HostEntry1.HostName)
                            Exit For
                        End If
                    Next
                ElseIf LastSucessFullADController.ToLower.StartsWith("funcdcrw") Then
                    Log.Debug("Use Function funcdcrw")
                    Dim mystart As Date = Date.Now
                    Log.Debug(String.Format("{0} Start Ermittlung Writeable DC", Date.Now))
                    Dim writeableAdController As String = GetWriteableDomainController()
                    Log.Debug("Dauer für die Ermittlung eines Writeable DC: {0} sekunden", Date.Now.Subtract(mystart).TotalSeconds)
                    Log.Debug(String.Format("{0} Ende Ermittlung Writeable DC", Date.Now))
                    If Not String.IsNullOrEmpty(writeableAdController) Then
                        For Each ip As IPAddress In Dns.GetHostEntry(writeableAdController).AddressList
                            Log.Debug("IPAdresslist A: " + ip.ToString())
                            If ip.AddressFamily = Sockets.AddressFamily.InterNetwork Then
                                adController = ip.ToString()

                                Log.Debug("Used IP A: " + adController)

                                Dim HostEntry1 As System.Net.IPHostEntry
                                HostEntry1 = System.Net.Dns.GetHostEntry(adController)
                                Log.Debug("Hostname A: " + HostEntry1.HostName)
                                Exit For
                            End If
                        Next

                    End If

                ElseIf LastSucessFullADController.ToLower.StartsWith("founddcrw") Then
                    Log.Debug("Use Function founddcrw")
                    ' Looks for a writable controller in the computer's site within the current
                    ' domain, using the process identity. No site, or no such controller, raises
                    ' and sends Init to the fallback.
                    For Each ip As IPAddress In Dns.GetHostEntry(DomainController.FindOne(New DirectoryContext(DirectoryContextType.Domain), ActiveDirectorySite.GetComputerSite().ToString, LocatorOptions.WriteableRequired).Name).AddressList
                        Log.Debug("IPAdresslist A: " + ip.ToString())
                        If ip.AddressFamily = Sockets.AddressFamily.InterNetwork Then
                            adController = ip.ToString()

                            Log.Debug("Used IP A: " + adController)

                            Dim HostEntry1 As System.Net.IPHostEntry
                            HostEntry1 = System.Net.Dns.GetHostEntry(adController)
                            Log.Debug("Hostname A: " + HostEntry1.HostName)
                            Exit For
                        End If
                    Next
                ElseIf LastSucessFullADController.ToLower.StartsWith("localdomain") Then
                    Log.Debug("Use Function localdomain")
                    For Each ip As IPAddress In Dns.GetHostEntry(GetDomainController(domainName, String.Empty, True, userName, password)).AddressList
                        Log.Debug("IPAdresslist A: " + ip.ToString())
                        If ip.AddressFamily = Sockets.AddressFamily.InterNetwork Then
                            adController = ip.ToString()

                            Log.Debug("Used IP A: " + adController)
                            Dim HostEntry1 As System.Net.IPHostEntry
                            HostEntry1 = System.Net.Dns.GetHostEntry(adController)
                            Log.Debug("Hostname A: " + HostEntry1.HostName)

                            Exit For
                        End If
                    Next
                ElseIf LastSucessFullADController.ToLower.StartsWith("localserver") Then
                    Log.Debug("Use Function localserver")
                    For Each ip As IPAddress In Dns.GetHostEntry(Environ("logonserver").Replace("\\", String.Empty)).AddressList
                        Log.Debug("IPAdresslist A: " + ip.ToString())
                        If ip.AddressFamily = Sockets.AddressFamily.InterNetwork Then
                            adController = ip.ToString()

                            Log.Debug("Used IP A: " + adController)
                            Dim HostEntry1 As System.Net.IPHostEntry
                            HostEntry1 = System.Net.Dns.GetHostEntry(adController)
                            Log.Debug("Hostname A: " + HostEntry1.HostName)

                            Exit For
                        End If
                    Next
                ElseIf LastSucessFullADController.ToLower.StartsWith("myexchange") Then
                    Log.Debug("Use Function localdomain")
                    For Each ip As IPAddress In Dns.GetHostEntry(GetDomainController(domainName, String.Empty, True, userName, password)).AddressList
                        Log.Debug("IPAdresslist A: " + ip.ToString())
                        If ip.AddressFamily = Sockets.AddressFamily.InterNetwork Then
                            adController = ip.ToString()

                            Log.Debug("Used IP A: " + adController)
                            Dim HostEntry1 As System.Net.IPHostEntry
                            HostEntry1 = System.Net.Dns.GetHostEntry(adController)
                            Log.Debug("Hostname A: " + HostEntry1.HostName)

                            Exit For
                        End If
                    Next
                Else
                    ' Any value that matches no keyword is used as the controller itself. Usually
                    ' this is the IPv4 address stored after an earlier successful Init.
                    adController = LastSucessFullADController
                    Log.Debug("ADC Init - lastsuccessfull adcontroller: " + adController)
                End If

                Log.Debug("AD-CONTROLLER: " + adController)

                Dim HostEntry As System.Net.IPHostEntry
                ' Resolves the chosen controller once more for the log; an unresolvable name
                ' raises here, before the LDAP binds, and leads to the fallback.
                HostEntry = System.Net.Dns.GetHostEntry(adController)

                Log.Debug("Hostname AD-CONTROLLER: " + HostEntry.HostName)

                ' Any open splash is closed first, so the new splash shows the controller now in
                ' use.
                If mySplash IsNot Nothing Then
                    mySplash.Close()
                End If
                ShowSplasher("AD-Server: " + adController, "")

                Using domainentry As New DirectoryEntry("LDAP://" & IIf(Not String.IsNullOrEmpty(adController), adController & "/", "") & "RootDSE", _userName, _password)
                    domainentry.RefreshCache()
                    ' sets the domain configuration path
                    _domainConfigurationPath = domainEntry.Properties("configurationNamingContext")(0).ToString()
                    Log.Debug("domainConfigurationPath: " & _domainConfigurationPath)
                    ' sets the domain root path
                    _domainRootPath = domainEntry.Properties("defaultNamingContext")(0).ToString()
                    Log.Debug("domainRootPath: " & _domainRootPath)
                End Using
                ' The root entry uses Secure authentication, and RefreshCache proves it can be
                ' read. Only after both binds succeed is adController stored in
                ' LastSucessFullADController, so an address that failed is not remembered.
                _rootAdEntry = New DirectoryEntry("LDAP://" & IIf(Not String.IsNullOrEmpty(adController), adController & "/", "") & String.Join(",", mySplitter), _userName, _password, AuthenticationTypes.Secure)
                _rootAdEntry.RefreshCache()
                LastSucessFullADController = adController
                ShowSplasher("AD-Server: " + adController, "")
            Catch ex As Exception
                ' Fallback: shows an error splash, then walks the domain name's DNS addresses. The
                ' first IPv4 address for which CheckAdController can bind both the domain path and
                ' RootDSE becomes the controller. Any exception here is rethrown to the
                ' constructor, which retries once on a COMException.
                Try

                    ShowSplasher(clr.Item(gSettings.UserLanguage).ReturnLngString(clsLanguageStringContainer.LngString.ErrorInfo) + ": " & adController, "")
                    For Each ip As IPAddress In Dns.GetHostEntry(domainName).AddressList
                        Log.Debug("ex IPAdresslist: " + ip.ToString())
                        If ip.AddressFamily = Sockets.AddressFamily.InterNetwork Then

                            ' A passing check also refreshes the two naming-context fields for
                            ' this host, which the configuration bind below depends on.
                            If CheckAdController(ip.ToString, zz, userName, password) Then
                                adController = ip.ToString()

                                Log.Debug("ex Used IP: " + adController)
                                Exit For
                            End If
                        End If
                    Next
                    _rootAdEntry = New DirectoryEntry("LDAP://" & IIf(Not String.IsNullOrEmpty(adController), adController & "/", "") & String.Join(",", mySplitter), _userName, _password, AuthenticationTypes.Secure)
                    _rootAdEntry.RefreshCache()
                    LastSucessFullADController = adController
                Catch
                    Throw
                End Try
            End Try
        Else
            ' A caller-supplied controller is only checked; the Boolean is not examined. On
            ' success the naming contexts are set from it, and either way the binds below use this
            ' controller.
            CheckAdController(adController, zz, userName, password)
        End If
        ShowSplasher("AD-Server: " + adController, "")

        Log.Debug("ADC Init - Active Directory root..." & _rootAdEntry?.Path)
        ' This is the only place _adController is set, and it happens after the selection, so
        ' every later path uses the final choice.
        _adController = adController
        Log.Debug("ADC Init - ADCONTROLLER..." & adController)

        ' From here on, exceptions are logged and swallowed, so the constructor completes even if
        ' the configuration root or the store search fails; _homeMdb may then remain Nothing.
        Try
            Log.Debug("ADC Init - Opening Active Directory root...")

            _rootAdEntry = New DirectoryEntry("LDAP://" & IIf(Not String.IsNullOrEmpty(_adController), _adController & "/", "") & String.Join(",", mySplitter), _userName, _password, AuthenticationTypes.Secure)
            Log.Debug("RootEntry: " & _rootAdEntry.Path)
            _rootAdEntry.RefreshCache()


            Log.Debug("ADC Init - Opening Active Directory Configuration root..." & _domainConfigurationPath)
            ConfigurationAdEntry = New DirectoryEntry("LDAP://" & IIf(Not String.IsNullOrEmpty(_adController), _adController & "/", "") & _domainConfigurationPath, _userName, _password, AuthenticationTypes.Secure)
            ConfigurationAdEntry.RefreshCache()
            ' NoExchange ends Init after the configuration root is open, so the store search is
            ' skipped and _homeMdb stays Nothing.
            If NoExchange Then
                Log.Debug("Exit, while Parameter NOEXCHANGE is set...")

                Exit Sub
            End If


            Log.Debug("ADC Init - Searching AD for mailbox stores...")
            ' gets all messaging stores present on server
            Log.Debug("ADC Init - Children: " & UseOnlyThisExchange & "cn=Microsoft Exchange,cn=Services")
            ' Children.Find takes a relative name below the configuration root. With
            ' UseOnlyThisExchange empty, the search starts at the Microsoft Exchange services
            ' container; otherwise that text is put in front as further RDNs. A missing container
            ' raises, and the Catch below logs it.
            Dim searcher As New DirectorySearcher(ConfigurationAdEntry.Children.Find(UseOnlyThisExchange & "cn=Microsoft Exchange,cn=Services"), "(objectClass=msExchPrivateMDB)")
            searcher.SearchScope = SearchScope.Subtree
            ' A non-zero PageSize turns on paged searching, so result sets larger than the
            ' server's per-query limit still arrive in full. Every search in this class uses the
            ' same setting.
            searcher.PageSize = 9000
            Dim mailboxStoresEntries As SearchResultCollection = searcher.FindAll()
            Log.Debug(String.Format("ADC Init - Found {0} entries", mailboxStoresEntries.Count))
            ' filters the messaging stores and gets only those belonging to the current Exchange server


            _homeMdb = New StringCollection

            For Each storeEntry As SearchResult In mailboxStoresEntries
                ' Stores lacking either attribute, or with no value in either one, are skipped
                ' silently.
                If storeEntry.Properties.Contains("distinguishedName") AndAlso storeEntry.Properties.Contains("msExchOwningServer") AndAlso _
                   storeEntry.Properties("distinguishedName").Count > 0 AndAlso storeEntry.Properties("msExchOwningServer").Count > 0 Then

                    Log.Debug("Store {0}", storeEntry.Properties("distinguishedName")(0))
                    Log.Debug("Server {0}", storeEntry.Properties("msExchOwningServer")(0))
                    ' This is a prefix test on the owning server's DN, case-insensitive, up to the
                    ' comma after the server name, so "EX1" does not match "cn=EX10,...".
                    If CStr(storeEntry.Properties("msExchOwningServer")(0)).ToLower().StartsWith("cn=" & _exchangeServer.ToLower() & ",") Then
                        ' When OnlyAddThisExchange is set, the store's DN must contain it
                        ' case-insensitively after the first character (IndexOf > 0). For example,
                        ' "store1" found inside "cn=store1,..." at index 3 is added; "cn=store1"
                        ' found at index 0 is not.
                        If Not String.IsNullOrEmpty(OnlyAddThisExchange) Then
                            If storeEntry.Properties("distinguishedName")(0).ToString().ToLower().IndexOf(OnlyAddThisExchange.ToLower) > 0 Then
                                _homeMdb.Add(CStr(storeEntry.Properties("distinguishedName")(0)))
                            End If
                        Else
                            _homeMdb.Add(CStr(storeEntry.Properties("distinguishedName")(0)))
                        End If
                    End If
                End If

            Next


            Log.Debug("ADC Init - Homemdb-Count: " & _homeMdb.Count)
        Catch ex As Exception
            Log.[Error]("Init: " & ex.Message)

        End Try


        Log.Debug("ADC Init - Exit")

    End Sub
    '
    ' Get all users
    '
#Region "TEST USERS"


    ''' <summary>
    ''' Returns the distinct mail addresses of person users with a mail value whose whenChanged lies
    ''' on or after the start of the given day.
    ''' </summary>
    Public Function GetAllNewUsers(newerthen As Date) As List(Of String)
        Dim result = New List(Of String)()
        Dim rootEntry As DirectoryEntry

        If String.IsNullOrEmpty(UseOtherLdap) Then
            rootEntry = GetDirectoryObject()
        Else
            rootEntry = New DirectoryEntry("LDAP://" & UseOtherLdap)
            Log.Debug("GetAllNewUsers - LDAP Param: {0}", UseOtherLdap)

        End If

        Dim directorySearcher = New DirectorySearcher()
        directorySearcher.PageSize = 9000
        directorySearcher.SearchRoot = rootEntry

        ' Asks the server to sort by sn; the Contains check then drops later duplicates while
        ' keeping the order of first occurrence.
        directorySearcher.Sort.PropertyName = "sn"
        directorySearcher.Sort.Direction = SortDirection.Ascending

        ' The time part is dropped and the day is written as yyyyMMdd followed by 000000.0Z.
        ' Because of the Z suffix, the cutoff is midnight of that calendar day in UTC, whatever
        ' the local time zone.
        newerthen = DateSerial(newerthen.Year, newerthen.Month, newerthen.Day)
        Dim myad As String = String.Format("{0:yyyyMMdd}000000.0Z", newerthen)
        directorySearcher.Filter = "(&(objectClass=user)(objectCategory=person)(mail=*)(whenchanged>=" & myad & "))"

        directorySearcher.SearchScope = SearchScope.Subtree
        Dim searchResults As SearchResultCollection = directorySearcher.FindAll()
        Log.Debug(String.Format("GetAllUsers - Found {0} entries", searchResults.Count))
        If searchResults.Count > 0 Then
            For Each ouEntry As SearchResult In searchResults
                Try
                    ' getADValue yields "" for a user whose mail cannot be read, so "" can be
                    ' added once. Contains compares case-sensitively, so addresses differing only
                    ' in letter case are both kept.
                    Dim mymail As String = getADValue(ouEntry, "mail")
                    If Not result.Contains(mymail) Then
                        result.Add(mymail)
                    End If
                Catch ex As Exception
                    Log.[Error]("GetAllNewUsersNew ERROR User {0}", ex.Message)

                End Try

            Next
        End If
        ' rootEntry may be the shared _rootAdEntry from GetDirectoryObject. In that case it is
        ' left open for the other methods.
        searchResults.Dispose()
        directorySearcher.Dispose()
        directorySearcher = Nothing
        If rootEntry IsNot _rootAdEntry Then
            rootEntry.Close()


            rootEntry.Dispose()
        End If
        ' A forced collection after releasing the search objects frees the unmanaged directory
        ' handles they held without waiting for the next automatic collection.
        GC.Collect()

        GC.SuppressFinalize(searchResults)


        Return result
    End Function


    ''' <summary>
    ''' Turns one attribute of a search result into text. objectSid, matched case-insensitively,
    ''' becomes its string SID. A single value uses ToString, with byte arrays decoded as UTF-8.
    ''' Several values are joined with spaces in reverse order. A missing attribute has count 0 and
    ''' gives "", and any exception is logged and also gives "".
    ''' </summary>
    Function getADValue(ByVal ADResult As System.DirectoryServices.SearchResult, ByVal VarName As String) As String
        Dim RetStr As String = String.Empty
        Try

            If VarName.ToLower = "objectSID".ToLower Then
                Dim rawId = CType(ADResult.Properties(VarName)(0), Byte())
                Return SiDtoString(rawId)
            End If
            Dim cnt As Integer = ADResult.Properties(VarName).Count

            If cnt = 1 Then
                RetStr = ADResult.Properties(VarName)(0).ToString
                ' ToString on a byte array returns the type name "System.Byte[]", which is how
                ' binary values are detected; they are then decoded as UTF-8.
                If RetStr = "System.Byte[]" Then
                    Log.Debug("SB VARIABLE...  try to check: " & VarName & ": " & RetStr)
                    Try
                        Dim UserObject As Object
                        Dim UserType As Type

                        UserObject = ADResult.Properties(VarName)(0)

                        UserType = GetType(String)
                        Log.Debug(UserType.Name)
                        If Not TypeOf UserObject Is String Then
                            RetStr = System.Text.Encoding.UTF8.GetString(UserObject)
                            Try
                                ' These four decodings only feed the log, for comparison with the
                                ' UTF-8 result; RetStr keeps the UTF-8 text.
                                Dim stringAscii = System.Text.Encoding.ASCII.GetString(UserObject)
                                Dim stringUnicode = System.Text.Encoding.Unicode.GetString(UserObject)
                                Dim stringUtf7 = System.Text.Encoding.UTF7.GetString(UserObject)
                                Dim stringDefault = System.Text.Encoding.Default.GetString(UserObject)
                                Log.Debug("SB ASCII: " & VarName & ": " & stringAscii)
                                Log.Debug("SB UNICODE: " & VarName & ": " & stringUnicode)
                                Log.Debug("SB UTF7: " & VarName & ": " & stringUtf7)
                                Log.Debug("SB Default: " & VarName & ": " & stringDefault)

                            Catch exx As Exception
                                Log.[Error]("eX: " & exx.Message)
                            End Try

                        End If

                    Catch ex As Exception
                        Log.[Error]("SB VARIABLE...  ERROR: " & ex.ToString)
                    End Try
                End If
                Log.Debug(VarName & ": " & RetStr)
                Return RetStr

            ElseIf cnt > 1 Then

                ' The loop runs from the highest index down. Values v0, v1, v2 become "v2 v1 v0 ",
                ' and TrimEnd then removes the final space.
                For i = ADResult.Properties(VarName).Count - 1 To 0 Step -1
                    RetStr = RetStr & ADResult.Properties(VarName)(i).ToString & " "
                Next
                Log.Debug(VarName & ": " & RetStr.TrimEnd)

                Return RetStr.TrimEnd
            Else
                Return String.Empty
            End If

        Catch ex As Exception
            Log.[Error](VarName & ": " & ex.ToString)

            Return String.Empty

        End Try

    End Function


#End Region


    ''' <summary>
    ''' Checks the user to test if the user information is provided successfully.
    ''' </summary>
    ''' <param name="host">The host.</param>
    ''' <param name="domainPath">The domain path.</param>
    ''' <param name="user">The user.</param>
    ''' <param name="password">The password.</param>
    ''' <returns></returns>


    Private Function CheckAdController(ByVal host As String, ByVal domainPath As String, ByVal user As String, ByVal password As String) As Boolean


        Dim dmn, dmt As String

        If Not String.IsNullOrEmpty(host) Then


            dmn = String.Format("LDAP://{0}/{1}", host, domainPath)
            dmt = String.Format("LDAP://{0}/RootDSE", host)

        Else
            dmn = String.Format("LDAP://{0}", domainPath)
            dmt = String.Format("LDAP://{0}/RootDSE", domainPath)
        End If

        Try


            Using domain As New DirectoryEntry(dmn, user, password)
                ' A DirectoryEntry binds lazily; RefreshCache forces the domain bind now. The
                ' RootDSE entry binds when its Properties are first read.
                domain.RefreshCache()

                Using domainentry As New DirectoryEntry(dmt, user, password)

                    ' sets the domain configuration path
                    _domainConfigurationPath = domainEntry.Properties("configurationNamingContext")(0).ToString()
                    Log.Debug("domainConfigurationPath: " & _domainConfigurationPath)
                    ' sets the domain root path
                    _domainRootPath = domainEntry.Properties("defaultNamingContext")(0).ToString()
                    Log.Debug("domainRootPath: " & _domainRootPath)
                End Using


            End Using
            Return True


        Catch ex As Exception
            Return False
        End Try

    End Function


    Public Function GetDirectoryObject() As DirectoryEntry
        ' Every caller receives the same _rootAdEntry instance set by Init. Because the log line
        ' reads its Path, Init must have run.
        Log.Debug("GetDirectoryObject - RETURN: {0}", _rootAdEntry.Path)
        Return _rootAdEntry

    End Function

    Private Shared Function EscapeLdapFilterValue(ByVal value As String) As String
        ' Escapes the characters that are special in LDAP filter values as a backslash plus two
        ' hex digits, so input is matched literally. For example, "a*(b)" becomes "a\2a\28b\29".
        ' Each character is handled once, so the backslashes it inserts are not escaped again.
        ' Nothing gives "".
        If value Is Nothing Then Return String.Empty
        Dim sb As New System.Text.StringBuilder(value.Length)
        For Each c As Char In value
            Select Case c
                Case "\"c
                    sb.Append("\5c")
                Case "*"c
                    sb.Append("\2a")
                Case "("c
                    sb.Append("\28")
                Case ")"c
                    sb.Append("\29")
                Case ControlChars.NullChar
                    sb.Append("\00")
                Case Else
                    sb.Append(c)
            End Select
        Next
        Return sb.ToString()
    End Function

    Private Function GetProperty(ByVal entry As DirectoryEntry, ByVal propertyName As String) As String
        ' Only the first value is returned and any further values are ignored. An absent attribute
        ' gives "", so callers cannot tell it apart from an empty value.
        If entry.Properties.Contains(propertyName) Then
            Return entry.Properties(propertyName)(0).ToString()
        Else
            Return String.Empty
        End If
    End Function

    Private Function GetPropertyDate(ByVal entry As DirectoryEntry, ByVal propertyName As String) As Date
        ' An absent attribute gives Date.MinValue; a value that CDate cannot convert raises to the
        ' caller.
        If entry.Properties.Contains(propertyName) Then
            Return CDate(entry.Properties(propertyName)(0))
        Else
            Return date.MinValue
        End If
    End Function

    Private Function GetPropertyInteger(ByVal entry As DirectoryEntry, ByVal propertyName As String) As Integer
        ' Both an absent attribute and an unconvertible value give -1, so -1 cannot be told apart
        ' from a stored -1.
        If entry.Properties.Contains(propertyName) Then
            Try
                Return CInt(entry.Properties(propertyName)(0))
            Catch ex As Exception
                Return - 1
            End Try
        Else
            Return - 1
        End If
    End Function

    Private Function FetchGroup(ByVal entry As DirectoryEntry) As CIGroup

        ' Builds a CIGroup from name, description and DN, plus the extension attribute whose
        ' number is gSettings.hk.xtensionAttribut. Any exception is logged and Nothing is
        ' returned.
        Try
            Dim group As New CIGroup(GetProperty(entry, "name"))

            group.Description = GetProperty(entry, "description")
            group.DistinguishedName = GetProperty(entry, "distinguishedName")

            group.xDataX = GetProperty(entry, "extensionAttribute" & gSettings.hk.xtensionAttribut)

            Dim mystring As String = GetProperty(entry, "msExchHideFromAddressLists")
            If Not String.IsNullOrEmpty(mystring) Then
                ' CBool accepts the directory's "TRUE" and "FALSE" text. An absent value gives
                ' False, and any other text raises, making FetchGroup return Nothing.
                group.HideFromAddressLists = CBool(mystring)

            Else
                group.HideFromAddressLists = False
            End If

            Log.Debug("FetchGroup (xtnd): " & group.Name & " --- " & group.Description)


            Return group
        Catch ex As Exception
            Log.Error("LINE FetchGroup: " & ex.ToString())
            Return Nothing
        End Try

    End Function

    Private Function GetProperties(ByVal entry As DirectoryEntry, ByVal propertyName As String) As List(Of String)
        ' Collects every value as text. An absent attribute gives an empty list, never Nothing.
        Dim result = New List(Of String)()


        If entry.Properties.Contains(propertyName) Then
            For Each o As Object In entry.Properties(propertyName)
                result.Add(o.ToString())
            Next

        End If
        Return result
    End Function

    Private Function GetByteProperty(ByVal entry As DirectoryEntry, ByVal propertyName As String) As Byte()
        ' The first value is cast to a byte array; an absent attribute gives Nothing, which makes
        ' SiDtoString raise inside FetchTheUser's first Try.
        If entry.Properties.Contains(propertyName) Then
            Return CType(entry.Properties(propertyName)(0), Byte())
        Else
            Return Nothing
        End If
    End Function

    Private Function SiDtoString(ByVal sidBinary As Byte()) As String
        ' Reads the binary SID from offset 0 and returns its string form, such as "S-1-5-21-…".
        Return New System.Security.Principal.SecurityIdentifier(sidBinary, 0).ToString()
    End Function

    '
    ' Set a property on a user
    '


    Public Sub SetProperty(ByVal userDistinguishedName As String, ByVal propertyName As String, ByVal propertyValue As String)
        ' Add appends to the attribute's value collection and keeps existing values. CommitChanges
        ' writes the change, and Using releases the entry even when the commit raises.
        Using userEntry As DirectoryEntry = GetUserDirectoryEntry(userDistinguishedName)
            userEntry.Properties(propertyName).Add(propertyValue)
            userEntry.CommitChanges()
        End Using
    End Sub

    '
    ' Removes a property value from a user
    '


    Public Sub RemovePropertyValue(ByVal userDistinguishedName As String, ByVal propertyName As String, ByVal propertyValue As String)

        Using userEntry As DirectoryEntry = GetUserDirectoryEntry(userDistinguishedName)
            ' Remove drops only the value equal to propertyValue; RefreshCache then reloads the
            ' cache from the directory.
            userEntry.Properties(propertyName).Remove(propertyValue)

            userEntry.CommitChanges()
            userEntry.RefreshCache()
        End Using


    End Sub

    '
    ' Get user's directory entry
    '


    Private Function GetUserDirectoryEntry(ByVal userDistinguishedName As String) As DirectoryEntry
        ' Builds a serverless path from the DN and binds with the bare _userName and Secure
        ' authentication; the caller owns the entry and must dispose it.
        Return New DirectoryEntry("LDAP://" & userDistinguishedName, _userName, _password, AuthenticationTypes.Secure)
    End Function

    Private Function FetchSamAccountname(ByVal entry As DirectoryEntry) As OofUser

        ' Reads only sAMAccountName, so GetUserListOfGroup can look a user up in its cache before
        ' paying for a full FetchTheUser.
        Dim user As New OofUser(GetProperty(entry, "sAMAccountName"))
        Log.Debug($"FetchSamAccountname: {user.Login}")


        Return user

    End Function


    ''' <summary>
    ''' Copies a directory entry's attributes into a new OofUser. The first access to Properties
    ''' loads the cache that every later read uses. Failures inside the first Try blocks are
    ''' swallowed, but later reads, such as a non-boolean msExchHideFromAddressLists, raise to the
    ''' caller.
    ''' </summary>
    Private Function FetchTheUser(ByVal entry As DirectoryEntry) As OofUser

        Dim user As New OofUser(GetProperty(entry, "sAMAccountName"))
        Log.Debug($"FetchTheUser: {user.Login}")

        Try
            ' publicDelegates runs before the SID inside one Try, so a missing objectSid leaves
            ' ObjectSid unset while the delegates are already stored.
            user.PublicDelegates = GetProperties(entry, "publicDelegates")


            user.ObjectSid = SiDtoString(GetByteProperty(entry, "objectSid"))

        Catch ex As Exception
        End Try

        Try
            If CObj(GetPropertyDate(entry, "whenCreated")) IsNot Nothing Then

                ' For an absent attribute GetPropertyDate returns Date.MinValue, and that value is
                ' stored.
                user.whenCreated = GetPropertyDate(entry, "whenCreated")
                Log.Debug($"whenCreated: {user.whenCreated}")
            Else
                Log.Debug($"whenCreated is nothing! Set to: {Now}")
                user.whenCreated = Now
            End If


        Catch ex As Exception
            Log.Debug(ex.ToString)
        End Try
        Try
            If CObj(GetPropertyDate(entry, "whenChanged")) IsNot Nothing Then
                user.whenChanged = GetPropertyDate(entry, "whenChanged")
                Log.Debug($"whenChanged: {user.whenChanged}")
            Else
                Log.Debug($"whenChanged is nothing! Set to: {Now}")
                user.whenChanged = Now
            End If

        Catch ex As Exception
            Log.Debug(ex.ToString)
        End Try

        ' Read only when ReadDelegateBL is set. The list is cleared and then filled with every
        ' back-link DN in stored order. Properties of a missing attribute has count 0, so nothing
        ' is added.
        If ReadDelegateBL Then


            user.delegateBL.Clear()

            Try

                Dim xx As Integer
                xx = entry.Properties("msExchDelegateListBL").Count
                If xx = 1 Then
                    'kein Array
                    Dim dgl As String = entry.Properties("msExchDelegateListBL")(0).ToString
                    Log.Debug("read no ARRAY msExchDelegateListBL: " & dgl)
                    user.delegateBL.Add(dgl)
                ElseIf xx > 1 Then
                    Log.Debug("msExchDelegateListBL entry Properties Count = " & entry.Properties("msExchDelegateListBL").Count.ToString)
                    Dim fm As Integer = entry.Properties("msExchDelegateListBL").Count - 1
                    For i = 0 To fm
                        Dim dgl As String = entry.Properties("msExchDelegateListBL")(i).ToString
                        Log.Debug("read ARRAY msExchDelegateListBL " & i.ToString & " --- Entry: " & dgl)
                        user.delegateBL.Add(dgl)
                    Next
                Else
                    Log.Debug("msExchDelegateListBL entry Properties Count = " & " 0")
                End If

            Catch ex As Exception
                Log.Error("msExchDelegateListBL: " & ex.Message)
            End Try

        End If

        ' Same pattern for publicDelegatesBL, controlled by ReadPublicDelegatesBL.
        If ReadPublicDelegatesBL Then


            user.publicDelegatesBL.Clear()

            Try

                Dim xx As Integer
                xx = entry.Properties("publicDelegatesBL").Count
                If xx = 1 Then
                    'kein Array
                    Dim dgl As String = entry.Properties("publicDelegatesBL")(0).ToString
                    Log.Debug("read no ARRAY publicDelegatesBL: " & dgl)
                    user.publicDelegatesBL.Add(dgl)
                ElseIf xx > 1 Then
                    Log.Debug("publicDelegatesBL entry Properties Count = " & entry.Properties("publicDelegatesBL").Count.ToString)
                    Dim fm As Integer = entry.Properties("publicDelegatesBL").Count - 1
                    For i = 0 To fm
                        Dim dgl As String = entry.Properties("publicDelegatesBL")(i).ToString
                        Log.Debug("read ARRAY publicDelegatesBL " & i.ToString & " --- Entry: " & dgl)
                        user.publicDelegatesBL.Add(dgl)
                    Next
                Else
                    Log.Debug("publicDelegatesBL entry Properties Count = " & " 0")
                End If

            Catch ex As Exception
                Log.Error("publicDelegatesBL: " & ex.Message)
            End Try

        End If

        ' Converted as in FetchGroup: absent gives False, and text other than a boolean raises out
        ' of FetchTheUser.
        Dim mystring As String = GetProperty(entry, "msExchHideFromAddressLists")
        If Not String.IsNullOrEmpty(mystring) Then
            user.HideFromAddressLists = CBool(mystring)

        Else
            user.HideFromAddressLists = False
        End If
        user.DisplayName = GetProperty(entry, "displayName")


        user.Mail = GetProperty(entry, "mail")
        user.AltRecipient = GetProperty(entry, "altRecipient")
        Log.Debug(String.Format("FetchTheUser altrecipient: {0}", user.AltRecipient))


        user.givenName = GetProperty(entry, "givenname")
        user.sn = GetProperty(entry, "sn")
        user.initials = GetProperty(entry, "initials")
        user.Description = GetProperty(entry, "description")

        user.PhysicalDeliveryOfficeName = GetProperty(entry, "PhysicalDeliveryOfficeName")
        user.TelephoneNumber = GetProperty(entry, "telephoneNumber")
        ' Refilled with the full group DNs; a user with no memberOf values ends with an empty
        ' list.
        user.MemberOf.Clear()


        For Each o As Object In entry.Properties("memberOf")
            user.MemberOf.Add(o.ToString)
        Next


        Dim tmpProperty As Object


        ' Value is Nothing for no values, a single object for one value, and an object array for
        ' several, which is why there are three branches. For example, "111" and "222" become "111
        ' 222 ", keeping the trailing space.
        tmpProperty = entry.Properties("otherTelephone").Value
        If tmpProperty Is Nothing Then
            user.otherTelephone = ""
        ElseIf Not IsArray(tmpProperty) Then
            user.otherTelephone = tmpProperty.ToString()
        Else
            For Index As Integer = 0 To tmpProperty.GetUpperBound(0)
                user.otherTelephone = user.otherTelephone & tmpProperty(Index) & " "
            Next Index
        End If


        user.MailNickName = GetProperty(entry, "mailNickname")


        user.wWWHomepage = GetProperty(entry, "wWWHomepage")


        ' Unlike the phone lists, url puts a space only between values: "a" and "b" become "a b".
        tmpProperty = entry.Properties("url").Value
        If tmpProperty Is Nothing Then
            user.url = ""
        ElseIf Not IsArray(tmpProperty) Then
            user.url = tmpProperty.ToString()
        Else
            For Index As Integer = 0 To tmpProperty.GetUpperBound(0)
                user.url = user.url & tmpProperty(Index) & IIf(Index = tmpProperty.getupperbound(0), "", " ")


            Next Index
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

        tmpProperty = entry.Properties("otherHomePhone").Value
        If tmpProperty Is Nothing Then
            user.otherHomePhone = ""
        ElseIf Not IsArray(tmpProperty) Then
            user.otherHomePhone = tmpProperty.ToString()
        Else
            For Index As Integer = 0 To tmpProperty.GetUpperBound(0)
                user.otherHomePhone = user.otherHomePhone & tmpProperty(Index) & " "
            Next Index
        End If

        user.pager = GetProperty(entry, "pager")

        tmpProperty = entry.Properties("otherPager").Value
        If tmpProperty Is Nothing Then
            user.otherPager = ""
        ElseIf Not IsArray(tmpProperty) Then
            user.otherPager = tmpProperty.ToString()
        Else
            For Index As Integer = 0 To tmpProperty.GetUpperBound(0)
                user.otherPager = user.otherPager & tmpProperty(Index) & " "
            Next Index
        End If

        user.mobile = GetProperty(entry, "mobile")

        tmpProperty = entry.Properties("otherMobile").Value
        If tmpProperty Is Nothing Then
            user.otherMobile = ""
        ElseIf Not IsArray(tmpProperty) Then
            user.otherMobile = tmpProperty.ToString()
        Else
            For Index As Integer = 0 To tmpProperty.GetUpperBound(0)
                user.otherMobile = user.otherMobile & tmpProperty(Index) & " "
            Next Index
        End If

        user.FacsimileTelephoneNumber = GetProperty(entry, "facsimileTelephoneNumber")

        tmpProperty = entry.Properties("otherFacsimileTelephoneNumber").Value
        If tmpProperty Is Nothing Then
            user.otherFacsimileTelephoneNumber = ""
        ElseIf Not IsArray(tmpProperty) Then
            user.otherFacsimileTelephoneNumber = tmpProperty.ToString()
        Else
            For Index As Integer = 0 To tmpProperty.GetUpperBound(0)
                user.otherFacsimileTelephoneNumber = user.otherFacsimileTelephoneNumber & tmpProperty(Index) & " "
            Next Index
        End If

        user.ipPhone = GetProperty(entry, "ipPhone")


        tmpProperty = entry.Properties("otherIpPhone").Value
        If tmpProperty Is Nothing Then
            user.otherIpPhone = ""
        ElseIf Not IsArray(tmpProperty) Then
            user.otherIpPhone = tmpProperty.ToString()
        Else
            For Index As Integer = 0 To tmpProperty.GetUpperBound(0)
                user.otherIpPhone = user.otherIpPhone & tmpProperty(Index) & " "
            Next Index
        End If

        user.info = GetProperty(entry, "info")
        ' VB strings have no escape sequences, so this replaces the literal four characters
        ' backslash, r, backslash, n with a real line break before the text is split into lines.
        user.info = user.info.Replace("\r\n", Environment.NewLine)

        user.InfoArr = Split(user.info, Environment.NewLine)


        ' ReDim Preserve to upper bound 9 leaves exactly 10 lines. An info text of 3 lines fills
        ' indexes 0 to 2 and the loop sets 3 to 9 to "". With 12 lines, the last two are dropped.
        ReDim Preserve user.InfoArr(9)


        For Index = 0 To 9
            If user.InfoArr(Index) Is Nothing Then user.InfoArr(Index) = String.Empty
        Next


        user.title = GetProperty(entry, "title")
        user.preferredLanguage = GetProperty(entry, "preferredLanguage")
        user.department = GetProperty(entry, "department")
        user.company = GetProperty(entry, "company")
        user.manager = GetProperty(entry, "manager")
        user.cn = GetProperty(entry, "cn")
        user.DistinguishedName = GetProperty(entry, "distinguishedName")
        ' A "/" is escaped as "\/" so the DN can sit inside an LDAP path. The second Replace
        ' undoes the doubling of an existing escape: "x/y" becomes "x\/y", and "a\/b" passes
        ' through "a\\/b" back to "a\/b".
        user.DistinguishedName = user.DistinguishedName.replace("/", "\/").replace("\\/", "\/")
        user.personalTitle = GetProperty(entry, "personalTitle")
        user.extensionName = GetProperty(entry, "extensionName")

        ' OurDisplayName is built as "sn, givenName", using only the non-empty part when one is
        ' missing, or displayName when both are empty. The mail is then appended in brackets, so
        ' "S", "G" and "m@x" give "S, G [m@x]". GetUserByDistinguishedName and
        ' Get_UserBysAmAccountName take the bracketed part back out.
        If Not String.IsNullOrEmpty(user.sn) Then
            user.OurDisplayName = user.sn.Trim

        End If

        If Not String.IsNullOrEmpty(user.givenName) Then
            user.OurDisplayName = user.OurDisplayName & IIf(String.IsNullOrEmpty(user.sn), "", ", ") & user.givenName.Trim

        End If
        If String.IsNullOrEmpty(user.OurDisplayName) Then

            user.OurDisplayName = user.DisplayName
        End If
        user.OurDisplayName = user.OurDisplayName & " [" & GetProperty(entry, "mail") & "]"

        If GetProperty(entry, "deliverAndRedirect") <> "" Then
            ' Convert.ToBoolean accepts "TRUE" or "FALSE" in any letter case; an absent value
            ' gives False.
            user.DeliverAndRedirect = Convert.ToBoolean(GetProperty(entry, "deliverAndRedirect"))
        Else
            user.DeliverAndRedirect = False
        End If

        ' Slots 1 to 15 of xData match extensionAttribute1 to extensionAttribute15; slot 0 is not
        ' touched here.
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
    ''' Gets a user as OofUser based on their distinguished name.
    ''' </summary>
    ''' <param name="distinguishedName">The distinguished name.</param>
    ''' <returns></returns>


    Public Function GetUserByDistinguishedName(ByVal distinguishedName As String) As OofUser
        ' Accepts either a DN or a display string ending in "[...]". The text between the last "["
        ' and the following "]" is extracted; if it contains "@", the lookup goes through
        ' GetUserByMail. For example, "S, G [m@x]" becomes "m@x". Any other bracket content
        ' replaces the input and is bound as a DN.
        Dim resUser As String = distinguishedName
        Log.Debug("GetUserByDistinguishedName - distinguishedName: {0}", distinguishedName)
        If distinguishedName.LastIndexOf("[") > - 1 Then
            resUser = distinguishedName.Substring(distinguishedName.LastIndexOf("[") + 1)
            resUser = resUser.Substring(0, resUser.LastIndexOf("]"))
        Else

            resUser = String.Empty
        End If

        If Not String.IsNullOrEmpty(resUser) Then
            Log.Debug("GetUserByDistinguishedName - resUser: {0}", resUser)
            distinguishedName = resUser

            If distinguishedName.IndexOf("@") > -1 Then
                Return GetUserByMail(distinguishedName)

            End If
        End If

        distinguishedName = distinguishedName.Replace("-GravisZeichen-", "'")
        Dim userEntry As New DirectoryEntry("LDAP://" & IIf(Not String.IsNullOrEmpty(_adController), _adController & "/", "") & distinguishedName, _domainName & "\" & _userName, _password, AuthenticationTypes.Secure)

        userEntry.RefreshCache()
        Return FetchTheUser(userEntry)
    End Function

    Public Function GetUserByCompleteDistinguishedName(ByVal distinguishedName As String) As OofUser
        Dim userEntry As New DirectoryEntry(distinguishedName, _domainName & "\" & _userName, _password, AuthenticationTypes.Secure)

        userEntry.RefreshCache()

        Return FetchTheUser(userEntry)
    End Function

    Public Function GetForwardUserBysAmAccountName(user As UserPropertiesInfo) As String


        ' Returns the forward account's mail, or "" when UserFromAnyWhere finds no user. When the
        ' lookup raises, it returns user.ForwardDGN instead.
        Dim res As String = user.ForwardDGN

        Try


            Dim ForwardUser = UserFromAnyWhere.Instance.GetUserBysAmAccountName(user.ForwardsAMAccountName)

            If ForwardUser Is Nothing Then
                Return String.Empty

            Else
                Return ForwardUser.Mail
            End If
        Catch e1 As Exception
            Log.Debug(String.Format("ERROR - GetForwardUserBysAMAccountName CAN NOT GET USER ({0}) - ex: {1} ", user.ForwardsAMAccountName, e1.ToString))
            Return res
        End Try

    End Function

    ''' <summary>
    ''' Gets a user by sAM account name.
    ''' </summary>
    ''' <param name="sAmAccountNameOrEMail">The sam account name or e mail.</param>
    ''' <returns></returns>
    Public Function Get_UserBysAmAccountName(ByVal sAmAccountNameOrEMail As String) As OofUser
        ' Routes by the shape of the input. Bracket content always replaces the input; "cn=…" goes
        ' to the DN lookup; text containing "@" goes to the mail lookup; anything else is searched
        ' as sAMAccountName. For example, "S, G [jdoe]" is searched as "jdoe".
        Dim resUser As String = sAmAccountNameOrEMail
        Log.Debug("GetUserBysAMAccountName - Entry user: {0}", sAmAccountNameOrEMail)

        If sAmAccountNameOrEMail.LastIndexOf("[") > - 1 Then
            resUser = sAmAccountNameOrEMail.Substring(sAmAccountNameOrEMail.LastIndexOf("[") + 1)
            resUser = resUser.Substring(0, resUser.LastIndexOf("]"))
        Else

            resUser = String.Empty
        End If

        If Not String.IsNullOrEmpty(resUser) Then


            sAmAccountNameOrEMail = resUser
        End If
        Log.Debug("GetUserBysAMAccountName - ResUser: {0}", sAmAccountNameOrEMail)

        If sAmAccountNameOrEMail.ToLower.StartsWith("cn=") Then
            Return GetUserByDistinguishedName(sAmAccountNameOrEMail)


        ElseIf sAmAccountNameOrEMail.IndexOf("@") > - 1 Then
            Return GetUserByMail(sAmAccountNameOrEMail)
        End If
        Dim rootEntry As DirectoryEntry = Nothing

        If String.IsNullOrEmpty(UseOtherLdap) Or UseOtherLdap.ToLower.StartsWith("cn=") Then
            rootEntry = GetDirectoryObject()
        Else
            rootEntry = New DirectoryEntry("LDAP://" & UseOtherLdap)
            Log.Debug("GetUserBysAMAccountName - LDAP Param: {0}", UseOtherLdap)

        End If

        Dim directorySearcher = New DirectorySearcher()
        directorySearcher.PageSize = 9000
        directorySearcher.SearchRoot = rootEntry

        ' Escaping makes a "*" or a parenthesis in the input match literally instead of acting as
        ' a wildcard or filter syntax.
        directorySearcher.Filter = "(samAccountName=" & EscapeLdapFilterValue(sAmAccountNameOrEMail) & ")"


        directorySearcher.SearchScope = SearchScope.Subtree

        Log.Debug(String.Format("GetUserBysAMAccountName - Search for samAccountName: {0} ", sAmAccountNameOrEMail))
        Dim searchResults As SearchResultCollection = directorySearcher.FindAll()
        Log.Debug(String.Format("GetUserBysAMAccountName - Found {0} entries", searchResults.Count))
        If searchResults.Count > 0 Then


            ' Only the first hit is used; the method returns from inside the loop.
            For Each ouEntry As SearchResult In searchResults
                Log.Debug("GetUserBysAMAccountName - 1")
                Dim tmpEntry As DirectoryEntry = ouEntry.GetDirectoryEntry()
                Log.Debug("GetUserBysAMAccountName - 2")
                Dim myuser As OofUser = FetchTheUser(tmpEntry)

                Log.Debug("GetUserBysAMAccountName - 3")
                rootEntry.Close()
                searchResults.Dispose()
                Try


                    Log.Debug("GetUserBysAMAccountName - 4 " + myuser.Login)
                Catch ex As Exception
                    Log.Debug("EX GetUserBysAMAccountName - 4")
                End Try

                Return myuser

            Next
        End If
        searchResults.Dispose()
        rootEntry.Close()
        Return Nothing

    End Function

    ''' <summary>
    ''' Gets a user by their primary mail adress.
    ''' </summary>
    ''' <param name="mailadress">The mailadress.</param>
    ''' <returns></returns>

    Private Function GetUserByMail(ByVal mailadress As String) As OofUser
        Dim intReset As Integer = - 1

        Log.Debug("GetUserByMail - Domains: {0}", gSettings.hk.MoreDomains)

        Dim extDomains As String() = gSettings.hk.MoreDomains.Trim().Split(";"c)

        Dim tmpEtxDomains = New List(Of String)()
        For i As Integer = 0 To extDomains.Length - 1
            If Not String.IsNullOrEmpty(extDomains(i).Trim()) Then
                tmpEtxDomains.Add(extDomains(i))

            End If
        Next
        Dim xOtherLDap As String = String.Empty

        Do

            Dim rootEntry As DirectoryEntry

            If String.IsNullOrEmpty(UseOtherLdap) Or UseOtherLdap.ToLower.StartsWith("cn=") Then
                If String.IsNullOrEmpty(xOtherLDap) Then
                    rootEntry = GetDirectoryObject()
                Else
                    rootEntry = New DirectoryEntry("LDAP://" & xOtherLDap)
                    Log.Debug("GetUserByMail - xOtherLdap Param: {0}", xOtherLDap)

                End If

            Else
                rootEntry = New DirectoryEntry("LDAP://" & UseOtherLdap)
                Log.Debug("GetUserByMail - LDAP Param: {0}", UseOtherLdap)
            End If


            Dim directorySearcher = New DirectorySearcher()
            directorySearcher.PageSize = 9000
            directorySearcher.SearchRoot = rootEntry
            directorySearcher.Filter = "(mail=" & EscapeLdapFilterValue(mailadress) & ")"


            directorySearcher.SearchScope = SearchScope.Subtree
            Dim searchResults As SearchResultCollection = Nothing
            ' A search that raises, for example because an extra domain cannot be reached, is
            ' logged and treated like an empty result, which moves on to the next domain.
            Try
                searchResults = directorySearcher.FindAll()

            Catch ex As Exception
                Log.Debug("GetUserByMail: " & ex.ToString)
            End Try
            If searchResults IsNot Nothing Then
                Log.Debug(String.Format("GetUserByMail - Found {0} entries", searchResults.Count))
                If searchResults.Count > 0 Then

                    For Each ouEntry As SearchResult In searchResults

                        Log.Debug("GetUserByMail - 1")

                        Dim tmpEntry As DirectoryEntry = ouEntry.GetDirectoryEntry()
                        Log.Debug("GetUserByMail - 2")
                        Dim myuser As OofUser = FetchTheUser(tmpEntry)
                        Log.Debug("GetUserByMail - 3")
                        rootEntry.Close()
                        Try
                            Log.Debug("GetUserByMail - 4 " & myuser.Login & " Mail: " & myuser.Mail)
                        Catch ex As Exception
                            Log.Debug("EX GetUserByMail - 4")
                        End Try
                        Return myuser

                    Next
                    Exit Do

                Else
                    Try

                        If tmpEtxDomains.Count > 0 Then
                            intReset += 1
                            ' Caps the extra domains at indexes 0 to 10, so at most eleven are
                            ' tried.
                            If intReset > 10 Then return Nothing
                            xOtherLDap = tmpEtxDomains.Item(intReset)
                            Log.Debug(String.Format("CheckNextDomain count 0- {0}", xOtherLDap))

                        Else
                            Exit Do
                        End If

                    Catch ex As Exception
                        Log.Debug("GetUserByMail EX2: " & ex.ToString)
                        Exit Do
                    End Try


                End If
            Else
                Try

                    If tmpEtxDomains.Count > 0 Then
                        intReset += 1
                        If intReset > 10 Then return Nothing
                        xOtherLDap = tmpEtxDomains.Item(intReset)
                        Log.Debug(String.Format("CheckNextDomain - {0}", xOtherLDap))

                    Else
                        Exit Do
                    End If

                Catch ex As Exception
                    Log.Debug("GetUserByMail EX2: " & ex.ToString)
                    Exit Do
                End Try

            End If

        Loop


        Return Nothing

    End Function

    ''' <summary>
    ''' Builds the attribute list for a search. A fixed set comes first. jpegPhoto and
    ''' thumbnailPhoto are added unless the settings say not to save them. Then each non-empty
    ''' custom attribute name from mysettings is added, by index from 0 to AdAttributeLength minus
    ''' 1.
    ''' </summary>
    Private Function ADPropertiesToLoad(ByVal mysettings As clsCISignSettings) As String()
        Dim propertiesList As New List(Of String)
        propertiesList.AddRange({"sAMAccountName" _
                                    , "publicDelegates" _
                                    , "objectSid" _
                                    , "whenCreated" _
                                    , "whenChanged" _
                                    , "msExchDelegateListBL" _
                                    , "publicDelegatesBL" _
                                    , "msExchHideFromAddressLists" _
                                    , "altRecipient" _
                                    , "deliverAndRedirect" _
                                    , "middleName" _
                                    , "division" _
                                    , "displayName" _
                                    , "givenName" _
                                    , "sn" _
                                    , "initials" _
                                    , "description" _
                                    , "mail" _
                                    , "physicalDeliveryOfficeName" _
                                    , "telephoneNumber" _
                                    , "otherTelephone" _
                                    , "mailNickname" _
                                    , "wWWHomepage" _
                                    , "url" _
                                    , "streetAddress" _
                                    , "postOfficeBox" _
                                    , "l" _
                                    , "st" _
                                    , "postalCode" _
                                    , "CO" _
                                    , "C" _
                                    , "UserPrincipalName" _
                                    , "logonWorkstations" _
                                    , "profilePath" _
                                    , "scriptPath" _
                                    , "homeDirectory" _
                                    , "homeDrive" _
                                    , "homePhone" _
                                    , "otherHomePhone" _
                                    , "pager" _
                                    , "otherPager" _
                                    , "mobile" _
                                    , "otherMobile" _
                                    , "facsimileTelephoneNumber" _
                                    , "otherFacsimileTelephoneNumber" _
                                    , "ipPhone" _
                                    , "otherIpPhone" _
                                    , "info" _
                                    , "title" _
                                    , "department" _
                                    , "company" _
                                    , "manager" _
                                    , "cn" _
                                    , "distinguishedName" _
                                    , "personalTitle" _
                                    , "extensionName" _
                                    , "employeeType" _
                                    , "msExchAssistantName" _
                                    , "extensionAttribute1" _
                                    , "extensionAttribute2" _
                                    , "extensionAttribute3" _
                                    , "extensionAttribute4" _
                                    , "extensionAttribute5" _
                                    , "extensionAttribute6" _
                                    , "extensionAttribute7" _
                                    , "extensionAttribute8" _
                                    , "extensionAttribute9" _
                                    , "extensionAttribute10" _
                                    , "extensionAttribute11" _
                                    , "extensionAttribute12" _
                                    , "extensionAttribute13" _
                                    , "extensionAttribute14" _
                                    , "extensionAttribute15" _
                                    , "msExchHomeServerName" _
                                    , "departmentNumber" _
                                    , "destinationIndicator" _
                                    , "proxyAddresses" _
                                    , "memberOf"})

        If Not mysettings.INI_5_NotSavejpegPhoto Then propertiesList.Add("jpegPhoto")
        If Not mysettings.INI_5_NotSaveThumnail Then propertiesList.Add("thumbnailPhoto")

        propertiesList.Add("publicDelegatesBL")

        For i As Integer = 0 To mysettings.AdAttributeLength - 1
            If Not String.IsNullOrEmpty(mysettings(i)) Then propertiesList.Add(mysettings(i))
        Next


        Return propertiesList.ToArray()
    End Function

#Region "groups"


    ''' <summary>
    ''' Gets all Group-Users.
    ''' </summary>
    ''' <param name="allUsers"></param>
    ''' <returns></returns>
    Public Function GetUserListOfGroup(ByVal group As CIGroup, ByVal allUsers As SortedList(Of String, OofUser)) As List(Of OofUser)

        ' Returns mail-enabled person users whose memberOf equals the group's DN, so only direct
        ' members match. Each hit is reused from allUsers by login when present, otherwise fully
        ' fetched, and kept only if CheckForAddUser accepts it. An exception ends the scan and
        ' returns the users collected so far.
        Dim userList As New List(Of OofUser)
        Try
            Log.Debug("GetUserListOfGroup - Searching mail-enabled users for group {0}", group.Name)
            'Searching for user accounts only
            'based on universal/global group membership

            Dim rootEntry As DirectoryEntry

            If String.IsNullOrEmpty(UseOtherLdap) Then
                rootEntry = GetDirectoryObject()
            Else
                rootEntry = New DirectoryEntry("LDAP://" & UseOtherLdap)
                Log.Debug("GetUserListOfGroup - LDAP Param: {0}", UseOtherLdap)

            End If

            Dim directorySearcher = New DirectorySearcher()
            directorySearcher.PageSize = 9000
            directorySearcher.SearchRoot = rootEntry


            Dim mymail As String = "(mail=*)"

            ' The group DN is escaped because DNs can contain parentheses or backslashes that
            ' would otherwise break the filter.
            directorySearcher.Filter = "(&(objectClass=user)(objectCategory=person)(memberOf=" & EscapeLdapFilterValue(group.DistinguishedName) & ")" & mymail & ")"

            Log.Debug("Search filter: {0}", directorySearcher.Filter)

            directorySearcher.SearchScope = SearchScope.Subtree
            Dim searchResults As SearchResultCollection = directorySearcher.FindAll()
            Log.Debug(String.Format("Found {0} entries", searchResults.Count))
            For Each ouEntry As SearchResult In searchResults
                Dim entry As DirectoryEntry = ouEntry.GetDirectoryEntry()

                Dim myuser As OofUser = FetchSamAccountname(entry)
                Dim user As OofUser = Nothing
                ' allUsers is keyed by login, so a cached user skips a second FetchTheUser on the
                ' same entry.
                If allUsers.ContainsKey(myuser.Login) Then
                    user = allUsers(myuser.Login)
                Else
                    user = FetchTheUser(entry)

                End If
                If CheckForAddUser(user) Then

                    userList.Add(user)
                    Log.Debug("User {0} added", user.Login)
                Else
                    Log.Debug("User {0} not added", user.Login)

                End If
            Next
        Catch ex As Exception
            Log.[Error]("GetUserListOfGroup {0}", ex.Message)

        End Try

        Return userList
    End Function

#End Region


    Public Sub SetForwardingAddressForUser(ByVal user As OofUser, ByVal forwardUser As String, Optional ByVal deliverAndRedirect As Boolean = False)
        Dim userEntry As New DirectoryEntry("LDAP://" & IIf(Not String.IsNullOrEmpty(_adController), _adController & "/", "") & user.DistinguishedName, _domainName & "\" & _userName, _password, AuthenticationTypes.Secure)
        userEntry.RefreshCache()

        If userEntry.Properties.Contains("altRecipient") Then
            userEntry.Properties("altRecipient").Clear()
        End If

        If userEntry.Properties.Contains("deliverAndRedirect") Then
            userEntry.Properties("deliverAndRedirect").Clear()
        End If
        Dim tmpforwarduser = Get_UserBysAmAccountName(forwardUser)

        Dim distinguishedName = tmpforwarduser.DistinguishedName

        If Not String.IsNullOrEmpty(distinguishedName) Then

            userEntry.Properties("altRecipient").Add(distinguishedName)
            ' deliverAndRedirect is written only together with a forward target, as the text
            ' "TRUE"; otherwise it stays cleared.
            If deliverAndRedirect Then
                userEntry.Properties("deliverAndRedirect").Add("TRUE")
            End If

        End If


        userEntry.CommitChanges()
        userEntry.Close()

    End Sub


    Public Sub ResetForwardingAddressForUser(ByVal user As OofUser)

        ' Clears both forwarding attributes in one commit; failures are logged instead of thrown.
        Try

            Dim userEntry As New DirectoryEntry("LDAP://" & IIf(Not String.IsNullOrEmpty(_adController), _adController & "/", "") & user.DistinguishedName, _domainName & "\" & _userName, _password, AuthenticationTypes.Secure)

            userEntry.RefreshCache()


            If userEntry.Properties.Contains("altRecipient") Then
                userEntry.Properties("altRecipient").Clear()
            End If

            If userEntry.Properties.Contains("deliverAndRedirect") Then
                userEntry.Properties("deliverAndRedirect").Clear()
            End If

            userEntry.CommitChanges()
            userEntry.Close()
        Catch ex As Exception
            Log.[Error]("ResetForwardingAddressForUser {0}", ex.Message)

        End Try

    End Sub


    Public Function GetGroupByName(ByVal groupName As String) As CIGroup

        ' Finds the first group whose cn equals the escaped name, using FindOne. It returns
        ' Nothing when no group matches and logs that as an error.
        Log.Trace("GetGroupByName - {0}", groupName)
        Dim rootEntry As DirectoryEntry

        If String.IsNullOrEmpty(UseOtherLdap) Then
            rootEntry = GetDirectoryObject()
        Else
            rootEntry = New DirectoryEntry("LDAP://" & UseOtherLdap)
            Log.Debug("GetGroupByName - LDAP Param: {0}", UseOtherLdap)
        End If
        Log.Trace("GetGroupByName1")

        Dim directorySearcher = New DirectorySearcher() With {.PageSize = 9000, .SearchRoot = rootEntry}
        Log.Debug("GetGroupByName2:" & groupName)
        directorySearcher.Filter = "(&(objectClass=group)(cn=" & EscapeLdapFilterValue(groupName) & "))"


        directorySearcher.SearchScope = SearchScope.Subtree
        Dim ouEntry As SearchResult = directorySearcher.FindOne()

        If ouEntry IsNot Nothing Then
            Dim theGroup As CIGroup = FetchGroup(ouEntry.GetDirectoryEntry())
            Return theGroup
        Else
            Log.Error("GetGroupByName RETURN Nothing:" & groupName)

        End If


        Return Nothing
    End Function

#Region "users"


    Private Function GetAllExchangeServerUsers() As List(Of OofUser)
        ' Collects person users with a mail value, each fully fetched and kept only if
        ' CheckForAddUser accepts it. Failures on one user are logged and that user is skipped. A
        ' failure of the whole search returns whatever was collected.
        Dim groupUsers = New List(Of OofUser)()
        Try
            Log.Debug("GetAllExchangeServerUsers - Searching mail-enabled users for Exchange Server {0}", _exchangeServer)
            'Searching for user accounts only

            Dim rootEntry As DirectoryEntry

            If String.IsNullOrEmpty(UseOtherLdap) Then
                rootEntry = GetDirectoryObject()
            Else
                rootEntry = New DirectoryEntry("LDAP://" & UseOtherLdap)
                Log.Debug("GetAllExchangeServerUsers - Searching mail-enabled users LDAP Param: {0}", UseOtherLdap)
            End If

            Dim directorySearcher = New DirectorySearcher()
            directorySearcher.PageSize = 9000
            directorySearcher.SearchRoot = rootEntry

            If Not String.IsNullOrEmpty(MyDefinedGroups) Then
                ' Erkennung für Sonderbehandlung von Mitarbeiterlisten  (ownaddresslists)

                Dim xDefinedGroupsArr = MyDefinedGroups.Split(";")
                Dim Hg As Integer = 0
                For Hg = 0 To xDefinedGroupsArr.GetUpperBound(0) - 1 Step 2
                    directorySearcher.Filter = xDefinedGroupsArr(Hg + 1)
                Next

            Else


            Dim mymail As String = String.Empty

            mymail = "(mail=*)"
            ' This variable is empty, so the filter resolves to
            ' "(&(objectClass=user)(objectCategory=person)(mail=*))".
            Dim deactivatedUserAccountsFilter As String = String.Empty
            ' neue UserFilter Abfrage
            directorySearcher.Filter = "(&(objectClass=user)(objectCategory=person)" & deactivatedUserAccountsFilter & mymail & ")"

            End If
            Log.Debug("GetAllExchangeServerUsers - Search filter: {0}", directorySearcher.Filter)

            directorySearcher.SearchScope = SearchScope.Subtree
            Dim searchResults As SearchResultCollection = directorySearcher.FindAll()
            Log.Debug(String.Format("GetAllExchangeServerUsers - Found {0} entries", searchResults.Count))


            If searchResults.Count > 0 Then
                Dim mycounter As Integer = 0


                For Each ouEntry As SearchResult In searchResults

                    ' DoEvents keeps the UI responsive during a long scan. The counter starts at
                    ' 0, so it fires on result 1, resets to 20 and counts down, firing again on
                    ' results 21, 41 and so on.
                    If mycounter <= 0 Then
                        Application.DoEvents()
                        mycounter = 20
                    End If

                    mycounter -= 1

                    Try
                        Dim tmpEntry As DirectoryEntry
                        tmpEntry = ouEntry.GetDirectoryEntry()

                        Log.Debug("Fetch User {0}", tmpEntry.Path)
                        Dim user As OofUser = FetchTheUser(tmpEntry)
                        If CheckForAddUser(user) Then

                            groupUsers.Add(user)
                            Log.Debug("User {0} added", user.Login)
                        Else
                            Log.Debug("User {0} not added", user.Login)
                        End If
                    Catch ex As Exception
                        Log.Error("LINE GetAllExchangeServerUsers: " & ex.ToString())
                    End Try

                Next
            End If
            rootEntry.Close()

            Log.Debug("")

        Catch ex As Exception
            Log.Debug("ERROR: " & ex.ToString)


        End Try

        Return groupUsers


    End Function

#End Region

#Region "CIGroups"

    Public Function GetAllGroupsNew() As List(Of CIGroup)
        ' The list always starts with the all-users group, named from INI_AllUsersGroup and filled
        ' with every user from GetAllExchangeServerUsers. Each directory group then takes the
        ' subset of those users that CheckIfUserInMemberOrOU places in it. A group is kept only
        ' when it gains users and its xDataX is not "-".
        Dim groupList As New List(Of CIGroup)

        Dim AllusersGroup = New CIGroup(mysettingsoof.INI_AllUsersGroup)

        groupList.Add(AllusersGroup)
        AllusersGroup.Users.AddRange(GetAllExchangeServerUsers())

        Dim rootEntry As DirectoryEntry

        If String.IsNullOrEmpty(UseOtherLdap) Then
            Log.Trace("GetAllGroupsNew 1a")
            rootEntry = GetDirectoryObject()
        Else
            Log.Trace("GetAllGroupsNew 1b")
            rootEntry = New DirectoryEntry("LDAP://" & UseOtherLdap)
            Log.Debug("GetAllGroupsNew - LDAP Param: {0}", UseOtherLdap)
        End If
        Dim directorySearcher As New DirectorySearcher() With {.PageSize = 9000}
        Log.Trace("GetAllGroupsNew 2")
        directorySearcher.SearchRoot = rootEntry

        directorySearcher.Filter = "(objectClass=group)"
        directorySearcher.SearchScope = SearchScope.Subtree
        Log.Trace("GetAllGroupsNew 3")

        Dim searchResults As SearchResultCollection = directorySearcher.FindAll()
        Log.Debug("GetAllGroupsNew 4 results count: {0} ", searchResults.Count)

        If searchResults.Count > 0 Then
            For Each ouEntry As SearchResult In searchResults

                Dim entry As DirectoryEntry = ouEntry.GetDirectoryEntry()

                Dim group As CIGroup = FetchGroup(entry)
                Log.Debug("GetAllGroupsNew Group: {0} - AllusersGroup count {1}", group.Name, AllusersGroup.Users.Count - 1)
                ' Takes the first RDN value of the group's DN: "CN=Sales,OU=Groups,DC=corp"
                ' becomes "Sales". A DN not starting with "cn=" keeps its prefix, as in
                ' "OU=Sales".
                Dim groupOU As String = group.DistinguishedName.Split(",")(0)
                If group.DistinguishedName.ToLower.StartsWith("cn=") Then
                    groupOU = groupOU.Substring(3)
                End If
                For Each suser As OofUser In AllusersGroup.Users
                    If CheckIfUserInMemberOrOU(suser, groupOU) Then

                        Log.Debug("User {0} is member of {1}", suser.Login, group.DistinguishedName)
                        Dim addUser As Boolean = True
                        ' A hidden group excludes its users unless xDataX is "+". An empty mail
                        ' always excludes, because that test runs last. For example, a hidden
                        ' group with "+" adds a user who has a mail address but not one without.
                        If group.HideFromAddressLists Then
                            log.debug("Group {0} is HideFromAddressLists", group.name)
                            addUser = False
                        End If
                        If group.xDataX = "+" Then addUser = True
                        If String.IsNullOrEmpty(suser.Mail) Then
                            Log.Debug("User {0} not added because EMPTY Mail Adress",suser.Login)
                            addUser = False
                        End If
                        If addUser Then
                            Log.Trace("User {0} is added to Group", suser.Login)
                            group.Users.Add(suser)
                        Else
                            Log.Debug("User {0} is not added to this Group", suser.Login)
                        End If
                    Else
                        Log.Trace("User {0} is NOT a member of {1}", suser.Login, group.DistinguishedName)
                    End If
                Next

                ' xDataX "-" drops a group even when it has members.
                If group.Users.Count > 0 Then
                    If group.xDataX <> "-" Then
                        groupList.Add(group)
                    Else
                        Log.Debug("xDataX = -")
                    End If
                Else
                    Log.Debug("Users count = 0")
                End If
            Next
        End If

        rootEntry.Close()

        Return groupList

    End Function

    Public Function GetAllOUs() As List(Of String)
        ' Returns the full ADsPath of every organizational unit; the path includes the server part
        ' when the search root had one.
        Dim ouList As List(Of String) = New List(Of String)()

        Dim rootEntry As DirectoryEntry


        If String.IsNullOrEmpty(UseOtherLdap) Then
            rootEntry = GetDirectoryObject()
        Else
            rootEntry = New DirectoryEntry("LDAP://" & UseOtherLdap)
            Log.Debug("GetAllGroupsNew - LDAP Param: {0}", UseOtherLdap)
        End If

        Dim directorySearcher = New DirectorySearcher()
        directorySearcher.PageSize = 9000
        directorySearcher.SearchRoot = rootEntry
        directorySearcher.Filter = "(objectClass=organizationalUnit)"
        directorySearcher.SearchScope = SearchScope.Subtree

        Dim searchResults As SearchResultCollection = directorySearcher.FindAll()

        If searchResults.Count > 0 Then
            For Each ouEntry As SearchResult In searchResults

                Dim entry As DirectoryEntry = ouEntry.GetDirectoryEntry()

                ouList.Add(entry.Path)

                entry.Close()

            Next
        End If

        rootEntry.Close()
        Return ouList
    End Function

    ''' <summary>
    ''' Get all users
    ''' </summary>
    ''' <returns>List(Of OofUser)</returns>


    Public Function GetAllUsers() As List(Of OofUser)
        ' Returns mail-enabled person users sorted by sn, keeping those accepted by
        ' CheckForAddUserWithoutExtensionAttribut rather than CheckForAddUser. Any exception
        ' returns the users collected so far.
        Dim userList As New List(Of OofUser)
        Try

            Dim rootEntry As DirectoryEntry

            If String.IsNullOrEmpty(UseOtherLdap) Then
                rootEntry = GetDirectoryObject()
            Else
                rootEntry = New DirectoryEntry("LDAP://" & UseOtherLdap)
                Log.Debug("GetAllUsers - LDAP Param: {0}", UseOtherLdap)
            End If
            Dim directorySearcher = New DirectorySearcher()
            directorySearcher.PageSize = 9000

            directorySearcher.SearchRoot = rootEntry
            directorySearcher.Sort.PropertyName = "sn"
            directorySearcher.Sort.Direction = SortDirection.Ascending
            directorySearcher.Filter = "(&(objectClass=user)(objectCategory=person)(mail=*))"

            directorySearcher.SearchScope = SearchScope.Subtree
            Dim searchResults As SearchResultCollection = directorySearcher.FindAll()
            Log.Debug(String.Format("GetAllUsers - Found {0} entries", searchResults.Count))

            If searchResults.Count > 0 Then

                For Each ouEntry As SearchResult In searchResults

                    Dim user As OofUser = FetchTheUser(ouEntry.GetDirectoryEntry())
                    If CheckForAddUserWithoutExtensionAttribut(user) Then
                        userList.Add(user)
                        Log.Debug("User {0} added", user.Login)
                    Else
                        Log.Debug("User {0} not added", user.Login)
                    End If

                Next
            End If

            rootEntry.Close()
            Return userList
        Catch ex As Exception
            Log.Error("GetAllUsers: " + ex.ToString())
            Return userList
        End Try
    End Function


    Public Function GetAllUsersSortedKey() As SortedList(Of String, OofUser)
        ' Same query as GetAllUsers but keyed by login with CheckForAddUser. SortedList keeps key
        ' order, so the server's sn order is lost. A duplicate login makes Add raise, which ends
        ' the scan and returns what was collected.
        Dim userList As New SortedList(Of String, OofUser)
        Try

            Dim rootEntry As DirectoryEntry

            If String.IsNullOrEmpty(UseOtherLdap) Then
                rootEntry = GetDirectoryObject()
            Else
                rootEntry = New DirectoryEntry("LDAP://" & UseOtherLdap)
                Log.Debug("GetAllUsersSortedKey - LDAP Param: {0}", UseOtherLdap)

            End If

            Dim directorySearcher = New DirectorySearcher()
            directorySearcher.PageSize = 9000

            directorySearcher.SearchRoot = rootEntry
            directorySearcher.Sort.PropertyName = "sn"
            directorySearcher.Sort.Direction = SortDirection.Ascending
            directorySearcher.Filter = "(&(objectClass=user)(objectCategory=person)(mail=*))"

            directorySearcher.SearchScope = SearchScope.Subtree
            Dim searchResults As SearchResultCollection = directorySearcher.FindAll()
            Log.Debug(String.Format("GetAllUsers - Found {0} entries", searchResults.Count))

            If searchResults.Count > 0 Then
                For Each ouEntry As SearchResult In searchResults
                    Dim user As OofUser = FetchTheUser(ouEntry.GetDirectoryEntry())
                    If CheckForAddUser(user) Then
                        userList.Add(user.Login, user)
                        Log.Debug("User {0} added", user.Login)
                    Else
                        Log.Debug("User {0} not added", user.Login)
                    End If

                Next
            End If
            rootEntry.Close()

            Return userList
        Catch ex As Exception
            Log.Error("GetAllUsers: " + ex.ToString())
            Return userList
        End Try
    End Function

    ''' <summary>
    ''' Keeps only the first RDN of strGroup, so "CN=Sales,OU=G,DC=corp" becomes "CN=Sales". Text
    ''' without a comma makes Substring raise, and the empty Catch keeps it whole. The result is
    ''' used unescaped as the filter "(CN=Sales)". Every member DN is rebound with the process
    ''' identity to read sAMAccountName, then resolved in full and kept only if CheckForAddUser
    ''' accepts it.
    ''' </summary>
    Public Function GetCnGroupMembersSortedKey(strGroup As String) As SortedList(Of String, OofUser)
        Dim result = New SortedList(Of String, OofUser)
        Try
            Dim DirEntry As DirectoryEntry = GetDirectoryObject()

            Try

                'this needs to be just the OU/CN part of the root domain
                strGroup = strGroup.Substring(0, strGroup.ToLower.IndexOf(","))

            Catch ex As Exception

            End Try
            Dim myra = New DirectorySearcher(DirEntry, "(" & strGroup & ")") With {.PageSize = 9000}
            Dim results As SearchResultCollection = myra.FindAll()


            For Each myResult As SearchResult In results
                Dim properties As ResultPropertyCollection = myResult.Properties

                For Each member As String In properties("member")

                    'you need to rebind to the entry to get the member's attributes though
                    'if you're pulling from the Global Catalog, you need to get an entry in a specific domain 

                    Dim memberEntry = New DirectoryEntry("LDAP://" & member)

                    Dim objSamAccountName As Object = memberEntry.Properties("sAMAccountName").Value
                    If objSamAccountName IsNot Nothing Then

                        Dim myuser As OofUser = Get_UserBysAmAccountName(CStr(objSamAccountName))
                        ' A login that cannot be resolved is skipped, and members without a
                        ' sAMAccountName, such as contacts, are skipped earlier.
                        If myuser Is Nothing Then Continue For
                        If CheckForAddUser(myuser) Then

                            result.Add(myuser.Login, myuser)
                            Log.Debug("User {0} added", myuser.Login)
                        Else
                            Log.Debug("User {0} not added", myuser.Login)
                        End If

                    End If

                Next

            Next

        Catch ex As Exception
            Log.Error("GetCnGroupMembersSortedKey:" & ex.Message)
        End Try

        Return result

    End Function
#End Region

#Region "gets"

    ''' <summary>
    ''' Without an AD connection, the lookup goes through gSettings.cWS and returns that user's
    ''' MemberOf. Otherwise the user is searched by mail when the text contains "@", or by
    ''' sAMAccountName, loading only MemberOf. When nothing matches, FindOne returns Nothing, the
    ''' loop raises, and the empty Catch leaves the list empty.
    ''' </summary>
    Public Function GetUserMemberOf(searchUserName As String) As List(Of String)
        Dim memberOf As New List(Of String)
        If Not ADConnected Then
            Dim ouser As OofUser = gSettings.cWS.Get_GALUserBysAMAccountName(searchUserName)
            If ouser IsNot Nothing Then
                memberOf = ouser.MemberOf
            End If

        Else


            Dim directorySearcher As DirectorySearcher = Nothing

            Try
                Dim rootEntry As DirectoryEntry

                If String.IsNullOrEmpty(UseOtherLdap) Then
                    rootEntry = GetDirectoryObject()
                Else
                    rootEntry = New DirectoryEntry("LDAP://" & UseOtherLdap)
                    Log.Debug("GetAllUsers_And_Groups - LDAP Param: {0}", UseOtherLdap)
                End If
                directorySearcher = New DirectorySearcher With {.PageSize = 9000, .SearchRoot = rootEntry}

                If searchUserName.IndexOf("@") > - 1 Then
                    directorySearcher.Filter = "(&(objectClass=User) (mail=" & EscapeLdapFilterValue(searchUserName) & "))"

                Else
                    directorySearcher.Filter = "(&(objectClass=User) (sAMAccountName=" & EscapeLdapFilterValue(searchUserName) & "))"
                End If


                directorySearcher.PropertiesToLoad.Add("MemberOf")



                Dim sr As SearchResult = directorySearcher.FindOne()

                For i As Integer = 0 To sr.Properties("MemberOf").Count - 1
                    Dim myGroup As String = sr.Properties("MemberOf")(i).ToString
                    myGroup = myGroup.ToLower
                    ' Each group DN is lowercased, its "cn=" prefix is removed and the rest is cut
                    ' at the first comma. For example, "CN=Sales,OU=G,DC=corp" becomes "sales".
                    memberOf.Add(myGroup.Substring(3, myGroup.IndexOf(",") - 3))
                Next


            Catch ex As Exception


            Finally
                directorySearcher.Dispose()


            End Try
        End If

        Return memberOf
    End Function


    Public Function GetAllUsers_And_Groups() As List(Of OofUser)
        ' First collects mail-enabled person users sorted by sn and filtered by CheckForAddUser.
        ' It then searches mail-enabled groups, turns each into an OofUser with FetchGroupAsUser
        ' and appends those that CheckForAddUser accepts. Any outer exception returns what was
        ' collected so far.
        Dim userList As New List(Of OofUser)
        Try

            Dim rootEntry As DirectoryEntry

            If String.IsNullOrEmpty(UseOtherLdap) Then
                rootEntry = GetDirectoryObject()
            Else
                rootEntry = New DirectoryEntry("LDAP://" & UseOtherLdap)
                Log.Debug("GetAllUsers_And_Groups - LDAP Param: {0}", UseOtherLdap)
            End If
            Dim directorySearcher = New DirectorySearcher()
            directorySearcher.PageSize = 9000

            directorySearcher.SearchRoot = rootEntry
            directorySearcher.Sort.PropertyName = "sn"
            directorySearcher.Sort.Direction = SortDirection.Ascending
            directorySearcher.Filter = "(&(objectClass=user)(objectCategory=person)(mail=*))"

            directorySearcher.SearchScope = SearchScope.Subtree
            Dim searchResults As SearchResultCollection = directorySearcher.FindAll()
            Log.Debug(String.Format("GetAllUsers_And_Groups - Found {0} entries", searchResults.Count))

            If searchResults.Count > 0 Then
                For Each ouEntry As SearchResult In searchResults
                    Try
                        Dim user As OofUser = FetchTheUser(ouEntry.GetDirectoryEntry())
                        If CheckForAddUser(user) Then
                            userList.Add(user)
                            Log.Debug("User {0} added", user.Login)
                        Else
                            Log.Debug("User {0} not added", user.Login)
                        End If
                    Catch ex As Exception
                        Log.Error("1 GetAllUsers_And_Groups: {0}", ex.Message)
                    End Try
                Next
            End If
            rootEntry.Close()

            directorySearcher.SearchRoot = rootEntry
            directorySearcher.Filter = "(&(objectClass=group)(mail=*))"
            directorySearcher.SearchScope = SearchScope.Subtree
            searchResults = directorySearcher.FindAll()

            If searchResults.Count > 0 Then
                For Each ouEntry As SearchResult In searchResults
                    Dim entry As DirectoryEntry = ouEntry.GetDirectoryEntry()
                    FetchGroup(entry)
                    Dim groupUser As OofUser = FetchGroupAsUser(ouEntry.GetDirectoryEntry())
                    If CheckForAddUser(groupUser) Then
                        userList.Add(groupUser)
                        Log.Debug("User {0} added", groupUser.Login)
                    Else
                        Log.Debug("User {0} not added", groupUser.Login)
                    End If
                    entry.Close()
                Next
            End If
            rootEntry.Close()

            Return userList
        Catch ex As Exception
            Log.Error("GetAllUsers_And_Groups: " + ex.ToString())
            Return userList
        End Try
    End Function


    Private Function FetchGroupAsUser(ByVal entry As DirectoryEntry) As OofUser

        Try
            Dim user As New OofUser(GetProperty(entry, "sAMAccountName"))

            user.Description = GetProperty(entry, "description")
            user.OurDisplayName = GetProperty(entry, "name")
            user.sn = GetProperty(entry, "sAMAccountName")
            user.DistinguishedName = GetProperty(entry, "distinguishedName")
            user.DistinguishedName = user.DistinguishedName.replace("/", "\/").replace("\\/", "\/")

            user.Mail = GetProperty(entry, "mail")

            user.xData(gSettings.hk.xtensionAttribut) = GetProperty(entry, "extensionAttribute" & gSettings.hk.xtensionAttribut)



            Dim mystring As String = GetProperty(entry, "msExchHideFromAddressLists")
            If Not String.IsNullOrEmpty(mystring) Then
                user.HideFromAddressLists = CBool(mystring)

            Else
                user.HideFromAddressLists = False
            End If
            Log.Debug("FetchGroupAsUser: " & user.Login)


            Return user
        Catch ex As Exception
            Log.Error("LINE FetchGroup: " & ex.ToString())
            Return Nothing
        End Try

    End Function


    ''' <summary>
    ''' Gets the cn groups to tree view.
    ''' </summary>
    ''' <returns></returns>


    Public Function GetAllCnGroupsNew(ldap As String) As List(Of CIGroup)
        ' Returns a one-element list holding the all-users group. Its users come from
        ' GetAllExchangeServerUsers, followed by each member login of the given group, resolved
        ' again. A login that cannot be resolved adds a Nothing entry.
        Dim groupList As New List(Of CIGroup)

        Dim AllusersGroup = New CIGroup(mysettingsoof.INI_AllUsersGroup)
        Log.Debug("ADD Group: " & mysettingsoof.INI_AllUsersGroup)

        groupList.Add(AllusersGroup)
        AllusersGroup.Users.AddRange(GetAllExchangeServerUsers())
        ' A user already in the all-users list can be added a second time.
        Dim x As List(Of String) = GetCnGroupMembers(ldap)
        For i = 0 To x.Count - 1
            AllusersGroup.Users.Add(Get_UserBysAmAccountName(x.Item(i)))

        Next
        Return groupList
    End Function
    ''' <summary>
    ''' Gets the cn group members.
    ''' </summary>
    ''' <param name="strGroup">The string group.</param>
    ''' <returns></returns>


    Public Function GetCnGroupMembers(strGroup As String) As List(Of String)
        ' Same group lookup and first-RDN trimming as GetCnGroupMembersSortedKey, but it returns
        ' the raw sAMAccountName values, duplicates included, with no filtering. An exception ends
        ' the scan and returns what was collected.
        Dim result = New List(Of String)()
        Try
            Dim DirEntry As DirectoryEntry = GetDirectoryObject()

            Try

                'this needs to be just the OU/CN part of the root domain
                strGroup = strGroup.Substring(0, strGroup.ToLower.IndexOf(","))

            Catch ex As Exception

            End Try
            Dim myra = New DirectorySearcher(DirEntry, "(" & strGroup & ")") With {.PageSize = 9000}
            Dim results As SearchResultCollection = myra.FindAll()


            For Each myResult As SearchResult In results
                Dim properties As ResultPropertyCollection = myResult.Properties

                For Each member As String In properties("member")

                    'you need to rebind to the entry to get the member's attributes though
                    'if you're pulling from the Global Catalog, you need to get an entry in a specific domain 

                    Dim memberEntry As New DirectoryEntry("LDAP://" & member)

                    Dim objSamAccountName As Object = memberEntry.Properties("sAMAccountName").Value
                    If objSamAccountName IsNot Nothing Then

                        result.Add(objSamAccountName.ToString)


                    End If

                Next

            Next

        Catch ex As Exception
            Log.[Error]("GetCnGroupMembers: " & ex.Message)

        End Try

        Return result
    End Function
    ''' <summary>
    ''' Gets the mail addresses of the cn group members.
    ''' </summary>
    ''' <param name="strGroup">The string group.</param>
    ''' <returns></returns>


    Public Function GetCnGroupMembersReturnMail(strGroup As String) As List(Of String)
        ' Same as GetCnGroupMembers but reads each member's mail; members without a mail value are
        ' left out.
        Dim result = New List(Of String)()
        Try
            Dim DirEntry As DirectoryEntry = GetDirectoryObject()

            Try

                'this needs to be just the OU/CN part of the root domain
                strGroup = strGroup.Substring(0, strGroup.ToLower.IndexOf(","))

            Catch ex As Exception

            End Try
            Dim myra = New DirectorySearcher(DirEntry, "(" & strGroup & ")") With {.PageSize = 9000}
            Dim results As SearchResultCollection = myra.FindAll()


            For Each myResult As SearchResult In results
                Dim properties As ResultPropertyCollection = myResult.Properties

                For Each member As String In properties("member")

                    'you need to rebind to the entry to get the member's attributes though
                    'if you're pulling from the Global Catalog, you need to get an entry in a specific domain 

                    Dim memberEntry As New DirectoryEntry("LDAP://" & member)

                    Dim objSamAccountName As Object = memberEntry.Properties("mail").Value
                    If objSamAccountName IsNot Nothing Then

                        result.Add(objSamAccountName.ToString)


                    End If

                Next

            Next

        Catch ex As Exception
            Log.[Error]("GetCnGroupMembersReturnMail: " & ex.Message)
        End Try

        Return result
    End Function

    ''' <summary>
    ''' Gets all cn users to tree view.
    ''' </summary>
    ''' <returns></returns>


    Public Function GetAllCnUsersToTreeViewNew(ldap As String) As List(Of OofUser)
        ' Resolves every member login of the given group; a login that cannot be found adds a
        ' Nothing entry to the list.
        Dim userList As New List(Of OofUser)

        Dim x As List(Of String) = GetCnGroupMembers(ldap)
        For i = 0 To x.Count - 1
            userList.Add(Get_UserBysAmAccountName(x.Item(i)))

        Next
        Return userList
    End Function

#End Region


    Public Sub SetForwardingAddressForUser(ByVal distinguishedName As String, ByVal forwardUser As String, Optional ByVal deliverAndRedirect As Boolean = False)


        ' Unlike the OofUser overload, forwardUser is written to altRecipient as given and not
        ' resolved, so it must already be a DN. In VB, Nothing compares equal to "", so both an
        ' empty and a Nothing forwardUser commit with forwarding cleared.
        Dim userEntry As New DirectoryEntry("LDAP://" & IIf(Not String.IsNullOrEmpty(_adController), _adController & "/", "") & distinguishedName, _domainName & "\" & _userName, _password, AuthenticationTypes.Secure)
        userEntry.RefreshCache()

        If userEntry.Properties.Contains("altRecipient") Then
            userEntry.Properties("altRecipient").Clear()
        End If

        If userEntry.Properties.Contains("deliverAndRedirect") Then
            userEntry.Properties("deliverAndRedirect").Clear()
        End If
        If String.Empty <> forwardUser Then

            userEntry.Properties("altRecipient").Add(forwardUser)
            If deliverAndRedirect Then
                userEntry.Properties("deliverAndRedirect").Add("TRUE")
            End If

        End If


        userEntry.CommitChanges()
        userEntry.Close()

    End Sub
    Public Sub ResetForwardingAddressForUser(ByVal DistinguishedName As String)
        ' An empty or Nothing DN does nothing. Unlike the OofUser overload, errors here are not
        ' caught and reach the caller.
        If Not String.IsNullOrEmpty(DistinguishedName) Then


            Dim userEntry As New DirectoryEntry("LDAP://" & IIf(Not String.IsNullOrEmpty(_adController), _adController & "/", "") & Distinguishedname, _domainName & "\" & _userName, _password, AuthenticationTypes.Secure)


            userEntry.RefreshCache()


            If userEntry.Properties.Contains("altRecipient") Then
                userEntry.Properties("altRecipient").Clear()
            End If

            If userEntry.Properties.Contains("deliverAndRedirect") Then
                userEntry.Properties("deliverAndRedirect").Clear()
            End If

            userEntry.CommitChanges()
            userEntry.Close()


        End If

    End Sub

End Class
