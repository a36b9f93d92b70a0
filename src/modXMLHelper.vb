''' <summary>
''' XML texts the web service keeps in hidden contacts of the service mailbox: main settings
''' (encrypted), groups, users table, temporary OOF users and the cached directory user.
''' </summary>
Module modXMLHelper

#Region "Encryption"
    ''' <summary>
    ''' Encrypts the whole XML text with CryptEncrypt.PassWord_Crypt;
    ''' xmlService_GetXmlFromCryptedString runs it back through PassWord_EnCrypt.
    ''' </summary>
    Public Function xmlService_CreateCryptedString(ByVal sXml As String) As String
        Return New CryptEncrypt().PassWord_Crypt(sXml)
    End Function

    ''' <summary>
    ''' Nothing gives "".
    ''' </summary>
    Public Function xmlService_GetXmlFromCryptedString(ByVal sCrypted As String) As String
        ' Nothing is turned into an empty string before decryption, so a caller that parses the
        ' result gets a parse error rather than a null reference.
        If sCrypted Is Nothing Then Return String.Empty
        Return New CryptEncrypt().PassWord_EnCrypt(sCrypted)
    End Function
#End Region

#Region "Main settings"
    ''' <summary>
    ''' Reverse of clsWebService.xmlService_MainSettingsToXml: decrypts the text and sets the values
    ''' found in it on cSettings; values missing from the XML stay as they are.
    ''' </summary>
    Public Sub xmlService_XmlToMainSettings(ByVal sCrypted As String, ByVal cSettings As Settings)
        ' A second CryptEncrypt for the three password fields, which are stored encrypted again
        ' inside the already encrypted XML text.
        Dim crypt As New CryptEncrypt
        ' An empty or malformed decrypted text makes XDocument.Parse throw before any value is
        ' set, so cSettings is then left unchanged.
        Dim root As XElement = XDocument.Parse(xmlService_GetXmlFromCryptedString(sCrypted)).Root
        Dim d As New Dictionary(Of String, String)
        ' Only leaf children of the root become dictionary entries, keyed by local name; elements
        ' with children such as the subject lists are skipped here and read from root at the end.
        ' A repeated name keeps its last value.
        For Each e As XElement In root.Elements
            If Not e.HasElements Then d(e.Name.LocalName) = e.Value
        Next

        With cSettings
            ' Each password is decrypted one more time on top of the outer decryption; an absent
            ' key leaves the current password in place.
            If d.ContainsKey("Adminpass") Then .AdminPass = crypt.PassWord_EnCrypt(d("Adminpass"))
            If d.ContainsKey("Password") Then .Password = crypt.PassWord_EnCrypt(d("Password"))
            If d.ContainsKey("MailPass") Then .MailPass = crypt.PassWord_EnCrypt(d("MailPass"))
            ' Keys are matched case-sensitively and several differ from the property names
            ' (useOauth, isCIPVerified, ExchangeUser, Publicfolder, DFormatStr, the chk prefixes),
            ' so a renamed element in the writer leaves the old value without any error.
            .LicenceFromCICloudPortal = XBool(d, "LicenceFromCICloudPortal", .LicenceFromCICloudPortal)
            .UseOauth = XBool(d, "useOauth", .UseOauth)
            .IsCIPVerified = XBool(d, "isCIPVerified", .IsCIPVerified)
            ' customerID and webCode are plain text and are copied as read, without the extra
            ' decryption the passwords get.
            .CustomerID = XText(d, "customerID", .CustomerID)
            .WebCode = XText(d, "webCode", .WebCode)
            ' Integer values go through XInt, so a value that does not parse keeps the current
            ' setting instead of throwing.
            .HourMode = XInt(d, "HourMode", .HourMode)
            .Name = XText(d, "Name", .Name)
            .EMail = XText(d, "EMail", .EMail)
            .AllowTimeLine = XBool(d, "AllowTimeline", .AllowTimeLine)
            .SubjectOnlyFromList = XBool(d, "SubjectOnlyFromList", .SubjectOnlyFromList)
            .Domain = XText(d, "Domain", .Domain)
            .User = XText(d, "ExchangeUser", .User)
            .ExchangeServer = XText(d, "ExchangeServer", .ExchangeServer)
            .UseSSL2010 = XBool(d, "useEx2010SSL", .UseSSL2010)
            .HideCategoryMail = XText(d, "HideCategoryMail", .HideCategoryMail)
            .AllowDelegateAccess = XBool(d, "AllowDelegateAccess", .AllowDelegateAccess)
            .GroupDelegate = XText(d, "GroupDelegate", .GroupDelegate)
            .GroupTemplates = XText(d, "GroupTemplates", .GroupTemplates)
            .DelegateConfig = XText(d, "DelegateConfig", .DelegateConfig)
            .ForwardOverADOnly = XBool(d, "ForwardOverADOnly", .ForwardOverADOnly)
            .ForwardInRuleAsAttachent = XBool(d, "ForwardInRuleAsAttachent", .ForwardInRuleAsAttachent)
            .DeleteADForwardingToo = XBool(d, "DeleteADForwardingToo", .DeleteADForwardingToo)
            .AutoSyncAd2Contact = XBool(d, "AutoSyncAd2Contact", .AutoSyncAd2Contact)
            ' AD2ContactLastSyncDate is kept as the raw text, not parsed to a date.
            .AD2ContactLastSyncDate = XText(d, "AD2ContactLastSyncDate", .AD2ContactLastSyncDate)
            .allowAccessToFAUser = XBool(d, "AllowAccessToFAUser", .allowAccessToFAUser)
            .allowAccessToDelegate = XBool(d, "AllowUserDelegate", .allowAccessToDelegate)
            .AllowAdminViewInUserdialog = XBool(d, "AllowAdminViewInUserdialog", .AllowAdminViewInUserdialog)
            .ShowOOFUsersInTree = XBool(d, "ShowOOFUsersInTree", .ShowOOFUsersInTree)
            .ShowStateinGroup = XBool(d, "ShowStateinGroup", .ShowStateinGroup)
            .showMeButton = XBool(d, "showMeButton", .showMeButton)
            ' RequiredColor stays as text; it is not converted to a color here.
            .RequiredColor = XText(d, "RequiredColor", .RequiredColor)
            .NoReadOnStartup = XBool(d, "NoReadOnStartup", .NoReadOnStartup)
            .UserDialogNCP = XBool(d, "UserDialogNCP", .UserDialogNCP)
            .GALDisplay = XText(d, "GALDisplay", .GALDisplay)
            .GroupADFilter1 = XText(d, "GroupADFilter1", .GroupADFilter1)
            .GroupADFilter2 = XText(d, "GroupADFilter2", .GroupADFilter2)
            .GroupADFilter3 = XText(d, "GroupADFilter3", .GroupADFilter3)
            .ClpAdmin = XText(d, "ClpAdmin", .ClpAdmin)
            .ClpUser = XText(d, "ClpUser", .ClpUser)
            .MoreDomains = XText(d, "MoreDomains", .MoreDomains)
            .ExchangeSrvVersion = XText(d, "ExServerversion", .ExchangeSrvVersion)
            ' The INI_ values come from the short element names Username, Quantity, MDate,
            ' Maintenance and Serial; MDate stays a text while Quantity and Maintenance must parse
            ' as integers.
            .INI_Username = XText(d, "Username", .INI_Username)
            .INI_Quantity = XInt(d, "Quantity", .INI_Quantity)
            .INI_MaintenanceDate = XText(d, "MDate", .INI_MaintenanceDate)
            .INI_MaintenanceDuration = XInt(d, "Maintenance", .INI_MaintenanceDuration)
            .INI_Serial = XText(d, "Serial", .INI_Serial)
            .Dayfinder = XInt(d, "Dayfinder", .Dayfinder)
            .maxAppointmentDuration = XInt(d, "maxAppointmentDuration", .maxAppointmentDuration)
            .maxLoadBevoreMonth = XInt(d, "maxLoadBevoreMonth", .maxLoadBevoreMonth)
            .maxLoadAfterMonth = XInt(d, "maxLoadAfterMonth", .maxLoadAfterMonth)
            .maxLoadBevoreItems = XInt(d, "maxLoadBevoreItems", .maxLoadBevoreItems)
            .StartDayOfWeek = XInt(d, "StartDayOfWeek", .StartDayOfWeek)
            .DaysOfWeek = XInt(d, "DaysOfWeek", .DaysOfWeek)
            .SetOnly = XBool(d, "SetOnly", .SetOnly)
            .SetPublic = XBool(d, "SetPublic", .SetPublic)
            .SetLocal = XBool(d, "SetLocal", .SetLocal)
            .chkResetOofRules = XBool(d, "chkResetOofRules", .chkResetOofRules)
            .PublicFolder = XText(d, "Publicfolder", .PublicFolder)
            .PublicText = XText(d, "PublicText", .PublicText)
            .MultiServer = XBool(d, "Multiserver", .MultiServer)
            .DateFormatString = XText(d, "DFormatStr", .DateFormatString)
            .AllowEMailAccess = XBool(d, "AllowEMailAccess", .AllowEMailAccess)
            .AllowEMailAccessGroup = XText(d, "AllowEMailAccessGroup", .AllowEMailAccessGroup)
            .ShowCalendarOptions = XBool(d, "chkShowCalendarOptions", .ShowCalendarOptions)
            .AllowRecurrenceApps = XBool(d, "AllowRecurrenceApps", .AllowRecurrenceApps)
            .SendDelegateReport = XBool(d, "chkSendDelegateReport", .SendDelegateReport)
            .LowerCaseMail = XBool(d, "LowerCaseMail", .LowerCaseMail)
            .AllowTask = XBool(d, "chkAllowTask", .AllowTask)
            .AllowCalendar = XBool(d, "chkAllowCalendar", .AllowCalendar)
            .ShowADPickerBn = XBool(d, "chkShowADPickerBn", .ShowADPickerBn)
            .ShowCNOUSelector = XBool(d, "chkShowCNOUSelector", .ShowCNOUSelector)
            .ShowADGroupSelector = XBool(d, "chkShowADGroupSelector", .ShowADGroupSelector)
            .ShowOUSelector = XBool(d, "chkShowOUSelector", .ShowOUSelector)
            ' ShutDown differs from the property name only in letter case, which still matters for
            ' the dictionary lookup.
            .Shutdown = XText(d, "ShutDown", .Shutdown)
            .BgwWorkersCount = XInt(d, "BgwWorkersCount", .BgwWorkersCount)
            .WLBGroup = XText(d, "WLBGroup", .WLBGroup)
            .WLBActive = XBool(d, "WLBActive", .WLBActive)
            .WLBAllowPrivate = XBool(d, "WLBAllowPrivate", .WLBAllowPrivate)
            .SaveOOFState = XBool(d, "SaveOOFState", .SaveOOFState)
            .HideUserPreview = XBool(d, "HideUserPreview", .HideUserPreview)
            .TemplateDir = XText(d, "TemplateDir", .TemplateDir)
            .MailLogsOverMail = XBool(d, "MailLogsOverMail", .MailLogsOverMail)
            .SendLogJustOnError = XBool(d, "SendLogJustOnError", .SendLogJustOnError)
            .MailServer = XText(d, "MailServer", .MailServer)
            .MailUser = XText(d, "MailUser", .MailUser)
            .MailFrom = XText(d, "MailFrom", .MailFrom)
            .MailTo = XText(d, "MailTo", .MailTo)
            .MailSubject = XText(d, "MailSubject", .MailSubject)
            .AllowScheduled = XBool(d, "AllowScheduled", .AllowScheduled)
            .AllowDateTemplate = XBool(d, "AllowDateTemplate", .AllowDateTemplate)
            .JustSwitchFullDay = XBool(d, "JustSwitchFullDay", .JustSwitchFullDay)
            .PublicFolderIsRessourceMailbox = XBool(d, "PublicFolderIsRessourceMailbox", .PublicFolderIsRessourceMailbox)
            ' xtensionAttribut and SwichtAtAdjust are integers; their spelling must match the
            ' writer's element names exactly.
            .xtensionAttribut = XInt(d, "xtensionAttribut", .xtensionAttribut)
            .SwichtAtAdjust = XInt(d, "SwichtAtAdjust", .SwichtAtAdjust)

            ' Subject lists are replaced as a whole when their element is present and left as they
            ' are when it is absent; an empty list element gives an empty list.
            If root.Element("DEFSubjects_All_Languages_List") IsNot Nothing Then
                .DEFSubject_All_Languages = XSubjects(root.Element("DEFSubjects_All_Languages_List"))
            End If
            If root.Element("DEFSubjects") IsNot Nothing Then .DEFSubject = XSubjects(root.Element("DEFSubjects"))
        End With
    End Sub

    ''' <summary>
    ''' A present key wins even when its value is empty, so an empty element clears the setting;
    ''' only an absent key keeps sCurrent.
    ''' </summary>
    Private Function XText(d As Dictionary(Of String, String), sName As String, sCurrent As String) As String
        If d.ContainsKey(sName) Then Return d(sName)
        Return sCurrent
    End Function

    ''' <summary>
    ''' Boolean.TryParse takes True or False in any letter case; any other text, such as 1 or yes,
    ''' keeps bCurrent, as does an absent key.
    ''' </summary>
    Private Function XBool(d As Dictionary(Of String, String), sName As String, bCurrent As Boolean) As Boolean
        Dim b As Boolean
        If d.ContainsKey(sName) AndAlso Boolean.TryParse(d(sName), b) Then Return b
        Return bCurrent
    End Function

    ''' <summary>
    ''' Integer.TryParse with the current culture: "12" gives 12, while "", "1.5" or a number beyond
    ''' Integer's range keeps iCurrent.
    ''' </summary>
    Private Function XInt(d As Dictionary(Of String, String), sName As String, iCurrent As Integer) As Integer
        Dim i As Integer
        If d.ContainsKey(sName) AndAlso Integer.TryParse(d(sName), i) Then Return i
        Return iCurrent
    End Function

    ''' <summary>
    ''' Entries are "Recognition;Subject;Category".
    ''' </summary>
    Private Function XSubjects(ByVal list As XElement) As List(Of clsSubject)
        ' Entries keep the order of the list element's children.
        Dim subjects As New List(Of clsSubject)
        For Each e As XElement In list.Elements
            ' Split on every semicolon: "A;B" gives Recognition A, Subject B and an empty
            ' Category; "A;B;C;D" drops D, and an empty element gives an empty Recognition.
            Dim parts() As String = e.Value.Split(";"c)
            subjects.Add(New clsSubject With {.Recognition = parts(0),
                                              .Subject = If(parts.Length > 1, parts(1), String.Empty),
                                              .Category = If(parts.Length > 2, parts(2), String.Empty)})
        Next
        Return subjects
    End Function
