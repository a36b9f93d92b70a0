' Fills an out-of-office message template with a user's directory attributes, absence dates and
' times, forwarding details and extra data values, and returns the text. ReplaceHTMVariable works
' through one fixed sequence of token pairs, "@@name" and "##name". When a value is empty, the
' "@@name " form (with its trailing space) and the "##name" marker are handled first, the marker
' through ReplaceInHTM, and only then do the plain tokens get the value. Where one token is a
' prefix of another, the longer token is handled first. While Demoversion is set, only the first
' four attribute pairs are filled. The imports below are compiled only when CONFIG is not
' "Outlook".
#If CONFIG <> "Outlook" Then
Imports System.DirectoryServices
Imports Independentsoft.Webdav
Imports Independentsoft.Webdav.Exchange
#End If


Partial Public Class clsOoFReplacement

    ''' <summary>
    ''' Returns the template with its tokens replaced. MessageIsForExternal picks which of the
    ''' internal and external markers go to ReplaceInHTM. cSettings supplies LowerCaseMail and
    ''' DateFormatString and is passed on to ReplaceFormattedHTMVariables. The method also writes to
    ''' _user: it can lowercase Mail and it can create or fill InfoArr. A null or empty template
    ''' gives String.Empty, and a failure outside the date blocks gives back s unchanged.
    ''' </summary>
    Public Function ReplaceHTMVariable(ByVal _user As OofUser, ByVal s As String, ByVal MessageIsForExternal As Boolean, cSettings As Settings) As String
        ' Failures in date parsing are caught locally further down. Any other exception in this
        ' block, such as a short xData or InfoArr array or a Nothing Mail being lowercased, lands
        ' in the Catch at the end and drops every replacement made so far.
        Try
            ' All work happens on s1, so that s stays the untouched template the outer Catch can
            ' return.
            Dim s1 As String = s
            ' Both Nothing and "" give String.Empty here, so a caller never gets Nothing back for
            ' an empty template.
            If String.IsNullOrEmpty(s1) Then Return String.Empty

            ' This is the pattern every attribute follows. VB's "=" treats a Nothing string as
            ' equal to "", so a missing attribute also takes this branch. Removing "@@givenName "
            ' with its trailing space keeps the text from showing a double space. Example: "Hello
            ' @@givenName @@sn" with an empty givenName and sn "X" becomes "Hello @@sn" here and
            ' "Hello X" once sn is filled.
            If _user.givenName = "" Then
                s1 = Replace(s1, "@@givenName ", _user.givenName)
                s1 = ReplaceInHTM(s1, "##givenName")
            End If
            ' The bare tokens are replaced whether or not the value is empty. For an empty value
            ' this erases any "@@givenName" with no space after it and any "##givenName" still
            ' present after ReplaceInHTM.
            s1 = Replace(s1, "@@givenName", _user.givenName)
            s1 = Replace(s1, "##givenName", _user.givenName)
            If _user.initials = "" Then
                s1 = Replace(s1, "@@initials ", _user.initials)
                s1 = ReplaceInHTM(s1, "##initials")
            End If
            s1 = Replace(s1, "@@initials", _user.initials)
            s1 = Replace(s1, "##initials", _user.initials)
            If _user.sn = "" Then
                s1 = Replace(s1, "@@sn ", _user.sn)
                s1 = ReplaceInHTM(s1, "##sn")
            End If
            s1 = Replace(s1, "@@sn", _user.sn)
            s1 = Replace(s1, "##sn", _user.sn)
            If _user.personalInfo = "" Then
                s1 = Replace(s1, "@@personalInfo ", _user.personalInfo)
                s1 = ReplaceInHTM(s1, "##personalInfo")
            End If
            s1 = Replace(s1, "@@personalInfo", _user.personalInfo)
            s1 = Replace(s1, "##personalInfo", _user.personalInfo)
            ' Everything from here to the end of the If runs only when Demoversion is False. In
            ' demo mode every later token, including dates, times, Func calls, forwarding, the
            ' internal and external markers and xData, stays literally in the returned text.
            If Demoversion = False Then
                If _user.DisplayName = "" Then
                    s1 = Replace(s1, "@@displayName ", _user.DisplayName)
                    s1 = ReplaceInHTM(s1, "##displayName")
                End If
                s1 = Replace(s1, "@@displayName", _user.DisplayName)
                s1 = Replace(s1, "##displayName", _user.DisplayName)
                If _user.Description = "" Then
                    s1 = Replace(s1, "@@description ", _user.Description)
                    s1 = ReplaceInHTM(s1, "##description")
                End If
                s1 = Replace(s1, "@@description", _user.Description)
                s1 = Replace(s1, "##description", _user.Description)
                If _user.PhysicalDeliveryOfficeName = "" Then
                    s1 = Replace(s1, "@@PhysicalDeliveryOfficeName ", _user.PhysicalDeliveryOfficeName)
                    s1 = ReplaceInHTM(s1, "##PhysicalDeliveryOfficeName")
                End If
                s1 = Replace(s1, "@@PhysicalDeliveryOfficeName", _user.PhysicalDeliveryOfficeName)
                s1 = Replace(s1, "##PhysicalDeliveryOfficeName", _user.PhysicalDeliveryOfficeName)
                If _user.TelephoneNumber = "" Then
                    s1 = Replace(s1, "@@telephoneNumber ", _user.TelephoneNumber)
                    s1 = ReplaceInHTM(s1, "##telephoneNumber")
                End If
                s1 = Replace(s1, "@@telephoneNumber", _user.TelephoneNumber)
                s1 = Replace(s1, "##telephoneNumber", _user.TelephoneNumber)
                If _user.otherTelephone = "" Then
                    s1 = Replace(s1, "@@otherTelephone ", _user.otherTelephone)
                    s1 = ReplaceInHTM(s1, "##otherTelephone")
                End If
                s1 = Replace(s1, "@@otherTelephone", _user.otherTelephone)
                s1 = Replace(s1, "##otherTelephone", _user.otherTelephone)
                ' mailNickname must come before mail, because "@@mail" is a prefix of
                ' "@@mailNickname". In the other order, "@@mailNickname" would turn into the mail
                ' address followed by the word "Nickname".
                If _user.MailNickName = "" Then
                    s1 = Replace(s1, "@@mailNickname ", _user.MailNickName)
                    s1 = ReplaceInHTM(s1, "##mailNickname")
                End If
                s1 = Replace(s1, "@@mailNickname", _user.MailNickName)
                s1 = Replace(s1, "##mailNickname", _user.MailNickName)
                ' The lowercased address is written back to _user.Mail rather than to a local, so
                ' the empty test below and any later reader of _user.Mail see the lowercased
                ' value. If Mail is Nothing, ToLower throws and the outer Catch returns the
                ' template unchanged.
                If cSettings.LowerCaseMail = True Then _user.Mail = _user.Mail.ToLower
                If _user.Mail = "" Then
                    s1 = Replace(s1, "@@mail ", _user.Mail)
                    s1 = ReplaceInHTM(s1, "##mail")
                End If
                s1 = Replace(s1, "@@mail", _user.Mail)
                s1 = Replace(s1, "##mail", _user.Mail)
                If _user.wWWHomepage = "" Then
                    s1 = Replace(s1, "@@wWWHomepage ", _user.wWWHomepage)
                    s1 = ReplaceInHTM(s1, "##wWWHomepage")
                End If
                s1 = Replace(s1, "@@wWWHomepage", _user.wWWHomepage)
                s1 = Replace(s1, "##wWWHomepage", _user.wWWHomepage)
                If _user.url = "" Then
                    s1 = Replace(s1, "@@url ", _user.url)
                    s1 = ReplaceInHTM(s1, "##url")
                End If
                s1 = Replace(s1, "@@url", _user.url)
                s1 = Replace(s1, "##url", _user.url)
                ' streetAdress is handled here, before st further down, because "@@st" and "##st"
                ' are prefixes of "@@streetAdress" and "##streetAdress".
                If _user.streetAdress = "" Then
                    s1 = Replace(s1, "@@streetAdress ", _user.streetAdress)
                    s1 = ReplaceInHTM(s1, "##streetAdress")
                End If
                ' Only the exact Environment.NewLine sequence becomes "<br>", so a two-line
                ' address "A" + NewLine + "B" is inserted as "A<br>B". This converted copy is used
                ' for the bare tokens only; the empty branch above never needs it.
                Dim t As String = Replace(_user.streetAdress, Environment.NewLine, "<br>")
                s1 = Replace(s1, "@@streetAdress", t)
                s1 = Replace(s1, "##streetAdress", t)
                If _user.postOfficeBox = "" Then
                    s1 = Replace(s1, "@@postOfficeBox ", _user.postOfficeBox)
                    s1 = ReplaceInHTM(s1, "##postOfficeBox")
                End If
                s1 = Replace(s1, "@@postOfficeBox", _user.postOfficeBox)
                s1 = Replace(s1, "##postOfficeBox", _user.postOfficeBox)
                ' Runs before l, because "@@l" is a prefix of "@@logonWorkstations".
                If _user.logonWorkstations = "" Then
                    s1 = Replace(s1, "@@logonWorkstations ", _user.logonWorkstations)
                    s1 = ReplaceInHTM(s1, "##logonWorkstations")
                End If
                s1 = Replace(s1, "@@logonWorkstations", _user.logonWorkstations)
                s1 = Replace(s1, "##logonWorkstations", _user.logonWorkstations)
                If _user.l = "" Then
                    s1 = Replace(s1, "@@l ", _user.l)
                    s1 = ReplaceInHTM(s1, "##l")
                End If
                s1 = Replace(s1, "@@l", _user.l)
                s1 = Replace(s1, "##l", _user.l)
                ' By now the streetAdress tokens are gone, so "@@st" and "##st" can only match the
                ' st tokens themselves.
                If _user.st = "" Then
                    s1 = Replace(s1, "@@st ", _user.st)
                    s1 = ReplaceInHTM(s1, "##st")
                End If
                s1 = Replace(s1, "@@st", _user.st)
                s1 = Replace(s1, "##st", _user.st)
                If _user.postalCode = "" Then
                    s1 = Replace(s1, "@@postalCode ", _user.postalCode)
                    s1 = ReplaceInHTM(s1, "##postalCode")
                End If
                s1 = Replace(s1, "@@postalCode", _user.postalCode)
                s1 = Replace(s1, "##postalCode", _user.postalCode)
                If _user.CO = "" Then
                    s1 = Replace(s1, "@@CO ", _user.CO)
                    s1 = ReplaceInHTM(s1, "##CO")
                End If
                s1 = Replace(s1, "@@CO", _user.CO)
                s1 = Replace(s1, "##CO", _user.CO)
                If _user.UserPrincipalName = "" Then
                    s1 = Replace(s1, "@@UserPrincipalName ", _user.UserPrincipalName)
                    s1 = ReplaceInHTM(s1, "##UserPrincipalName")
                End If
                s1 = Replace(s1, "@@UserPrincipalName", _user.UserPrincipalName)
                s1 = Replace(s1, "##UserPrincipalName", _user.UserPrincipalName)
                ' The sAMAccountName tokens are filled from _user.Login, not from a property of
                ' the same name.
                If _user.Login = "" Then
                    s1 = Replace(s1, "@@sAMAccountName ", _user.Login)
                    s1 = ReplaceInHTM(s1, "##sAMAccountName")
                End If
                s1 = Replace(s1, "@@sAMAccountName", _user.Login)
                s1 = Replace(s1, "##sAMAccountName", _user.Login)
                If _user.profilePath = "" Then
                    s1 = Replace(s1, "@@profilePath ", _user.profilePath)
                    s1 = ReplaceInHTM(s1, "##profilePath")
                End If
                s1 = Replace(s1, "@@profilePath", _user.profilePath)
                s1 = Replace(s1, "##profilePath", _user.profilePath)
                If _user.scriptPath = "" Then
                    s1 = Replace(s1, "@@scriptPath ", _user.scriptPath)
                    s1 = ReplaceInHTM(s1, "##scriptPath")
                End If
                s1 = Replace(s1, "@@scriptPath", _user.scriptPath)
                s1 = Replace(s1, "##scriptPath", _user.scriptPath)
                If _user.homeDirectory = "" Then
                    s1 = Replace(s1, "@@homeDirectory ", _user.homeDirectory)
                    s1 = ReplaceInHTM(s1, "##homeDirectory")
                End If
                s1 = Replace(s1, "@@homeDirectory", _user.homeDirectory)
                s1 = Replace(s1, "##homeDirectory", _user.homeDirectory)
                If _user.homeDrive = "" Then
                    s1 = Replace(s1, "@@homeDrive ", _user.homeDrive)
                    s1 = ReplaceInHTM(s1, "##homeDrive")
                End If
                s1 = Replace(s1, "@@homeDrive", _user.homeDrive)
                s1 = Replace(s1, "##homeDrive", _user.homeDrive)

                If _user.homePhone = "" Then
                    s1 = Replace(s1, "@@homePhone ", _user.homePhone)
                    s1 = ReplaceInHTM(s1, "##homePhone")
                End If
                s1 = Replace(s1, "@@homePhone", _user.homePhone)
                s1 = Replace(s1, "##homePhone", _user.homePhone)
                If _user.otherHomePhone = "" Then
                    s1 = Replace(s1, "@@otherHomePhone ", _user.otherHomePhone)
                    s1 = ReplaceInHTM(s1, "##otherHomePhone")
                End If
                s1 = Replace(s1, "@@otherHomePhone", _user.otherHomePhone)
                s1 = Replace(s1, "##otherHomePhone", _user.otherHomePhone)
                If _user.pager = "" Then
                    s1 = Replace(s1, "@@pager ", _user.pager)
                    s1 = ReplaceInHTM(s1, "##pager")
                End If
                s1 = Replace(s1, "@@pager", _user.pager)
                s1 = Replace(s1, "##pager", _user.pager)
                If _user.otherPager = "" Then
                    s1 = Replace(s1, "@@otherPager ", _user.otherPager)
                    s1 = ReplaceInHTM(s1, "##otherPager")
                End If
                s1 = Replace(s1, "@@otherPager", _user.otherPager)
                s1 = Replace(s1, "##otherPager", _user.otherPager)
                If _user.mobile = "" Then
                    s1 = Replace(s1, "@@mobile ", _user.mobile)
                    s1 = ReplaceInHTM(s1, "##mobile")
                End If
                s1 = Replace(s1, "@@mobile", _user.mobile)
                s1 = Replace(s1, "##mobile", _user.mobile)
                If _user.otherMobile = "" Then
                    s1 = Replace(s1, "@@otherMobile ", _user.otherMobile)
                    s1 = ReplaceInHTM(s1, "##otherMobile")
                End If
                s1 = Replace(s1, "@@otherMobile", _user.otherMobile)
                s1 = Replace(s1, "##otherMobile", _user.otherMobile)
                If _user.FacsimileTelephoneNumber = "" Then
                    s1 = Replace(s1, "@@facsimileTelephoneNumber ", _user.FacsimileTelephoneNumber)
                    s1 = ReplaceInHTM(s1, "##facsimileTelephoneNumber")
                End If
                s1 = Replace(s1, "@@facsimileTelephoneNumber", _user.FacsimileTelephoneNumber)
                s1 = Replace(s1, "##facsimileTelephoneNumber", _user.FacsimileTelephoneNumber)
                If _user.otherFacsimileTelephoneNumber = "" Then
                    s1 = Replace(s1, "@@otherFacsimileTelephoneNumber ", _user.otherFacsimileTelephoneNumber)
                    s1 = ReplaceInHTM(s1, "##otherFacsimileTelephoneNumber")
                End If
                s1 = Replace(s1, "@@otherFacsimileTelephoneNumber", _user.otherFacsimileTelephoneNumber)
                s1 = Replace(s1, "##otherFacsimileTelephoneNumber", _user.otherFacsimileTelephoneNumber)
                If _user.ipPhone = "" Then
                    s1 = Replace(s1, "@@ipPhone ", _user.ipPhone)
                    s1 = ReplaceInHTM(s1, "##ipPhone")
                End If
                s1 = Replace(s1, "@@ipPhone", _user.ipPhone)
                s1 = Replace(s1, "##ipPhone", _user.ipPhone)
                If _user.otherIpPhone = "" Then
                    s1 = Replace(s1, "@@otherIpPhone ", _user.otherIpPhone)
                    s1 = ReplaceInHTM(s1, "##otherIpPhone")
                End If
                s1 = Replace(s1, "@@otherIpPhone", _user.otherIpPhone)
                s1 = Replace(s1, "##otherIpPhone", _user.otherIpPhone)
                ' Both info_Enter and the numbered info00 to info09 tokens begin with "@@info" or
                ' "##info". They are all resolved before the bare info replacement further down.
                ' If the bare one ran first, "@@info_Enter" would become the info text followed by
                ' "_Enter", and "@@info03" the info text followed by "03". The removal of the
                ' lines with a bare "##info" likewise waits until the numbered tokens are filled.
                If _user.info = "" Then
                    s1 = Replace(s1, "@@info_Enter ", _user.info)
                    s1 = ReplaceInHTM(s1, "##info_Enter")
                End If
                ' ReDim Preserve on a Nothing array creates a ten-element array (indices 0 to 9)
                ' on _user itself, and the loop then replaces each Nothing with String.Empty. An
                ' array that exists but has fewer than ten elements is not resized. The loop below
                ' then throws on the first missing index, and the outer Catch returns the
                ' template.
                If _user.InfoArr Is Nothing Then
                    ReDim Preserve _user.InfoArr(9)
                    For i As Integer = 0 To 9
                        If _user.InfoArr(i) Is Nothing Then _user.InfoArr(i) = String.Empty
                    Next
                End If
                ' Each pass builds the token from i, so i = 3 gives "@@info03" and "##info03".
                ' Nothing elements are set to String.Empty in _user.InfoArr before the empty test.
                ' Elements past index 9 are never read.
                For i As Integer = 9 To 0 Step -1
                    If _user.InfoArr(i) Is Nothing Then _user.InfoArr(i) = String.Empty
                    If _user.InfoArr(i) = "" Then
                        s1 = Replace(s1, "@@info0" & i.ToString & " ", _user.InfoArr(i))
                        s1 = ReplaceInHTM(s1, "##info0" & i.ToString)
                    End If
                    s1 = Replace(s1, "@@info0" & i.ToString, _user.InfoArr(i))
                    s1 = Replace(s1, "##info0" & i.ToString, _user.InfoArr(i))
                Next
                If _user.info = "" Then
                    s1 = Replace(s1, "@@info ", _user.info)
                    s1 = ReplaceInHTM(s1, "##info")
                End If
                ' Only the info_Enter tokens get the text with NewLine changed to "<br>". The bare
                ' info tokens two lines down get _user.info with its line breaks as they are.
                Dim tInfo As String = Replace(_user.info, Environment.NewLine, "<br>")
                s1 = Replace(s1, "@@info_Enter", tInfo)
                s1 = Replace(s1, "##info_Enter", tInfo)
                s1 = Replace(s1, "@@info", _user.info)
                s1 = Replace(s1, "##info", _user.info)

                If _user.title = "" Then
                    s1 = Replace(s1, "@@title ", _user.title)
                    s1 = ReplaceInHTM(s1, "##title")
                End If
                s1 = Replace(s1, "@@title", _user.title)
                s1 = Replace(s1, "##title", _user.title)
                If _user.department = "" Then
                    s1 = Replace(s1, "@@department ", _user.department)
                    s1 = ReplaceInHTM(s1, "##department")
                End If
                s1 = Replace(s1, "@@department", _user.department)
                s1 = Replace(s1, "##department", _user.department)
                If _user.company = "" Then
                    s1 = Replace(s1, "@@company ", _user.company)
                    s1 = ReplaceInHTM(s1, "##company")
                End If
                s1 = Replace(s1, "@@company", _user.company)
                s1 = Replace(s1, "##company", _user.company)
                If _user.manager = "" Then
                    s1 = Replace(s1, "@@manager ", _user.manager)
                    s1 = ReplaceInHTM(s1, "##manager")
                End If
                s1 = Replace(s1, "@@manager", _user.manager)
                s1 = Replace(s1, "##manager", _user.manager)
                If _user.cn = "" Then
                    s1 = Replace(s1, "@@cn ", _user.cn)
                    s1 = ReplaceInHTM(s1, "##cn")
                End If
                s1 = Replace(s1, "@@cn", _user.cn)
                s1 = Replace(s1, "##cn", _user.cn)
                If _user.DistinguishedName = "" Then
                    s1 = Replace(s1, "@@distinguishedName ", _user.DistinguishedName)
                    s1 = ReplaceInHTM(s1, "##distinguishedName")
                End If
                s1 = Replace(s1, "@@distinguishedName", _user.DistinguishedName)
                s1 = Replace(s1, "##distinguishedName", _user.DistinguishedName)
                If _user.personalTitle = "" Then
                    s1 = Replace(s1, "@@personalTitle ", _user.personalTitle)
                    s1 = ReplaceInHTM(s1, "##personalTitle")
                End If
                s1 = Replace(s1, "@@personalTitle", _user.personalTitle)
                s1 = Replace(s1, "##personalTitle", _user.personalTitle)
                If _user.extensionName = "" Then
                    s1 = Replace(s1, "@@extensionName ", _user.extensionName)
                    s1 = ReplaceInHTM(s1, "##extensionName")
                End If
                s1 = Replace(s1, "@@extensionName", _user.extensionName)
                s1 = Replace(s1, "##extensionName", _user.extensionName)

                ' This one format string is applied to the four dates oofFrom, oofTo, oofAt and
                ' oofBack. When the setting is Nothing or empty, the custom pattern "dd.MM.yyyy"
                ' is used: two-digit day, two-digit month and four-digit year, separated by dots.
                Dim str_User_Date_Format As String = cSettings.DateFormatString
                If String.IsNullOrEmpty(str_User_Date_Format) Then str_User_Date_Format = "dd.MM.yyyy"

                ' For an empty oofFrom, the trailing-space token and the marker are handled here.
                ' The Try blocks below then put an empty string into the remaining tokens without
                ' any date parsing.
                If _user.oofFrom = "" Then
                    s1 = Replace(s1, "@@ooffrom ", _user.oofFrom)
                    s1 = ReplaceInHTM(s1, "##ooffrom")
                End If

                ' CDate parses the stored text with the current culture's rules, and Format turns
                ' it into str_User_Date_Format. If the text cannot be parsed, for example "next
                ' week", the error is traced and the raw text is inserted, so a bad date never
                ' aborts the whole replacement.
                Try
                    If String.IsNullOrEmpty(_user.oofFrom) Then
                        s1 = Replace(s1, "@@ooffrom", _user.oofFrom)
                    Else
                        s1 = Replace(s1, "@@ooffrom", Format(CDate(_user.oofFrom), str_User_Date_Format))
                    End If
                Catch ex As Exception
                    TraceUtils.WriteLine("ERROR Replace Date ooffrom in ReplaceHTMVariable" & ex.Message)
                    s1 = Replace(s1, "@@ooffrom", _user.oofFrom)
                End Try

                ' The "##ooffrom" token has its own Try and parses the same text again, so it
                ' falls back to the raw text in exactly the cases where "@@ooffrom" did.
                Try
                    If String.IsNullOrEmpty(_user.oofFrom) Then
                        s1 = Replace(s1, "##ooffrom", _user.oofFrom)
                    Else
                        s1 = Replace(s1, "##ooffrom", Format(CDate(_user.oofFrom), str_User_Date_Format))
                    End If
                Catch ex As Exception
                    TraceUtils.WriteLine("ERROR Replace Date ooffrom in ReplaceHTMVariable" & ex.Message)
                    s1 = Replace(s1, "##ooffrom", _user.oofFrom)
                End Try


                ' oofTo follows the same steps as oofFrom: an empty branch, then the "@@" and "##"
                ' tokens formatted in separate Try blocks, each falling back to the raw text.
                If _user.oofTo = "" Then
                    s1 = Replace(s1, "@@oofto ", _user.oofTo)
                    s1 = ReplaceInHTM(s1, "##oofto")
                End If

                Try
                    If String.IsNullOrEmpty(_user.oofTo) Then
                        s1 = Replace(s1, "@@oofto", _user.oofTo)
                    Else
                        s1 = Replace(s1, "@@oofto", Format(CDate(_user.oofTo), str_User_Date_Format))
                    End If
                Catch ex As Exception
                    TraceUtils.WriteLine("ERROR Replace Date oofto in ReplaceHTMVariable" & ex.Message)
                    s1 = Replace(s1, "@@oofto", _user.oofTo)
                End Try


                Try
                    If String.IsNullOrEmpty(_user.oofTo) Then
                        s1 = Replace(s1, "##oofto", _user.oofTo)
                    Else
                        s1 = Replace(s1, "##oofto", Format(CDate(_user.oofTo), str_User_Date_Format))
                    End If
                Catch ex As Exception
                    TraceUtils.WriteLine("ERROR Replace Date oofto in ReplaceHTMVariable" & ex.Message)
                    s1 = Replace(s1, "##oofto", _user.oofTo)
                End Try

                ' oofAt is formatted with the same pattern and fallback as oofFrom and oofTo.
                If _user.oofAt = "" Then
                    s1 = Replace(s1, "@@oofat ", _user.oofAt)
                    s1 = ReplaceInHTM(s1, "##oofat")
                End If

                Try
                    If String.IsNullOrEmpty(_user.oofAt) Then
                        s1 = Replace(s1, "@@oofat", _user.oofAt)
                    Else
                        s1 = Replace(s1, "@@oofat", Format(CDate(_user.oofAt), str_User_Date_Format))
                    End If
                Catch ex As Exception
                    TraceUtils.WriteLine("ERROR Replace Date oofat in ReplaceHTMVariable" & ex.Message)
                    s1 = Replace(s1, "@@oofat", _user.oofAt)
                End Try

                Try
                    If String.IsNullOrEmpty(_user.oofAt) Then
                        s1 = Replace(s1, "##oofat", _user.oofAt)
                    Else
                        s1 = Replace(s1, "##oofat", Format(CDate(_user.oofAt), str_User_Date_Format))
                    End If
                Catch ex As Exception
                    TraceUtils.WriteLine("ERROR Replace Date oofat in ReplaceHTMVariable" & ex.Message)
                    s1 = Replace(s1, "##oofat", _user.oofAt)
                End Try

                ' oofBack is handled the same way and is the last of the four formatted dates.
                If _user.oofBack = "" Then
                    s1 = Replace(s1, "@@oofback ", _user.oofBack)
                    s1 = ReplaceInHTM(s1, "##oofback")
                End If

                Try
                    If String.IsNullOrEmpty(_user.oofBack) Then
                        s1 = Replace(s1, "@@oofback", _user.oofBack)
                    Else
                        s1 = Replace(s1, "@@oofback", Format(CDate(_user.oofBack), str_User_Date_Format))
                    End If
                Catch ex As Exception
                    TraceUtils.WriteLine("ERROR Replace Date oofback in ReplaceHTMVariable" & ex.Message)
                    s1 = Replace(s1, "@@oofback", _user.oofBack)
                End Try


                Try
                    If String.IsNullOrEmpty(_user.oofBack) Then
                        s1 = Replace(s1, "##oofback", _user.oofBack)
                    Else
                        s1 = Replace(s1, "##oofback", Format(CDate(_user.oofBack), str_User_Date_Format))
                    End If
                Catch ex As Exception
                    TraceUtils.WriteLine("ERROR Replace Date oofback in ReplaceHTMVariable" & ex.Message)
                    s1 = Replace(s1, "##oofback", _user.oofBack)
                End Try

                ' The times are inserted exactly as stored, with no parsing or formatting, unlike
                ' the four dates above.
                If _user.oofTimeFrom = "" Then
                    s1 = Replace(s1, "@@oofTimeFrom ", _user.oofTimeFrom)
                    s1 = ReplaceInHTM(s1, "##oofTimeFrom")
                End If
                s1 = Replace(s1, "@@oofTimeFrom", _user.oofTimeFrom)
                s1 = Replace(s1, "##oofTimeFrom", _user.oofTimeFrom)
                If _user.oofTimeTo = "" Then
                    s1 = Replace(s1, "@@oofTimeTo ", _user.oofTimeTo)
                    s1 = ReplaceInHTM(s1, "##oofTimeTo")
                End If
                s1 = Replace(s1, "@@oofTimeTo", _user.oofTimeTo)
                s1 = Replace(s1, "##oofTimeTo", _user.oofTimeTo)


                'add views if no time is selected
                If String.IsNullOrEmpty(_user.oofTimeFrom) = False Then
                    ' The condition here is the reverse of the usual one: the marker goes to
                    ' ReplaceInHTM when a start time is set. Whatever the case, every
                    ' "@@oofNotTimeFrom" and "##oofNotTimeFrom" token is then erased, because
                    ' these tokens never carry a value.
                    s1 = Replace(s1, "@@oofNotTimeFrom ", String.Empty)
                    s1 = ReplaceInHTM(s1, "##oofNotTimeFrom")
                End If
                s1 = Replace(s1, "@@oofNotTimeFrom", String.Empty)
                s1 = Replace(s1, "##oofNotTimeFrom", String.Empty)

                ' This mirrors oofNotTimeFrom, driven by whether oofTimeTo is set.
                If String.IsNullOrEmpty(_user.oofTimeTo) = False Then
                    s1 = Replace(s1, "@@oofNotTimeTo ", String.Empty)
                    s1 = ReplaceInHTM(s1, "##oofNotTimeTo")
                End If
                s1 = Replace(s1, "@@oofNotTimeTo", String.Empty)
                s1 = Replace(s1, "##oofNotTimeTo", String.Empty)


                ' This is a plain substring check, so "oofformat" appearing anywhere in the text
                ' triggers the call. The call receives the template after all plain tokens, dates
                ' and times have already been replaced.
                If s1.IndexOf("oofformat") > -1 Then
                    s1 = ReplaceFormattedHTMVariables(_user, s1, cSettings)
                End If

                'Neue Funktion zum eintragen des Monatsnamen in Text FuncMonthEN(from)
                If s1.IndexOf("FuncMonthEN(from") > -1 Then
                    ' Each FuncMonthEN keyword is processed only when its opening text is in the
                    ' template and the matching date is non-empty; otherwise the text stays as it
                    ' is. Filling "from" also calls "at" with "xx". Because "from" is checked
                    ' before "at", when both dates are set "at" is given "xx" before its own check
                    ' runs.
                    If String.IsNullOrEmpty(_user.oofFrom) = False Then
                        s1 = FuncMonthEN("from", s1, _user.oofFrom)
                        s1 = FuncMonthEN("at", s1, "xx")
                    End If
                End If
                If s1.IndexOf("FuncMonthEN(to") > -1 Then
                    ' "to" and "back" only fill their own keyword and pass "xx" to no other.
                    If String.IsNullOrEmpty(_user.oofTo) = False Then s1 = FuncMonthEN("to", s1, _user.oofTo)
                End If
                If s1.IndexOf("FuncMonthEN(at") > -1 Then
                    ' Filling "at" passes "xx" to both "from" and "to", but not to "back". This is
                    ' wider than the "from" branch, which only passes "xx" to "at".
                    If String.IsNullOrEmpty(_user.oofAt) = False Then
                        s1 = FuncMonthEN("at", s1, _user.oofAt)
                        s1 = FuncMonthEN("from", s1, "xx")
                        s1 = FuncMonthEN("to", s1, "xx")
                    End If
                End If
                If s1.IndexOf("FuncMonthEN(back") > -1 Then
                    If String.IsNullOrEmpty(_user.oofBack) = False Then s1 = FuncMonthEN("back", s1, _user.oofBack)
                End If


                'Neue Funktion zum formatieren FuncFormat(from;dd.MM.yyyy)
                If s1.IndexOf("FuncFormat(from") > -1 Then
                    ' FuncFormat follows exactly the FuncMonthEN order: "from" passes "xx" to
                    ' "at"; "at" passes "xx" to "from" and "to"; "to" and "back" fill only
                    ' themselves. Each keyword is skipped when its date is empty.
                    If String.IsNullOrEmpty(_user.oofFrom) = False Then
                        s1 = FuncFormat("from", s1, _user.oofFrom)
                        s1 = FuncFormat("at", s1, "xx")
                    End If
                End If
                If s1.IndexOf("FuncFormat(to") > -1 Then
                    If String.IsNullOrEmpty(_user.oofTo) = False Then s1 = FuncFormat("to", s1, _user.oofTo)
                End If
                If s1.IndexOf("FuncFormat(at") > -1 Then
                    If String.IsNullOrEmpty(_user.oofAt) = False Then
                        s1 = FuncFormat("at", s1, _user.oofAt)
                        s1 = FuncFormat("from", s1, "xx")
                        s1 = FuncFormat("to", s1, "xx")
                    End If
                End If
                If s1.IndexOf("FuncFormat(back") > -1 Then
                    If String.IsNullOrEmpty(_user.oofBack) = False Then s1 = FuncFormat("back", s1, _user.oofBack)
                End If

                'Neue Funktion zum eintragen des Monatsnamen in Text FuncMonthDE(from)
                If s1.IndexOf("FuncMonthDE(from") > -1 Then
                    ' FuncMonthDE uses the same order and the same "xx" pairing as FuncMonthEN and
                    ' FuncFormat, and runs after both of them.
                    If String.IsNullOrEmpty(_user.oofFrom) = False Then
                        s1 = FuncMonthDE("from", s1, _user.oofFrom)
                        s1 = FuncMonthDE("at", s1, "xx")
                    End If
                End If
                If s1.IndexOf("FuncMonthDE(to") > -1 Then
                    If String.IsNullOrEmpty(_user.oofTo) = False Then s1 = FuncMonthDE("to", s1, _user.oofTo)
                End If
                If s1.IndexOf("FuncMonthDE(at") > -1 Then
                    If String.IsNullOrEmpty(_user.oofAt) = False Then
                        s1 = FuncMonthDE("at", s1, _user.oofAt)
                        s1 = FuncMonthDE("from", s1, "xx")
                        s1 = FuncMonthDE("to", s1, "xx")
                    End If
                End If
                If s1.IndexOf("FuncMonthDE(back") > -1 Then
                    If String.IsNullOrEmpty(_user.oofBack) = False Then s1 = FuncMonthDE("back", s1, _user.oofBack)
                End If


                ' The oofforward tokens take their values from the alt* properties of _user and
                ' follow the usual empty-branch pattern.
                If _user.altgivenName = "" Then
                    s1 = Replace(s1, "@@oofforwardgivenName ", _user.altgivenName)
                    s1 = ReplaceInHTM(s1, "##oofforwardgivenName")
                End If
                s1 = Replace(s1, "@@oofforwardgivenName", _user.altgivenName)
                s1 = Replace(s1, "##oofforwardgivenName", _user.altgivenName)
                If _user.altsn = "" Then
                    s1 = Replace(s1, "@@oofforwardsn ", _user.altsn)
                    s1 = ReplaceInHTM(s1, "##oofforwardsn")
                End If
                s1 = Replace(s1, "@@oofforwardsn", _user.altsn)
                s1 = Replace(s1, "##oofforwardsn", _user.altsn)


                If _user.altTitle = "" Then
                    s1 = Replace(s1, "@@oofforwardtitle ", _user.altTitle)
                    s1 = ReplaceInHTM(s1, "##oofforwardtitle")
                End If
                s1 = Replace(s1, "@@oofforwardtitle", _user.altTitle)
                s1 = Replace(s1, "##oofforwardtitle", _user.altTitle)

                If _user.altDisplayname = "" Then
                    s1 = Replace(s1, "@@oofforwarddisplayName ", _user.altDisplayname)
                    s1 = ReplaceInHTM(s1, "##oofforwarddisplayName")
                End If
                s1 = Replace(s1, "@@oofforwarddisplayName", _user.altDisplayname)
                s1 = Replace(s1, "##oofforwarddisplayName", _user.altDisplayname)

                ' Here the marker pair is the reverse of the value: with no AltRecipient, the
                ' "true" markers go to ReplaceInHTM and the "false" markers are erased, and with
                ' one set it is the other way round. This has to happen before the bare
                ' "##oofforwarduser" replacement, which is a prefix of both markers and would
                ' otherwise leave the recipient followed by "true" or "false".
                If _user.AltRecipient = "" Then
                    s1 = ReplaceInHTM(s1, "##oofforwardusertrue")
                    s1 = Replace(s1, "##oofforwarduserfalse", "")
                    s1 = Replace(s1, "@@oofforwarduser ", _user.AltRecipient)
                    s1 = ReplaceInHTM(s1, "##oofforwarduser")
                Else
                    s1 = ReplaceInHTM(s1, "##oofforwarduserfalse")
                    s1 = Replace(s1, "##oofforwardusertrue", "")
                End If
                ' The "true" and "false" markers are already gone at this point, so these bare
                ' replacements touch only the plain oofforwarduser tokens.
                s1 = Replace(s1, "@@oofforwarduser", _user.AltRecipient)
                s1 = Replace(s1, "##oofforwarduser", _user.AltRecipient)

                If _user.AltRecipientmail = "" Then
                    s1 = Replace(s1, "@@oofforwardmail ", _user.AltRecipientmail)
                    s1 = ReplaceInHTM(s1, "##oofforwardmail")
                End If
                s1 = Replace(s1, "@@oofforwardmail", _user.AltRecipientmail)
                s1 = Replace(s1, "##oofforwardmail", _user.AltRecipientmail)

                If _user.AltRecipienttelephoneNumber = "" Then
                    s1 = Replace(s1, "@@oofforwardtelephoneNumber ", _user.AltRecipienttelephoneNumber)
                    s1 = ReplaceInHTM(s1, "##oofforwardtelephoneNumber")
                End If
                s1 = Replace(s1, "@@oofforwardtelephoneNumber", _user.AltRecipienttelephoneNumber)
                s1 = Replace(s1, "##oofforwardtelephoneNumber", _user.AltRecipienttelephoneNumber)

                If _user.AltRecipientMobile = "" Then
                    s1 = Replace(s1, "@@oofforwardmobile ", _user.AltRecipientMobile)
                    s1 = ReplaceInHTM(s1, "##oofforwardmobile")
                End If
                s1 = Replace(s1, "@@oofforwardmobile", _user.AltRecipientMobile)
                s1 = Replace(s1, "##oofforwardmobile", _user.AltRecipientMobile)

                If _user.AltRecipientfacsimileTelephoneNumber = "" Then
                    s1 = Replace(s1, "@@oofforwardfacsimileTelephoneNumber ", _user.AltRecipientfacsimileTelephoneNumber)
                    s1 = ReplaceInHTM(s1, "##oofforwardfacsimileTelephoneNumber")
                End If
                s1 = Replace(s1, "@@oofforwardfacsimileTelephoneNumber", _user.AltRecipientfacsimileTelephoneNumber)
                s1 = Replace(s1, "##oofforwardfacsimileTelephoneNumber", _user.AltRecipientfacsimileTelephoneNumber)

                If _user.AltRecipienthomePhone = "" Then
                    s1 = Replace(s1, "@@oofforwardhomePhone ", _user.AltRecipienthomePhone)
                    s1 = ReplaceInHTM(s1, "##oofforwardhomePhone")
                End If
                s1 = Replace(s1, "@@oofforwardhomePhone", _user.AltRecipienthomePhone)
                s1 = Replace(s1, "##oofforwardhomePhone", _user.AltRecipienthomePhone)


                ' These tokens use the default indexer of _user, from 14 down to 1, not the xData
                ' array used further down. The order is descending because "@@oofforwardxData1" is
                ' a prefix of 10 to 14. In ascending order, "@@oofforwardxData12" would become the
                ' value of index 1 followed by "2".
                If _user(14) = "" Then
                    s1 = Replace(s1, "@@oofforwardxData14 ", _user(14))
                    s1 = ReplaceInHTM(s1, "##oofforwardxData14")
                End If
                s1 = Replace(s1, "@@oofforwardxData14", _user(14))
                s1 = Replace(s1, "##oofforwardxData14", _user(14))

                If _user(13) = "" Then
                    s1 = Replace(s1, "@@oofforwardxData13 ", _user(13))
                    s1 = ReplaceInHTM(s1, "##oofforwardxData13")
                End If
                s1 = Replace(s1, "@@oofforwardxData13", _user(13))
                s1 = Replace(s1, "##oofforwardxData13", _user(13))

                If _user(12) = "" Then
                    s1 = Replace(s1, "@@oofforwardxData12 ", _user(12))
                    s1 = ReplaceInHTM(s1, "##oofforwardxData12")
                End If
                s1 = Replace(s1, "@@oofforwardxData12", _user(12))
                s1 = Replace(s1, "##oofforwardxData12", _user(12))

                If _user(11) = "" Then
                    s1 = Replace(s1, "@@oofforwardxData11 ", _user(11))
                    s1 = ReplaceInHTM(s1, "##oofforwardxData11")
                End If
                s1 = Replace(s1, "@@oofforwardxData11", _user(11))
                s1 = Replace(s1, "##oofforwardxData11", _user(11))

                If _user(10) = "" Then
                    s1 = Replace(s1, "@@oofforwardxData10 ", _user(10))
                    s1 = ReplaceInHTM(s1, "##oofforwardxData10")
                End If
                s1 = Replace(s1, "@@oofforwardxData10", _user(10))
                s1 = Replace(s1, "##oofforwardxData10", _user(10))

                If _user(9) = "" Then
                    s1 = Replace(s1, "@@oofforwardxData9 ", _user(9))
                    s1 = ReplaceInHTM(s1, "##oofforwardxData9")
                End If
                s1 = Replace(s1, "@@oofforwardxData9", _user(9))
                s1 = Replace(s1, "##oofforwardxData9", _user(9))

                If _user(8) = "" Then
                    s1 = Replace(s1, "@@oofforwardxData8 ", _user(8))
                    s1 = ReplaceInHTM(s1, "##oofforwardxData8")
                End If
                s1 = Replace(s1, "@@oofforwardxData8", _user(8))
                s1 = Replace(s1, "##oofforwardxData8", _user(8))

                If _user(7) = "" Then
                    s1 = Replace(s1, "@@oofforwardxData7 ", _user(7))
                    s1 = ReplaceInHTM(s1, "##oofforwardxData7")
                End If
                s1 = Replace(s1, "@@oofforwardxData7", _user(7))
                s1 = Replace(s1, "##oofforwardxData7", _user(7))

                If _user(6) = "" Then
                    s1 = Replace(s1, "@@oofforwardxData6 ", _user(6))
                    s1 = ReplaceInHTM(s1, "##oofforwardxData6")
                End If
                s1 = Replace(s1, "@@oofforwardxData6", _user(6))
                s1 = Replace(s1, "##oofforwardxData6", _user(6))

                If _user(5) = "" Then
                    s1 = Replace(s1, "@@oofforwardxData5 ", _user(5))
                    s1 = ReplaceInHTM(s1, "##oofforwardxData5")
                End If
                s1 = Replace(s1, "@@oofforwardxData5", _user(5))
                s1 = Replace(s1, "##oofforwardxData5", _user(5))

                If _user(4) = "" Then
                    s1 = Replace(s1, "@@oofforwardxData4 ", _user(4))
                    s1 = ReplaceInHTM(s1, "##oofforwardxData4")
                End If
                s1 = Replace(s1, "@@oofforwardxData4", _user(4))
                s1 = Replace(s1, "##oofforwardxData4", _user(4))

                If _user(3) = "" Then
                    s1 = Replace(s1, "@@oofforwardxData3 ", _user(3))
                    s1 = ReplaceInHTM(s1, "##oofforwardxData3")
                End If
                s1 = Replace(s1, "@@oofforwardxData3", _user(3))
                s1 = Replace(s1, "##oofforwardxData3", _user(3))

                If _user(2) = "" Then
                    s1 = Replace(s1, "@@oofforwardxData2 ", _user(2))
                    s1 = ReplaceInHTM(s1, "##oofforwardxData2")
                End If
                s1 = Replace(s1, "@@oofforwardxData2", _user(2))
                s1 = Replace(s1, "##oofforwardxData2", _user(2))

                If _user(1) = "" Then
                    s1 = Replace(s1, "@@oofforwardxData1 ", _user(1))
                    s1 = ReplaceInHTM(s1, "##oofforwardxData1")
                End If
                s1 = Replace(s1, "@@oofforwardxData1", _user(1))
                s1 = Replace(s1, "##oofforwardxData1", _user(1))

                ' The test uses str_isMailForward, but the value inserted is str_isMailForwardOL.
                ' So in this block the trailing-space token gets a real value, not an empty one.
                ' These tokens have to be handled before oofforwardornot, whose "##" form is a
                ' prefix of "##oofforwardornotol".
                If str_isMailForward = "" Then
                    s1 = Replace(s1, "@@oofforwardornotol ", str_isMailForwardOL)
                    s1 = ReplaceInHTM(s1, "##oofforwardornotol")
                End If
                s1 = Replace(s1, "@@oofforwardornotol", str_isMailForwardOL)
                s1 = Replace(s1, "##oofforwardornotol", str_isMailForwardOL)

                ' This uses the same true/false pairing as oofforwarduser, keyed on
                ' str_isMailForward, which is empty only for an active forward. Empty means the
                ' ##oofforwardfalse markers go through ReplaceInHTM and the ##oofforwardtrue
                ' markers are erased; otherwise it is the reverse. Both are settled before the
                ' bare "##oofforwardornot" replacement below.
                If str_isMailForward = "" Then
                    s1 = Replace(s1, "@@oofforwardornot ", str_isMailForward)
                    s1 = ReplaceInHTM(s1, "##oofforwardornot")
                    s1 = ReplaceInHTM(s1, "##oofforwardfalse")
                    s1 = Replace(s1, "##oofforwardtrue", "")
                Else
                    s1 = ReplaceInHTM(s1, "##oofforwardtrue")
                    s1 = Replace(s1, "##oofforwardfalse", "")
                End If
                s1 = Replace(s1, "@@oofforwardornot", str_isMailForward)
                s1 = Replace(s1, "##oofforwardornot", str_isMailForward)

                ' These markers have no value and no "@@" form. An external message sends
                ' "##oofinternal" to ReplaceInHTM and erases "##oofexternal". An internal message
                ' does the reverse.
                If MessageIsForExternal = True Then
                    s1 = ReplaceInHTM(s1, "##oofinternal")
                    s1 = Replace(s1, "##oofexternal", "")
                Else
                    s1 = ReplaceInHTM(s1, "##oofexternal")
                    s1 = Replace(s1, "##oofinternal", "")
                End If

                ' The order runs from 15 down to 1 for the same prefix reason as oofforwardxData:
                ' "@@xData1" is a prefix of "@@xData10" to "@@xData15". xData must have an index
                ' 15, otherwise this line throws and the outer Catch returns the template.
                If _user.xData(15) = "" Then
                    s1 = Replace(s1, "@@xData15 ", _user.xData(15))
                    s1 = ReplaceInHTM(s1, "##xData15")
                End If
                s1 = Replace(s1, "@@xData15", _user.xData(15))
                s1 = Replace(s1, "##xData15", _user.xData(15))

                If _user.xData(14) = "" Then
                    s1 = Replace(s1, "@@xData14 ", _user.xData(14))
                    s1 = ReplaceInHTM(s1, "##xData14")
                End If
                s1 = Replace(s1, "@@xData14", _user.xData(14))
                s1 = Replace(s1, "##xData14", _user.xData(14))

                If _user.xData(13) = "" Then
                    s1 = Replace(s1, "@@xData13 ", _user.xData(13))
                    s1 = ReplaceInHTM(s1, "##xData13")
                End If
                s1 = Replace(s1, "@@xData13", _user.xData(13))
                s1 = Replace(s1, "##xData13", _user.xData(13))

                If _user.xData(12) = "" Then
                    s1 = Replace(s1, "@@xData12 ", _user.xData(12))
                    s1 = ReplaceInHTM(s1, "##xData12")
                End If
                s1 = Replace(s1, "@@xData12", _user.xData(12))
                s1 = Replace(s1, "##xData12", _user.xData(12))

                If _user.xData(11) = "" Then
                    s1 = Replace(s1, "@@xData11 ", _user.xData(11))
                    s1 = ReplaceInHTM(s1, "##xData11")
                End If
                s1 = Replace(s1, "@@xData11", _user.xData(11))
                s1 = Replace(s1, "##xData11", _user.xData(11))

                If _user.xData(10) = "" Then
                    s1 = Replace(s1, "@@xData10 ", _user.xData(10))
                    s1 = ReplaceInHTM(s1, "##xData10")
                End If
                s1 = Replace(s1, "@@xData10", _user.xData(10))
                s1 = Replace(s1, "##xData10", _user.xData(10))

                If _user.xData(9) = "" Then
                    s1 = Replace(s1, "@@xData9 ", _user.xData(9))
                    s1 = ReplaceInHTM(s1, "##xData9")
                End If
                s1 = Replace(s1, "@@xData9", _user.xData(9))
                s1 = Replace(s1, "##xData9", _user.xData(9))

                If _user.xData(8) = "" Then
                    s1 = Replace(s1, "@@xData8 ", _user.xData(8))
                    s1 = ReplaceInHTM(s1, "##xData8")
                End If
                s1 = Replace(s1, "@@xData8", _user.xData(8))
                s1 = Replace(s1, "##xData8", _user.xData(8))

                If _user.xData(7) = "" Then
                    s1 = Replace(s1, "@@xData7 ", _user.xData(7))
                    s1 = ReplaceInHTM(s1, "##xData7")
                End If
                s1 = Replace(s1, "@@xData7", _user.xData(7))
                s1 = Replace(s1, "##xData7", _user.xData(7))

                If _user.xData(6) = "" Then
                    s1 = Replace(s1, "@@xData6 ", _user.xData(6))
                    s1 = ReplaceInHTM(s1, "##xData6")
                End If
                s1 = Replace(s1, "@@xData6", _user.xData(6))
                s1 = Replace(s1, "##xData6", _user.xData(6))

                If _user.xData(5) = "" Then
                    s1 = Replace(s1, "@@xData5 ", _user.xData(5))
                    s1 = ReplaceInHTM(s1, "##xData5")
                End If
                s1 = Replace(s1, "@@xData5", _user.xData(5))
                s1 = Replace(s1, "##xData5", _user.xData(5))

                If _user.xData(4) = "" Then
                    s1 = Replace(s1, "@@xData4 ", _user.xData(4))
                    s1 = ReplaceInHTM(s1, "##xData4")
                End If
                s1 = Replace(s1, "@@xData4", _user.xData(4))
                s1 = Replace(s1, "##xData4", _user.xData(4))

                If _user.xData(3) = "" Then
                    s1 = Replace(s1, "@@xData3 ", _user.xData(3))
                    s1 = ReplaceInHTM(s1, "##xData3")
                End If
                s1 = Replace(s1, "@@xData3", _user.xData(3))
                s1 = Replace(s1, "##xData3", _user.xData(3))

                If _user.xData(2) = "" Then
                    s1 = Replace(s1, "@@xData2 ", _user.xData(2))
                    s1 = ReplaceInHTM(s1, "##xData2")
                End If
                s1 = Replace(s1, "@@xData2", _user.xData(2))
                s1 = Replace(s1, "##xData2", _user.xData(2))

                If _user.xData(1) = "" Then
                    s1 = Replace(s1, "@@xData1 ", _user.xData(1))
                    s1 = ReplaceInHTM(s1, "##xData1")
                End If
                s1 = Replace(s1, "@@xData1", _user.xData(1))
                s1 = Replace(s1, "##xData1", _user.xData(1))
            End If

            ' This is reached only when every step succeeded, or failed inside one of the date Try
            ' blocks.
            Return s1
        Catch ex As Exception
            ' The trace records the login and the whole original template, but not the exception
            ' message. Returning s throws away every replacement already made. Changes already
            ' written to _user through this parameter, such as the lowercased Mail or the new
            ' InfoArr, are not undone.
            TraceUtils.WriteLine("ERROR ReplaceInhtmVariable " & _user.Login & " --- " & s)
            Return s
        End Try
    End Function

End Class
