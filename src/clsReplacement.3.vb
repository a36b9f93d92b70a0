' Expands placeholder tokens in out-of-office message text with the values of one OofUser and
' returns the expanded text. ReplaceTxTVariable threads one working string through a fixed
' sequence of token families: directory attributes, the info array, the oof dates formatted with
' DateFormatString, the time fields, the Func date helpers, forwarding-recipient data,
' module-level forwarding flags, the internal or external choice, and the xData slots. Each token
' comes as @@name and ##name. When the value is empty, the @@ form is deleted together with one
' trailing space and the ## form is first handed to ReplaceInTXT; then both forms receive the
' value. Tokens that begin longer tokens are handled after those longer ones, and any exception
' returns the input unchanged.
Option Explicit On
Option Strict On

Imports System.Drawing.Printing

Partial Public Class clsOoFReplacement

    Public Function ReplaceTxTVariable(_user As OofUser, s As String, MessageIsForExternal As Boolean, cSettings As Settings) As String
        ' Any exception raised anywhere below reaches the outer Catch at the end, which discards
        ' all substitutions made so far and returns s as passed in.
        Try

            ' Assigned just before the oof date tokens are processed and used only by the date Try
            ' blocks.
            Dim DateFormatString As String
            ' All work happens on temp and s is never reassigned, which is what lets the outer
            ' Catch hand the original text back.
            Dim temp As String = s

            ' Null and empty input both short-circuit to String.Empty, so this early exit never
            ' returns Nothing.
            If String.IsNullOrEmpty(temp) Then
                Return String.Empty
            End If
            'leere Variable im Text werden komplett ersetzt. Da diese nicht vorhanden ist.
            If _user.givenName = "" Then
                ' In Visual Basic, comparing a string with "" is also true for Nothing, so this
                ' branch covers unset attributes as well. With an empty value, replacing
                ' "@@givenName " deletes the token plus one following space. For example, "Hello
                ' @@givenName @@sn" with sn "Doe" becomes "Hello @@sn" and then "Hello Doe", with
                ' no doubled space.
                temp = Replace(temp, "@@givenName ", _user.givenName)
                ' ##givenName goes to ReplaceInTXT only when the value is empty; the unconditional
                ' Replace calls below then handle whatever ## occurrences are still in the text.
                temp = ReplaceInTXT(temp, "##givenName")
            End If

            ' Runs whether or not the value is empty. Any @@givenName still present, such as one
            ' followed directly by punctuation instead of a space, is swapped for the value, which
            ' simply removes the token when the value is empty.
            temp = Replace(temp, "@@givenName", _user.givenName)
            temp = Replace(temp, "##givenName", _user.givenName)

            ' Same three-step pattern as givenName: strip "@@x " and call ReplaceInTXT for ##x
            ' when empty, then replace both forms with the value. Every attribute block below
            ' repeats it with its own token name and member.
            If _user.initials = "" Then
                temp = Replace(temp, "@@initials ", _user.initials)
                temp = ReplaceInTXT(temp, "##initials")
            End If
            temp = Replace(temp, "@@initials", _user.initials)
            temp = Replace(temp, "##initials", _user.initials)

            If _user.sn = "" Then
                temp = Replace(temp, "@@sn ", _user.sn)
                temp = ReplaceInTXT(temp, "##sn")
            End If
            ' A value inserted here is itself scanned by every later Replace, so an attribute
            ' value that happens to contain another token's text would be expanded by the later
            ' step for that token.
            temp = Replace(temp, "@@sn", _user.sn)
            temp = Replace(temp, "##sn", _user.sn)

            If _user.personalInfo = "" Then
                temp = Replace(temp, "@@personalInfo ", _user.personalInfo)
                temp = ReplaceInTXT(temp, "##personalInfo")
            End If
            ' @@personalInfo cannot collide with the info tokens further down, because those need
            ' "info" to follow the marker characters directly.
            temp = Replace(temp, "@@personalInfo", _user.personalInfo)
            temp = Replace(temp, "##personalInfo", _user.personalInfo)

            If _user.DisplayName = "" Then
                temp = Replace(temp, "@@displayName ", _user.DisplayName)
                temp = ReplaceInTXT(temp, "##displayName")
            End If
            temp = Replace(temp, "@@displayName", _user.DisplayName)
            temp = Replace(temp, "##displayName", _user.DisplayName)

            If _user.Description = "" Then
                temp = Replace(temp, "@@description ", _user.Description)
                temp = ReplaceInTXT(temp, "##description")
            End If
            temp = Replace(temp, "@@description", _user.Description)
            temp = Replace(temp, "##description", _user.Description)

            If _user.PhysicalDeliveryOfficeName = "" Then
                temp = Replace(temp, "@@PhysicalDeliveryOfficeName ", _user.PhysicalDeliveryOfficeName)
                temp = ReplaceInTXT(temp, "##PhysicalDeliveryOfficeName")
            End If
            temp = Replace(temp, "@@PhysicalDeliveryOfficeName", _user.PhysicalDeliveryOfficeName)
            temp = Replace(temp, "##PhysicalDeliveryOfficeName", _user.PhysicalDeliveryOfficeName)

            If _user.TelephoneNumber = "" Then
                temp = Replace(temp, "@@telephoneNumber ", _user.TelephoneNumber)
                temp = ReplaceInTXT(temp, "##telephoneNumber")
            End If
            temp = Replace(temp, "@@telephoneNumber", _user.TelephoneNumber)
            temp = Replace(temp, "##telephoneNumber", _user.TelephoneNumber)

            If _user.otherTelephone = "" Then
                temp = Replace(temp, "@@otherTelephone ", _user.otherTelephone)
                temp = ReplaceInTXT(temp, "##otherTelephone")
            End If
            temp = Replace(temp, "@@otherTelephone", _user.otherTelephone)
            temp = Replace(temp, "##otherTelephone", _user.otherTelephone)

            If _user.MailNickName = "" Then
                ' Handled before the mail block because "@@mail" and "##mail" are prefixes of
                ' these tokens. Swapping the two blocks would splice the mail value in front of a
                ' leftover "Nickname".
                temp = Replace(temp, "@@mailNickname ", _user.MailNickName)
                temp = ReplaceInTXT(temp, "##mailNickname")
            End If
            temp = Replace(temp, "@@mailNickname", _user.MailNickName)
            temp = Replace(temp, "##mailNickname", _user.MailNickName)

            ' With LowerCaseMail set, the lowercased address is assigned back to _user.Mail before
            ' the mail tokens read it. ToLower is called on Mail directly, so a Mail of Nothing
            ' would raise and send control to the outer Catch.
            If cSettings.LowerCaseMail Then
                _user.Mail = _user.Mail.ToLower
            End If
            If _user.Mail = "" Then
                temp = Replace(temp, "@@mail ", _user.Mail)
                temp = ReplaceInTXT(temp, "##mail")
            End If
            temp = Replace(temp, "@@mail", _user.Mail)
            temp = Replace(temp, "##mail", _user.Mail)

            If _user.wWWHomepage = "" Then
                temp = Replace(temp, "@@wWWHomepage ", _user.wWWHomepage)
                temp = ReplaceInTXT(temp, "##wWWHomepage")
            End If
            temp = Replace(temp, "@@wWWHomepage", _user.wWWHomepage)
            temp = Replace(temp, "##wWWHomepage", _user.wWWHomepage)

            If _user.url = "" Then
                temp = Replace(temp, "@@url ", _user.url)
                temp = ReplaceInTXT(temp, "##url")
            End If
            temp = Replace(temp, "@@url", _user.url)
            temp = Replace(temp, "##url", _user.url)

            ' Runs before the st block because "@@st" is a prefix of "@@streetAdress". Reversing
            ' the two would insert the st value in front of a leftover "reetAdress".
            If _user.streetAdress = "" Then
                temp = Replace(temp, "@@streetAdress ", _user.streetAdress)
                temp = ReplaceInTXT(temp, "##streetAdress")
            End If
            temp = Replace(temp, "@@streetAdress", _user.streetAdress)
            temp = Replace(temp, "##streetAdress", _user.streetAdress)

            If _user.postOfficeBox = "" Then
                temp = Replace(temp, "@@postOfficeBox ", _user.postOfficeBox)
                temp = ReplaceInTXT(temp, "##postOfficeBox")
            End If
            temp = Replace(temp, "@@postOfficeBox", _user.postOfficeBox)
            temp = Replace(temp, "##postOfficeBox", _user.postOfficeBox)

            ' Runs before l, because "@@l" is a prefix of "@@logonWorkstations".
            If _user.logonWorkstations = "" Then
                temp = Replace(temp, "@@logonWorkstations ", _user.logonWorkstations)
                temp = ReplaceInTXT(temp, "##logonWorkstations")
            End If
            temp = Replace(temp, "@@logonWorkstations", _user.logonWorkstations)
            temp = Replace(temp, "##logonWorkstations", _user.logonWorkstations)
            If _user.l = "" Then
                temp = Replace(temp, "@@l ", _user.l)
                temp = ReplaceInTXT(temp, "##l")
            End If
            temp = Replace(temp, "@@l", _user.l)
            temp = Replace(temp, "##l", _user.l)

            If _user.st = "" Then
                temp = Replace(temp, "@@st ", _user.st)
                temp = ReplaceInTXT(temp, "##st")
            End If
            temp = Replace(temp, "@@st", _user.st)
            temp = Replace(temp, "##st", _user.st)

            If _user.postalCode = "" Then
                temp = Replace(temp, "@@postalCode ", _user.postalCode)
                temp = ReplaceInTXT(temp, "##postalCode")
            End If
            temp = Replace(temp, "@@postalCode", _user.postalCode)
            temp = Replace(temp, "##postalCode", _user.postalCode)

            ' Because Replace compares case-sensitively, "@@CO" does not match inside "@@company",
            ' which is handled further down.
            If _user.CO = "" Then
                temp = Replace(temp, "@@CO ", _user.CO)
                temp = ReplaceInTXT(temp, "##CO")
            End If
            temp = Replace(temp, "@@CO", _user.CO)
            temp = Replace(temp, "##CO", _user.CO)

            If _user.UserPrincipalName = "" Then
                temp = Replace(temp, "@@UserPrincipalName ", _user.UserPrincipalName)
                temp = ReplaceInTXT(temp, "##UserPrincipalName")
            End If
            temp = Replace(temp, "@@UserPrincipalName", _user.UserPrincipalName)
            temp = Replace(temp, "##UserPrincipalName", _user.UserPrincipalName)

            ' The sAMAccountName tokens are filled from _user.Login, not from a member of that
            ' name.
            If _user.Login = "" Then
                temp = Replace(temp, "@@sAMAccountName ", _user.Login)
                temp = ReplaceInTXT(temp, "##sAMAccountName")
            End If
            temp = Replace(temp, "@@sAMAccountName", _user.Login)
            temp = Replace(temp, "##sAMAccountName", _user.Login)

            If _user.profilePath = "" Then
                temp = Replace(temp, "@@profilePath ", _user.profilePath)
                temp = ReplaceInTXT(temp, "##profilePath")
            End If
            temp = Replace(temp, "@@profilePath", _user.profilePath)
            temp = Replace(temp, "##profilePath", _user.profilePath)

            If _user.scriptPath = "" Then
                temp = Replace(temp, "@@scriptPath ", _user.scriptPath)
                temp = ReplaceInTXT(temp, "##scriptPath")
            End If
            temp = Replace(temp, "@@scriptPath", _user.scriptPath)
            temp = Replace(temp, "##scriptPath", _user.scriptPath)

            If _user.homeDirectory = "" Then
                temp = Replace(temp, "@@homeDirectory ", _user.homeDirectory)
                temp = ReplaceInTXT(temp, "##homeDirectory")
            End If
            temp = Replace(temp, "@@homeDirectory", _user.homeDirectory)
            temp = Replace(temp, "##homeDirectory", _user.homeDirectory)

            If _user.homeDrive = "" Then
                temp = Replace(temp, "@@homeDrive ", _user.homeDrive)
                temp = ReplaceInTXT(temp, "##homeDrive")
            End If
            temp = Replace(temp, "@@homeDrive", _user.homeDrive)
            temp = Replace(temp, "##homeDrive", _user.homeDrive)

            If _user.homePhone = "" Then
                temp = Replace(temp, "@@homePhone ", _user.homePhone)
                temp = ReplaceInTXT(temp, "##homePhone")
            End If
            temp = Replace(temp, "@@homePhone", _user.homePhone)
            temp = Replace(temp, "##homePhone", _user.homePhone)

            If _user.otherHomePhone = "" Then
                temp = Replace(temp, "@@otherHomePhone ", _user.otherHomePhone)
                temp = ReplaceInTXT(temp, "##otherHomePhone")
            End If
            temp = Replace(temp, "@@otherHomePhone", _user.otherHomePhone)
            temp = Replace(temp, "##otherHomePhone", _user.otherHomePhone)

            If _user.pager = "" Then
                temp = Replace(temp, "@@pager ", _user.pager)
                temp = ReplaceInTXT(temp, "##pager")
            End If
            temp = Replace(temp, "@@pager", _user.pager)
            temp = Replace(temp, "##pager", _user.pager)

            ' The other* blocks are independent of their base blocks. "@@pager" cannot match
            ' inside "@@otherPager" because the marker characters sit directly before the name.
            If _user.otherPager = "" Then
                temp = Replace(temp, "@@otherPager ", _user.otherPager)
                temp = ReplaceInTXT(temp, "##otherPager")
            End If
            temp = Replace(temp, "@@otherPager", _user.otherPager)
            temp = Replace(temp, "##otherPager", _user.otherPager)

            If _user.mobile = "" Then
                temp = Replace(temp, "@@mobile ", _user.mobile)
                temp = ReplaceInTXT(temp, "##mobile")
            End If
            temp = Replace(temp, "@@mobile", _user.mobile)
            temp = Replace(temp, "##mobile", _user.mobile)

            If _user.otherMobile = "" Then
                temp = Replace(temp, "@@otherMobile ", _user.otherMobile)
                temp = ReplaceInTXT(temp, "##otherMobile")
            End If
            temp = Replace(temp, "@@otherMobile", _user.otherMobile)
            temp = Replace(temp, "##otherMobile", _user.otherMobile)

            If _user.FacsimileTelephoneNumber = "" Then
                temp = Replace(temp, "@@facsimileTelephoneNumber ", _user.FacsimileTelephoneNumber)
                temp = ReplaceInTXT(temp, "##facsimileTelephoneNumber")
            End If
            temp = Replace(temp, "@@facsimileTelephoneNumber", _user.FacsimileTelephoneNumber)
            temp = Replace(temp, "##facsimileTelephoneNumber", _user.FacsimileTelephoneNumber)

            If _user.otherFacsimileTelephoneNumber = "" Then
                temp = Replace(temp, "@@otherFacsimileTelephoneNumber ", _user.otherFacsimileTelephoneNumber)
                temp = ReplaceInTXT(temp, "##otherFacsimileTelephoneNumber")
            End If
            temp = Replace(temp, "@@otherFacsimileTelephoneNumber", _user.otherFacsimileTelephoneNumber)
            temp = Replace(temp, "##otherFacsimileTelephoneNumber", _user.otherFacsimileTelephoneNumber)

            If _user.ipPhone = "" Then
                temp = Replace(temp, "@@ipPhone ", _user.ipPhone)
                temp = ReplaceInTXT(temp, "##ipPhone")
            End If
            temp = Replace(temp, "@@ipPhone", _user.ipPhone)
            temp = Replace(temp, "##ipPhone", _user.ipPhone)

            If _user.otherIpPhone = "" Then
                temp = Replace(temp, "@@otherIpPhone ", _user.otherIpPhone)
                temp = ReplaceInTXT(temp, "##otherIpPhone")
            End If
            temp = Replace(temp, "@@otherIpPhone", _user.otherIpPhone)
            temp = Replace(temp, "##otherIpPhone", _user.otherIpPhone)

            ' The info_Enter forms are handled before the bare info forms, and the bare ones after
            ' the numbered info0x forms, for the same prefix reason. Both are driven only by
            ' _user.info being empty.
            If _user.info = "" Then
                ' Only the space-trailing info_Enter form is removed here. The bare info_Enter
                ' tokens are replaced later together with info, after the numbered info0x tokens.
                temp = Replace(temp, "@@info_Enter ", _user.info)
                temp = ReplaceInTXT(temp, "##info_Enter")
            End If
            ' A missing InfoArr is created with ten slots, indexes 0 to 9. ReDim Preserve on an
            ' array that is Nothing just allocates a new one, since there is nothing to preserve.
            If _user.InfoArr Is Nothing Then
                ReDim Preserve _user.InfoArr(9)
                ' The fill loop is needed because ReDim leaves new String slots as Nothing.
                For i As Integer = 0 To 9
                    If _user.InfoArr(i) Is Nothing Then _user.InfoArr(i) = String.Empty
                Next
            End If
            ' Tokens @@info00 through @@info09 map to InfoArr(0) through InfoArr(9); for example,
            ' i = 3 builds "@@info03". An existing array shorter than ten elements makes
            ' InfoArr(9) throw, which sends control to the outer Catch.
            For i As Integer = 9 To 0 Step -1
                ' Nothing entries are replaced with String.Empty in the array itself, so the
                ' comparison and Replace calls below always receive a string.
                If _user.InfoArr(i) Is Nothing Then _user.InfoArr(i) = String.Empty
                If _user.InfoArr(i) = "" Then
                    ' For an empty slot, "@@info03 " with its trailing space is removed and
                    ' ##info03 is passed to ReplaceInTXT, the same empty-value handling as the
                    ' named attributes.
                    temp = Replace(temp, "@@info0" & i.ToString & " ", _user.InfoArr(i))
                    temp = ReplaceInTXT(temp, "##info0" & i.ToString)
                End If
                temp = Replace(temp, "@@info0" & i.ToString, _user.InfoArr(i))
                temp = Replace(temp, "##info0" & i.ToString, _user.InfoArr(i))
            Next
            ' The bare info tokens come last in the info family because "@@info" begins
            ' "@@info_Enter" and every "@@info0x". By this point those longer tokens have already
            ' been replaced.
            If _user.info = "" Then
                temp = Replace(temp, "@@info ", _user.info)
                temp = ReplaceInTXT(temp, "##info")
            End If
            ' info_Enter and info both receive _user.info. The info_Enter replacement has to come
            ' first, or "@@info" would match inside it and leave "_Enter" behind.
            temp = Replace(temp, "@@info_Enter", _user.info)
            temp = Replace(temp, "##info_Enter", _user.info)
            temp = Replace(temp, "@@info", _user.info)
            temp = Replace(temp, "##info", _user.info)

            If _user.title = "" Then
                temp = Replace(temp, "@@title ", _user.title)
                temp = ReplaceInTXT(temp, "##title")
            End If
            temp = Replace(temp, "@@title", _user.title)
            temp = Replace(temp, "##title", _user.title)

            If _user.department = "" Then
                temp = Replace(temp, "@@department ", _user.department)
                temp = ReplaceInTXT(temp, "##department")
            End If
            temp = Replace(temp, "@@department", _user.department)
            temp = Replace(temp, "##department", _user.department)

            If _user.company = "" Then
                temp = Replace(temp, "@@company ", _user.company)
                temp = ReplaceInTXT(temp, "##company")
            End If
            temp = Replace(temp, "@@company", _user.company)
            temp = Replace(temp, "##company", _user.company)

            If _user.manager = "" Then
                temp = Replace(temp, "@@manager ", _user.manager)
                temp = ReplaceInTXT(temp, "##manager")
            End If
            temp = Replace(temp, "@@manager", _user.manager)
            temp = Replace(temp, "##manager", _user.manager)

            If _user.cn = "" Then
                temp = Replace(temp, "@@cn ", _user.cn)
                temp = ReplaceInTXT(temp, "##cn")
            End If
            temp = Replace(temp, "@@cn", _user.cn)
            temp = Replace(temp, "##cn", _user.cn)

            If _user.DistinguishedName = "" Then
                temp = Replace(temp, "@@distinguishedName ", _user.DistinguishedName)
                temp = ReplaceInTXT(temp, "##distinguishedName")
            End If
            temp = Replace(temp, "@@distinguishedName", _user.DistinguishedName)
            temp = Replace(temp, "##distinguishedName", _user.DistinguishedName)

            If _user.personalTitle = "" Then
                temp = Replace(temp, "@@personalTitle ", _user.personalTitle)
                temp = ReplaceInTXT(temp, "##personalTitle")
            End If
            temp = Replace(temp, "@@personalTitle", _user.personalTitle)
            temp = Replace(temp, "##personalTitle", _user.personalTitle)

            If _user.extensionName = "" Then
                temp = Replace(temp, "@@extensionName ", _user.extensionName)
                temp = ReplaceInTXT(temp, "##extensionName")
            End If
            temp = Replace(temp, "@@extensionName", _user.extensionName)
            temp = Replace(temp, "##extensionName", _user.extensionName)

            ' Date tokens use the configured format and fall back to dd.MM.yyyy when the setting
            ' is null or empty. With that fallback, a parsed date prints as a two-digit day, a
            ' two-digit month and a four-digit year separated by dots.
            DateFormatString = cSettings.DateFormatString
            If String.IsNullOrEmpty(DateFormatString) Then DateFormatString = "dd.MM.yyyy"

            ' The empty-value cleanup for each date token sits outside its Try blocks, so it runs
            ' even when the later date conversion fails.
            If _user.oofFrom = "" Then
                temp = Replace(temp, "@@ooffrom ", _user.oofFrom)
                temp = ReplaceInTXT(temp, "##ooffrom")
            End If
            Try 'konvertiert wohl am Text des Datums (rs!ooffrom) rum
                ' CType from String to Date parses according to the current culture. Text that
                ' cannot be read as a date raises an exception here, before any replacement
                ' happens in this block.
                If String.IsNullOrEmpty(_user.oofFrom) Then
                    temp = Replace(temp, "@@ooffrom", _user.oofFrom)
                Else
                    temp = Replace(temp, "@@ooffrom", Format(CType(_user.oofFrom, Date), DateFormatString))
                End If
            Catch ex As Exception
                ' On a failed conversion the error is traced and the raw, unformatted oofFrom text
                ' is inserted instead, so one unreadable date does not abort the whole expansion.
                TraceUtils.WriteLine("ERROR Replace Date ooffrom in ReplaceTxtVariable" & ex.Message)
                temp = Replace(temp, "@@ooffrom", _user.oofFrom)
            End Try
            Try 'konvertiert wohl am Text des Datums (rs!ooffrom) rum
                ' The ## form has its own Try, so its fallback is independent of the @@ form
                ' above.
                If String.IsNullOrEmpty(_user.oofFrom) Then
                    temp = Replace(temp, "##ooffrom", _user.oofFrom)
                Else
                    temp = Replace(temp, "##ooffrom", Format(CType(_user.oofFrom, Date), DateFormatString))
                End If
            Catch ex As Exception
                TraceUtils.WriteLine("ERROR Replace Date ooffrom in ReplaceTxtVariable" & ex.Message)
                temp = Replace(temp, "##ooffrom", _user.oofFrom)
            End Try
            ' oofTo, oofAt and oofBack below follow the same sequence as oofFrom: empty cleanup,
            ' then parse and format, or insert the raw text on failure, separately for @@ and ##.
            If _user.oofTo = "" Then
                temp = Replace(temp, "@@oofto ", _user.oofTo)
                temp = ReplaceInTXT(temp, "##oofto")
            End If
            Try 'konvertiert wohl am Text des Datums (rs!oofto) rum
                If String.IsNullOrEmpty(_user.oofTo) Then
                    temp = Replace(temp, "@@oofto", _user.oofTo)
                Else
                    temp = Replace(temp, "@@oofto", Format(CType(_user.oofTo, Date), DateFormatString))
                End If
            Catch ex As Exception
                TraceUtils.WriteLine("ERROR Replace Date oofto in ReplaceTxtVariable" & ex.Message)
                temp = Replace(temp, "@@oofto", _user.oofTo)
            End Try
            Try 'konvertiert wohl am Text des Datums (rs!oofto) rum
                If String.IsNullOrEmpty(_user.oofTo) Then
                    temp = Replace(temp, "##oofto", _user.oofTo)
                Else
                    temp = Replace(temp, "##oofto", Format(CType(_user.oofTo, Date), DateFormatString))
                End If
            Catch ex As Exception
                TraceUtils.WriteLine("ERROR Replace Date oofto in ReplaceTxtVariable" & ex.Message)
                temp = Replace(temp, "##oofto", _user.oofTo)
            End Try
            If _user.oofAt = "" Then
                temp = Replace(temp, "@@oofat ", _user.oofAt)
                temp = ReplaceInTXT(temp, "##oofat")
            End If
            Try 'konvertiert wohl am Text des Datums (rs!oofat) rum
                If String.IsNullOrEmpty(_user.oofAt) Then
                    temp = Replace(temp, "@@oofat", _user.oofAt)
                Else
                    temp = Replace(temp, "@@oofat", Format(CType(_user.oofAt, Date), DateFormatString))
                End If
            Catch ex As Exception
                TraceUtils.WriteLine("ERROR Replace Date oofat in ReplaceTxtVariable" & ex.Message)
                temp = Replace(temp, "@@oofat", _user.oofAt)
            End Try
            Try 'konvertiert wohl am Text des Datums (rs!oofat) rum
                If String.IsNullOrEmpty(_user.oofAt) Then
                    temp = Replace(temp, "##oofat", _user.oofAt)
                Else
                    temp = Replace(temp, "##oofat", Format(CType(_user.oofAt, Date), DateFormatString))
                End If
            Catch ex As Exception
                TraceUtils.WriteLine("ERROR Replace Date oofat in ReplaceTxtVariable" & ex.Message)
                temp = Replace(temp, "##oofat", _user.oofAt)
            End Try
            If _user.oofBack = "" Then
                temp = Replace(temp, "@@oofback ", _user.oofBack)
                temp = ReplaceInTXT(temp, "##oofback")
            End If
            Try
                If String.IsNullOrEmpty(_user.oofBack) Then
                    temp = Replace(temp, "@@oofback", _user.oofBack)
                Else
                    temp = Replace(temp, "@@oofback", Format(CType(_user.oofBack, Date), DateFormatString))
                End If
            Catch ex As Exception
                TraceUtils.WriteLine("ERROR Replace Date oofback in ReplaceTxtVariable" & ex.Message)
                temp = Replace(temp, "@@oofback", _user.oofBack)
            End Try
            Try
                If String.IsNullOrEmpty(_user.oofBack) Then
                    temp = Replace(temp, "##oofback", _user.oofBack)
                Else
                    temp = Replace(temp, "##oofback", Format(CType(_user.oofBack, Date), DateFormatString))
                End If
            Catch ex As Exception
                TraceUtils.WriteLine("ERROR Replace Date oofback in ReplaceTxtVariable" & ex.Message)
                temp = Replace(temp, "##oofback", _user.oofBack)
            End Try
            ' Time values are inserted exactly as stored, with no parsing or formatting.
            If _user.oofTimeFrom = "" Then
                temp = Replace(temp, "@@oofTimeFrom ", _user.oofTimeFrom)
                temp = ReplaceInTXT(temp, "##oofTimeFrom")
            End If
            temp = Replace(temp, "@@oofTimeFrom", _user.oofTimeFrom)
            temp = Replace(temp, "##oofTimeFrom", _user.oofTimeFrom)
            If _user.oofTimeTo = "" Then
                temp = Replace(temp, "@@oofTimeTo ", _user.oofTimeTo)
                temp = ReplaceInTXT(temp, "##oofTimeTo")
            End If
            temp = Replace(temp, "@@oofTimeTo", _user.oofTimeTo)
            temp = Replace(temp, "##oofTimeTo", _user.oofTimeTo)

            ' The NotTime markers work the other way round. ReplaceInTXT sees ##oofNotTimeFrom
            ' only when a start time is set. Afterwards every remaining NotTime marker is deleted,
            ' so none survive into the result in either case.
            If Not String.IsNullOrEmpty(_user.oofTimeFrom) Then
                temp = Replace(temp, "@@oofNotTimeFrom ", "")
                temp = ReplaceInTXT(temp, "##oofNotTimeFrom")
            End If
            temp = Replace(temp, "@@oofNotTimeFrom", "")
            temp = Replace(temp, "##oofNotTimeFrom", "")
            ' Same inverted handling for the end time: ReplaceInTXT sees the marker only when
            ' oofTimeTo is non-empty.
            If Not String.IsNullOrEmpty(_user.oofTimeTo) Then
                temp = Replace(temp, "@@oofNotTimeTo ", "")
                temp = ReplaceInTXT(temp, "##oofNotTimeTo")
            End If
            temp = Replace(temp, "@@oofNotTimeTo", "")
            temp = Replace(temp, "##oofNotTimeTo", "")

            'Formate setzen

            If temp.IndexOf("oofformat") > -1 Then
                ' Called only when the text still contains "oofformat". It receives
                ' cSettings.DateFormatString directly, not the local DateFormatString with its
                ' dd.MM.yyyy fallback.
                temp = ReplaceFormattedTXTVariables(_user, temp, cSettings.DateFormatString)
            End If
            ' Each Func helper runs only when its marker text is present and the matching date is
            ' non-empty, so a marker for an unset date is left as it is. After from is filled, the
            ' at marker is processed with the literal "xx".
            If temp.IndexOf("FuncMonthEN(from") > -1 AndAlso Not String.IsNullOrEmpty(_user.oofFrom) Then
                temp = FuncMonthEN("from", temp, _user.oofFrom)
                ' at gets "xx" whenever from is filled. Whether the at block below still finds
                ' "FuncMonthEN(at" afterwards depends on what FuncMonthEN left in temp.
                temp = FuncMonthEN("at", temp, "xx")
            End If
            If temp.IndexOf("FuncMonthEN(to") > -1 AndAlso Not String.IsNullOrEmpty(_user.oofTo) Then
                temp = FuncMonthEN("to", temp, _user.oofTo)
            End If
            If temp.IndexOf("FuncMonthEN(at") > -1 AndAlso Not String.IsNullOrEmpty(_user.oofAt) Then
                ' This mirrors the from block in reverse: after at is filled from oofAt, both from
                ' and to are processed with "xx".
                temp = FuncMonthEN("at", temp, _user.oofAt)
                temp = FuncMonthEN("from", temp, "xx")
                temp = FuncMonthEN("to", temp, "xx")
            End If
            ' back has no paired counterpart and is processed on its own.
            If temp.IndexOf("FuncMonthEN(back") > -1 AndAlso Not String.IsNullOrEmpty(_user.oofBack) Then
                temp = FuncMonthEN("back", temp, _user.oofBack)
            End If
            ' The FuncFormat and FuncMonthDE groups repeat the from, to, at, back order and the
            ' same "xx" pairing as the FuncMonthEN group.
            If temp.IndexOf("FuncFormat(from") > -1 AndAlso Not String.IsNullOrEmpty(_user.oofFrom) Then
                temp = FuncFormat("from", temp, _user.oofFrom)
                temp = FuncFormat("at", temp, "xx")
            End If
            If temp.IndexOf("FuncFormat(to") > -1 AndAlso Not String.IsNullOrEmpty(_user.oofTo) Then
                temp = FuncFormat("to", temp, _user.oofTo)
            End If
            If temp.IndexOf("FuncFormat(at") > -1 AndAlso Not String.IsNullOrEmpty(_user.oofAt) Then
                temp = FuncFormat("at", temp, _user.oofAt)
                temp = FuncFormat("from", temp, "xx")
                temp = FuncFormat("to", temp, "xx")
            End If
            If temp.IndexOf("FuncFormat(back") > -1 AndAlso Not String.IsNullOrEmpty(_user.oofBack) Then
                temp = FuncFormat("back", temp, _user.oofBack)
            End If
            If temp.IndexOf("FuncMonthDE(from") > -1 AndAlso Not String.IsNullOrEmpty(_user.oofFrom) Then
                temp = FuncMonthDE("from", temp, _user.oofFrom)
                temp = FuncMonthDE("at", temp, "xx")
            End If
            If temp.IndexOf("FuncMonthDE(to") > -1 AndAlso Not String.IsNullOrEmpty(_user.oofTo) Then
                temp = FuncMonthDE("to", temp, _user.oofTo)
            End If
            If temp.IndexOf("FuncMonthDE(at") > -1 AndAlso Not String.IsNullOrEmpty(_user.oofAt) Then
                temp = FuncMonthDE("at", temp, _user.oofAt)
                temp = FuncMonthDE("from", temp, "xx")
                temp = FuncMonthDE("to", temp, "xx")
            End If
            If temp.IndexOf("FuncMonthDE(back") > -1 AndAlso Not String.IsNullOrEmpty(_user.oofBack) Then
                temp = FuncMonthDE("back", temp, _user.oofBack)
            End If

            ' The oofforward tokens take their values from the alt* and AltRecipient* members of
            ' _user, using the same empty-value pattern as the attribute tokens at the top.
            If _user.altgivenName = "" Then
                temp = Replace(temp, "@@oofforwardgivenName ", _user.altgivenName)
                temp = ReplaceInTXT(temp, "##oofforwardgivenName")
            End If
            temp = Replace(temp, "@@oofforwardgivenName", _user.altgivenName)
            temp = Replace(temp, "##oofforwardgivenName", _user.altgivenName)
            If _user.altsn = "" Then
                temp = Replace(temp, "@@oofforwardsn ", _user.altsn)
                temp = ReplaceInTXT(temp, "##oofforwardsn")
            End If
            temp = Replace(temp, "@@oofforwardsn", _user.altsn)
            temp = Replace(temp, "##oofforwardsn", _user.altsn)

            If _user.altTitle = "" Then
                temp = Replace(temp, "@@oofforwardtitle ", _user.altTitle)
                temp = ReplaceInTXT(temp, "##oofforwardtitle")
            End If
            temp = Replace(temp, "@@oofforwardtitle", _user.altTitle)
            temp = Replace(temp, "##oofforwardtitle", _user.altTitle)
            If _user.altDisplayname = "" Then
                temp = Replace(temp, "@@oofforwarddisplayName ", _user.altDisplayname)
                temp = ReplaceInTXT(temp, "##oofforwarddisplayName")
            End If
            temp = Replace(temp, "@@oofforwarddisplayName", _user.altDisplayname)
            temp = Replace(temp, "##oofforwarddisplayName", _user.altDisplayname)
            ' The usertrue and userfalse markers are settled before the bare oofforwarduser
            ' tokens, which are their prefix. With no AltRecipient, ##oofforwardusertrue goes to
            ' ReplaceInTXT and the userfalse markers are deleted; with one, the roles swap.
            If _user.AltRecipient = "" Then
                temp = ReplaceInTXT(temp, "##oofforwardusertrue")
                temp = Replace(temp, "##oofforwarduserfalse", "")
                temp = Replace(temp, "@@oofforwarduser ", _user.AltRecipient)
                ' ReplaceInTXT for the bare ##oofforwarduser runs only after both longer marker
                ' names are gone from the text.
                temp = ReplaceInTXT(temp, "##oofforwarduser")
            Else
                temp = ReplaceInTXT(temp, "##oofforwarduserfalse")
                temp = Replace(temp, "##oofforwardusertrue", "")
            End If
            ' Fills any oofforwarduser tokens still present with AltRecipient, which is empty when
            ' the first branch above was taken.
            temp = Replace(temp, "@@oofforwarduser", _user.AltRecipient)
            temp = Replace(temp, "##oofforwarduser", _user.AltRecipient)
            If _user.AltRecipientmail = "" Then
                temp = Replace(temp, "@@oofforwardmail ", _user.AltRecipientmail)
                temp = ReplaceInTXT(temp, "##oofforwardmail")
            End If
            temp = Replace(temp, "@@oofforwardmail", _user.AltRecipientmail)
            temp = Replace(temp, "##oofforwardmail", _user.AltRecipientmail)
            If _user.AltRecipienttelephoneNumber = "" Then
                temp = Replace(temp, "@@oofforwardtelephoneNumber ", _user.AltRecipienttelephoneNumber)
                temp = ReplaceInTXT(temp, "##oofforwardtelephoneNumber")
            End If
            temp = Replace(temp, "@@oofforwardtelephoneNumber", _user.AltRecipienttelephoneNumber)
            temp = Replace(temp, "##oofforwardtelephoneNumber", _user.AltRecipienttelephoneNumber)
            If _user.AltRecipientMobile = "" Then
                temp = Replace(temp, "@@oofforwardmobile ", _user.AltRecipientMobile)
                temp = ReplaceInTXT(temp, "##oofforwardmobile")
            End If
            temp = Replace(temp, "@@oofforwardmobile", _user.AltRecipientMobile)
            temp = Replace(temp, "##oofforwardmobile", _user.AltRecipientMobile)
            If _user.AltRecipientfacsimileTelephoneNumber = "" Then
                temp = Replace(temp, "@@oofforwardfacsimileTelephoneNumber ", _user.AltRecipientfacsimileTelephoneNumber)
                temp = ReplaceInTXT(temp, "##oofforwardfacsimileTelephoneNumber")
            End If
            temp = Replace(temp, "@@oofforwardfacsimileTelephoneNumber", _user.AltRecipientfacsimileTelephoneNumber)
            temp = Replace(temp, "##oofforwardfacsimileTelephoneNumber", _user.AltRecipientfacsimileTelephoneNumber)
            If _user.AltRecipienthomePhone = "" Then
                temp = Replace(temp, "@@oofforwardhomePhone ", _user.AltRecipienthomePhone)
                temp = ReplaceInTXT(temp, "##oofforwardhomePhone")
            End If
            temp = Replace(temp, "@@oofforwardhomePhone", _user.AltRecipienthomePhone)
            temp = Replace(temp, "##oofforwardhomePhone", _user.AltRecipienthomePhone)
            ' _user(14) down to _user(1) fill oofforwardxData14 down to oofforwardxData1. The
            ' descending order puts xData1 after xData10 through xData14, which begin with the
            ' same text.
            If _user(14) = "" Then
                temp = Replace(temp, "@@oofforwardxData14 ", _user(14))
                temp = ReplaceInTXT(temp, "##oofforwardxData14")
            End If
            temp = Replace(temp, "@@oofforwardxData14", _user(14))
            temp = Replace(temp, "##oofforwardxData14", _user(14))
            If _user(13) = "" Then
                temp = Replace(temp, "@@oofforwardxData13 ", _user(13))
                temp = ReplaceInTXT(temp, "##oofforwardxData13")
            End If
            temp = Replace(temp, "@@oofforwardxData13", _user(13))
            temp = Replace(temp, "##oofforwardxData13", _user(13))
            If _user(12) = "" Then
                temp = Replace(temp, "@@oofforwardxData12 ", _user(12))
                temp = ReplaceInTXT(temp, "##oofforwardxData12")
            End If
            temp = Replace(temp, "@@oofforwardxData12", _user(12))
            temp = Replace(temp, "##oofforwardxData12", _user(12))
            If _user(11) = "" Then
                temp = Replace(temp, "@@oofforwardxData11 ", _user(11))
                temp = ReplaceInTXT(temp, "##oofforwardxData11")
            End If
            temp = Replace(temp, "@@oofforwardxData11", _user(11))
            temp = Replace(temp, "##oofforwardxData11", _user(11))
            If _user(10) = "" Then
                temp = Replace(temp, "@@oofforwardxData10 ", _user(10))
                temp = ReplaceInTXT(temp, "##oofforwardxData10")
            End If
            temp = Replace(temp, "@@oofforwardxData10", _user(10))
            temp = Replace(temp, "##oofforwardxData10", _user(10))
            If _user(9) = "" Then
                temp = Replace(temp, "@@oofforwardxData9 ", _user(9))
                temp = ReplaceInTXT(temp, "##oofforwardxData9")
            End If
            temp = Replace(temp, "@@oofforwardxData9", _user(9))
            temp = Replace(temp, "##oofforwardxData9", _user(9))
            If _user(8) = "" Then
                temp = Replace(temp, "@@oofforwardxData8 ", _user(8))
                temp = ReplaceInTXT(temp, "##oofforwardxData8")
            End If
            temp = Replace(temp, "@@oofforwardxData8", _user(8))
            temp = Replace(temp, "##oofforwardxData8", _user(8))
            If _user(7) = "" Then
                temp = Replace(temp, "@@oofforwardxData7 ", _user(7))
                temp = ReplaceInTXT(temp, "##oofforwardxData7")
            End If
            temp = Replace(temp, "@@oofforwardxData7", _user(7))
            temp = Replace(temp, "##oofforwardxData7", _user(7))
            If _user(6) = "" Then
                temp = Replace(temp, "@@oofforwardxData6 ", _user(6))
                temp = ReplaceInTXT(temp, "##oofforwardxData6")
            End If
            temp = Replace(temp, "@@oofforwardxData6", _user(6))
            temp = Replace(temp, "##oofforwardxData6", _user(6))
            If _user(5) = "" Then
                temp = Replace(temp, "@@oofforwardxData5 ", _user(5))
                temp = ReplaceInTXT(temp, "##oofforwardxData5")
            End If
            temp = Replace(temp, "@@oofforwardxData5", _user(5))
            temp = Replace(temp, "##oofforwardxData5", _user(5))
            If _user(4) = "" Then
                temp = Replace(temp, "@@oofforwardxData4 ", _user(4))
                temp = ReplaceInTXT(temp, "##oofforwardxData4")
            End If
            temp = Replace(temp, "@@oofforwardxData4", _user(4))
            temp = Replace(temp, "##oofforwardxData4", _user(4))
            If _user(3) = "" Then
                temp = Replace(temp, "@@oofforwardxData3 ", _user(3))
                temp = ReplaceInTXT(temp, "##oofforwardxData3")
            End If
            temp = Replace(temp, "@@oofforwardxData3", _user(3))
            temp = Replace(temp, "##oofforwardxData3", _user(3))
            If _user(2) = "" Then
                temp = Replace(temp, "@@oofforwardxData2 ", _user(2))
                temp = ReplaceInTXT(temp, "##oofforwardxData2")
            End If
            temp = Replace(temp, "@@oofforwardxData2", _user(2))
            temp = Replace(temp, "##oofforwardxData2", _user(2))
            If _user(1) = "" Then
                temp = Replace(temp, "@@oofforwardxData1 ", _user(1))
                temp = ReplaceInTXT(temp, "##oofforwardxData1")
            End If
            temp = Replace(temp, "@@oofforwardxData1", _user(1))
            temp = Replace(temp, "##oofforwardxData1", _user(1))

            ' The ornotol tokens are handled before the ornot tokens, which are their prefix. The
            ' test reads the module-level modSome.str_isMailForward, and the inserted text is
            ' str_isMailForwardOL.
            If modSome.str_isMailForward = "" Then
                temp = Replace(temp, "@@oofforwardornotol ", modSome.str_isMailForwardOL)
                temp = ReplaceInTXT(temp, "##oofforwardornotol")
            End If
            temp = Replace(temp, "@@oofforwardornotol", modSome.str_isMailForwardOL)
            temp = Replace(temp, "##oofforwardornotol", modSome.str_isMailForwardOL)


            ' An empty str_isMailForward sends ##oofforwardfalse to ReplaceInTXT and deletes the
            ' ##oofforwardtrue markers. A non-empty one sends ##oofforwardtrue and deletes the
            ' false markers.
            If modSome.str_isMailForward = "" Then
                temp = Replace(temp, "@@oofforwardornot ", modSome.str_isMailForward)
                temp = ReplaceInTXT(temp, "##oofforwardornot")
                temp = ReplaceInTXT(temp, "##oofforwardfalse")
                temp = Replace(temp, "##oofforwardtrue", "")
            Else
                temp = ReplaceInTXT(temp, "##oofforwardtrue")
                temp = Replace(temp, "##oofforwardfalse", "")
            End If
            ' The ornot tokens receive the text of str_isMailForward itself.
            temp = Replace(temp, "@@oofforwardornot", modSome.str_isMailForward)
            temp = Replace(temp, "##oofforwardornot", modSome.str_isMailForward)

            ' For external recipients ##oofinternal goes to ReplaceInTXT and the ##oofexternal
            ' markers are deleted; for internal ones it is the reverse. These two markers exist
            ' only in the ## form.
            If MessageIsForExternal Then
                temp = ReplaceInTXT(temp, "##oofinternal")
                temp = Replace(temp, "##oofexternal", "")
            Else
                temp = ReplaceInTXT(temp, "##oofexternal")
                temp = Replace(temp, "##oofinternal", "")
            End If


            ' xData slots 15 down to 1 are filled in descending order, so "@@xData1" is replaced
            ' only after xData10 through xData15, which start with it. No token here reads
            ' xData(0).
            If _user.xData(15) = "" Then
                temp = Replace(temp, "@@xData15 ", _user.xData(15))
                temp = ReplaceInTXT(temp, "##xData15")
            End If
            temp = Replace(temp, "@@xData15", _user.xData(15))
            temp = Replace(temp, "##xData15", _user.xData(15))
            If _user.xData(14) = "" Then
                temp = Replace(temp, "@@xData14 ", _user.xData(14))
                temp = ReplaceInTXT(temp, "##xData14")
            End If
            temp = Replace(temp, "@@xData14", _user.xData(14))
            temp = Replace(temp, "##xData14", _user.xData(14))
            If _user.xData(13) = "" Then
                temp = Replace(temp, "@@xData13 ", _user.xData(13))
                temp = ReplaceInTXT(temp, "##xData13")
            End If
            temp = Replace(temp, "@@xData13", _user.xData(13))
            temp = Replace(temp, "##xData13", _user.xData(13))
            If _user.xData(12) = "" Then
                temp = Replace(temp, "@@xData12 ", _user.xData(12))
                temp = ReplaceInTXT(temp, "##xData12")
            End If
            temp = Replace(temp, "@@xData12", _user.xData(12))
            temp = Replace(temp, "##xData12", _user.xData(12))
            If _user.xData(11) = "" Then
                temp = Replace(temp, "@@xData11 ", _user.xData(11))
                temp = ReplaceInTXT(temp, "##xData11")
            End If
            temp = Replace(temp, "@@xData11", _user.xData(11))
            temp = Replace(temp, "##xData11", _user.xData(11))
            If _user.xData(10) = "" Then
                temp = Replace(temp, "@@xData10 ", _user.xData(10))
                temp = ReplaceInTXT(temp, "##xData10")
            End If
            temp = Replace(temp, "@@xData10", _user.xData(10))
            temp = Replace(temp, "##xData10", _user.xData(10))
            If _user.xData(9) = "" Then
                temp = Replace(temp, "@@xData9 ", _user.xData(9))
                temp = ReplaceInTXT(temp, "##xData9")
            End If
            temp = Replace(temp, "@@xData9", _user.xData(9))
            temp = Replace(temp, "##xData9", _user.xData(9))
            If _user.xData(8) = "" Then
                temp = Replace(temp, "@@xData8 ", _user.xData(8))
                temp = ReplaceInTXT(temp, "##xData8")
            End If
            temp = Replace(temp, "@@xData8", _user.xData(8))
            temp = Replace(temp, "##xData8", _user.xData(8))
            If _user.xData(7) = "" Then
                temp = Replace(temp, "@@xData7 ", _user.xData(7))
                temp = ReplaceInTXT(temp, "##xData7")
            End If
            temp = Replace(temp, "@@xData7", _user.xData(7))
            temp = Replace(temp, "##xData7", _user.xData(7))
            If _user.xData(6) = "" Then
                temp = Replace(temp, "@@xData6 ", _user.xData(6))
                temp = ReplaceInTXT(temp, "##xData6")
            End If
            temp = Replace(temp, "@@xData6", _user.xData(6))
            temp = Replace(temp, "##xData6", _user.xData(6))
            If _user.xData(5) = "" Then
                temp = Replace(temp, "@@xData5 ", _user.xData(5))
                temp = ReplaceInTXT(temp, "##xData5")
            End If
            temp = Replace(temp, "@@xData5", _user.xData(5))
            temp = Replace(temp, "##xData5", _user.xData(5))
            If _user.xData(4) = "" Then
                temp = Replace(temp, "@@xData4 ", _user.xData(4))
                temp = ReplaceInTXT(temp, "##xData4")
            End If
            temp = Replace(temp, "@@xData4", _user.xData(4))
            temp = Replace(temp, "##xData4", _user.xData(4))
            If _user.xData(3) = "" Then
                temp = Replace(temp, "@@xData3 ", _user.xData(3))
                temp = ReplaceInTXT(temp, "##xData3")
            End If
            temp = Replace(temp, "@@xData3", _user.xData(3))
            temp = Replace(temp, "##xData3", _user.xData(3))
            If _user.xData(2) = "" Then
                temp = Replace(temp, "@@xData2 ", _user.xData(2))
                temp = ReplaceInTXT(temp, "##xData2")
            End If
            temp = Replace(temp, "@@xData2", _user.xData(2))
            temp = Replace(temp, "##xData2", _user.xData(2))
            If _user.xData(1) = "" Then
                temp = Replace(temp, "@@xData1 ", _user.xData(1))
                temp = ReplaceInTXT(temp, "##xData1")
            End If
            temp = Replace(temp, "@@xData1", _user.xData(1))
            temp = Replace(temp, "##xData1", _user.xData(1))

            ' Reaching this point means no step threw. The text may still contain marker strings
            ' that none of the steps above name.
            Return temp

        Catch ex As Exception
            ' The trace records the user's Login and the original input. Returning s means a
            ' failure anywhere yields the untouched template rather than a partly expanded one.
            TraceUtils.WriteLine("ERROR ReplaceInTXTVariable " & _user.Login & " --- " & s)
            Return s
        End Try
    End Function



End Class