#End Region

#Region "Groups"
    Public Function xmlService_GroupsToXml(ByVal groups As List(Of GroupModel)) As String
        ' One Group element per list entry, in list order, under a root carrying ServiceVersion
        ' 1.0; booleans and the integer Priority are written by XElement in XML schema form (true,
        ' false).
        Dim x As New XElement("cioofGroups", New XAttribute("ServiceVersion", "1.0"),
            From g In groups Select New XElement("Group",
                New XElement("Groupname", g.Groupname),
                New XElement("OOFTemplate", g.OOFTemplate),
                New XElement("Priority", g.Priority),
                New XElement("openEnd", g.openEnd),
                New XElement("PublicFolder", g.PublicFolder),
                New XElement("PublicFolderIsRessourceMailbox", g.PublicFolderIsRessourceMailbox)))
        ' DisableFormatting keeps the text on one line with no indentation whitespace.
        Return x.ToString(SaveOptions.DisableFormatting)
    End Function

    Public Function xmlService_XmlToGroups(ByVal sXml As String) As List(Of GroupModel)
        Dim groups As New List(Of GroupModel)
        ' Nothing or empty text gives an empty list rather than a parse error.
        If String.IsNullOrEmpty(sXml) Then Return groups
        ' Only direct Group children are read. A missing Groupname, OOFTemplate or PublicFolder
        ' element gives Nothing, but a missing Priority, openEnd or PublicFolderIsRessourceMailbox
        ' makes the explicit XElement conversion throw, so the whole list fails to load.
        For Each e As XElement In XElement.Parse(sXml).Elements("Group")
            ' Each field is converted with VB's conversion functions on the XElement itself, which
            ' use the XElement explicit operators rather than parsing with the current culture.
            groups.Add(New GroupModel With {.Groupname = CStr(e.Element("Groupname")),
                                            .OOFTemplate = CStr(e.Element("OOFTemplate")),
                                            .Priority = CInt(e.Element("Priority")),
                                            .openEnd = CBool(e.Element("openEnd")),
                                            .PublicFolder = CStr(e.Element("PublicFolder")),
                                            .PublicFolderIsRessourceMailbox = CBool(e.Element("PublicFolderIsRessourceMailbox"))})
        Next
        Return groups
    End Function
#End Region

#Region "Users table"
    Public Function xmlService_OofUsersToXml(ByVal users As List(Of UsersTableReader)) As String
        ' Same layout as the groups XML: root cioofUsers with ServiceVersion 1.0 and one User
        ' element per table row, in list order.
        Dim x As New XElement("cioofUsers", New XAttribute("ServiceVersion", "1.0"),
            From u In users Select New XElement("User",
                New XElement("Usr_id", u.Usr_id),
                New XElement("Username", u.Username),
                New XElement("UserAlias", u.UserAlias),
                New XElement("Language", u.Language),
                New XElement("ShowForwardPanel", u.ShowForwardPanel),
                New XElement("ShowDateButton", u.ShowDateButton),
                New XElement("ShowOnlyThisGrp", u.ShowOnlyThisGrp),
                New XElement("bUserIsAdmin", u.bUserIsAdmin)))
        Return x.ToString(SaveOptions.DisableFormatting)
    End Function

    Public Function xmlService_XmlToOofUsers(ByVal sXml As String) As List(Of UsersTableReader)
        Dim users As New List(Of UsersTableReader)
        ' Nothing or empty text gives an empty table.
        If String.IsNullOrEmpty(sXml) Then Return users
        For Each e As XElement In XElement.Parse(sXml).Elements("User")
            ' A missing string element gives Nothing; a missing ShowForwardPanel, ShowDateButton
            ' or bUserIsAdmin throws, and the boolean conversion accepts true, false, 1 or 0.
            users.Add(New UsersTableReader With {.Usr_id = CStr(e.Element("Usr_id")),
                                                 .Username = CStr(e.Element("Username")),
                                                 .UserAlias = CStr(e.Element("UserAlias")),
                                                 .Language = CStr(e.Element("Language")),
                                                 .ShowForwardPanel = CBool(e.Element("ShowForwardPanel")),
                                                 .ShowDateButton = CBool(e.Element("ShowDateButton")),
                                                 .ShowOnlyThisGrp = CStr(e.Element("ShowOnlyThisGrp")),
                                                 .bUserIsAdmin = CBool(e.Element("bUserIsAdmin"))})
        Next
        Return users
    End Function
#End Region

#Region "Temporary OOF users"
    Public Function xmlService_TempOofUsersToXml(ByVal users As SynchronizedCollection(Of String)) As String
        Dim x As New XElement("cioofTempUsers", New XAttribute("ServiceVersion", "1.0"),
            From u In users.ToList Select New XElement("User", u))
        Return x.ToString(SaveOptions.DisableFormatting)
    End Function

    Public Function xmlService_XmlToTempOofUsers(ByVal sXml As String) As SynchronizedCollection(Of String)
        ' Each call on a SynchronizedCollection takes the collection's lock.
        Dim users As New SynchronizedCollection(Of String)
        If String.IsNullOrEmpty(sXml) Then Return users
        For Each e As XElement In XElement.Parse(sXml).Elements("User")
            ' Element values are added in document order; duplicates are kept.
            users.Add(e.Value)
        Next
        Return users
    End Function
#End Region

#Region "Directory user"
    ''' <summary>
    ''' Reads the encrypted &lt;cioofUser&gt; XML written by clsWebService.xmlService_UserToXml.
    ''' The delegate lists hold the delegates' display names as stored there.
    ''' </summary>
    Public Function xmlService_XmlToUser(ByVal sCrypted As String) As OofUser
        ' The cached user is stored encrypted, so it is decrypted before parsing; empty or
        ' malformed text makes Parse throw.
        Dim root As XElement = XDocument.Parse(xmlService_GetXmlFromCryptedString(sCrypted)).Root
        ' Reads a direct child of root by name: a missing element gives an empty string, never
        ' Nothing, so absent attributes arrive as empty strings.
        Dim v = Function(sName As String) If(CStr(root.Element(sName)), String.Empty)
        ' The account name is passed to the constructor and also set as Login.
        Dim user As New OofUser(v("sAMAccountName"))
        With user
            .Login = v("sAMAccountName")
            ' This XBool is the one-argument overload, which falls back to False rather than to a
            ' current value.
            .HideFromAddressLists = XBool(v("msExchHideFromAddressLists"))
            .DisplayName = v("displayName")
            .Mail = v("mail")
            .AltRecipient = v("altRecipient")
            .givenName = v("givenName")
            .sn = v("sn")
            .initials = v("initials")
            .Description = v("description")
            ' Element names are matched case-sensitively; some differ in case from the usual
            ' directory spelling (PhysicalDeliveryOfficeName, CO, UserPrincipalName) or fill
            ' differently named properties (streetAddress into streetAdress,
            ' msExchHideFromAddressLists into HideFromAddressLists).
            .PhysicalDeliveryOfficeName = v("PhysicalDeliveryOfficeName")
            .TelephoneNumber = v("telephoneNumber")
            .otherTelephone = v("otherTelephone")
            .MailNickName = v("mailNickname")
            .wWWHomepage = v("wWWHomepage")
            .url = v("url")
            .streetAdress = v("streetAddress")
            .postOfficeBox = v("postOfficeBox")
            .l = v("l")
            .st = v("st")
            .postalCode = v("postalCode")
            .CO = v("CO")
            .UserPrincipalName = v("UserPrincipalName")
            .logonWorkstations = v("logonWorkstations")
            .profilePath = v("profilePath")
            .scriptPath = v("scriptPath")
            .homeDirectory = v("homeDirectory")
            .homeDrive = v("homeDrive")
            .homePhone = v("homePhone")
            .otherHomePhone = v("otherHomePhone")
            .pager = v("pager")
            .otherPager = v("otherPager")
            .mobile = v("mobile")
            .otherMobile = v("otherMobile")
            .FacsimileTelephoneNumber = v("facsimileTelephoneNumber")
            .otherFacsimileTelephoneNumber = v("otherFacsimileTelephoneNumber")
            .ipPhone = v("ipPhone")
            .otherIpPhone = v("otherIpPhone")
            .info = v("info")
            .title = v("title")
            .preferredLanguage = v("preferredLanguage")
            .department = v("department")
            .company = v("company")
            .manager = v("manager")
            .DistinguishedName = v("distinguishedName")
            .personalTitle = v("personalTitle")
            .extensionName = v("extensionName")
            .OurDisplayName = v("OurDisplayName")
            ' deliverAndRedirect uses the same XBool, so an absent element means False.
            .DeliverAndRedirect = XBool(v("deliverAndRedirect"))
            ' extensionAttribute1 to extensionAttribute15 fill xData(1) to xData(15); xData(0) is
            ' not set here.
            For i As Integer = 1 To 15
                .xData(i) = v("extensionAttribute" & i.ToString)
            Next
            ' The multi-valued lists are cleared first, then filled from the child elements' texts
            ' in document order; a missing list element leaves the list empty.
            .MemberOf.Clear()
            .delegateBL.Clear()
            .publicDelegatesBL.Clear()
            If root.Element("memberOf") IsNot Nothing Then .MemberOf.AddRange(root.Element("memberOf").Elements.Select(Function(e) e.Value))
            If root.Element("msExchDelegateListBL") IsNot Nothing Then .delegateBL.AddRange(root.Element("msExchDelegateListBL").Elements.Select(Function(e) e.Value))
            If root.Element("publicDelegatesBL") IsNot Nothing Then .publicDelegatesBL.AddRange(root.Element("publicDelegatesBL").Elements.Select(Function(e) e.Value))
        End With
        Return user
    End Function

    Private Function XBool(ByVal sValue As String) As Boolean
        Dim b As Boolean
        ' On failure TryParse sets b to False, so any text other than True or False in any case
        ' gives False.
        Boolean.TryParse(sValue, b)
        Return b
    End Function
#End Region

End Module
