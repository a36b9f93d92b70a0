' Converts an ADUser into a new CIUser by copying its attributes one by one. Along the way it pads
' the note text into a fixed ten-line array and copies fifteen extension attributes. It also
' reduces each group distinguished name in MemberOf to the value of its first component. As a side
' effect it resets the caller's mySettings.str_def entries to empty strings. The module-level Log
' is shared by every caller and is written only when a group string cannot be cut apart.
Imports System.Diagnostics
Imports System.Linq
Imports NLog


Namespace ActiveDirectory
    Public Module ActiveDirectoryExtensions
#Region "Log"
        ''' <summary>
        ''' A public module field, so any code can replace this logger; output appears under the
        ''' logger name given here.
        ''' </summary>
        Public Log As Logger = LogManager.GetLogger("AddDisclaimerAction")
#End Region

        ''' <summary>
        ''' Converts an Active Directory user object to a CIUser object.
        ''' </summary>
        ''' <param name="source">ADUser object, which can be null.</param>
        ''' <returns>Null if source is null, otherwise a CIUser object.</returns>
        Public Function ToCIUser(source As ADUser, mySettings As clsCISignSettings) As CIUser
            ' A null source returns before mySettings is touched, so str_def keeps its old
            ' contents in that case.
            If source Is Nothing Then
                Return Nothing
            End If

            ' The constructor receives source.Login, but target.Login is overwritten further down
            ' from the UPN or the mail address.
            Dim target As New CIUser(source.Login)
            target.givenName = source.GivenName
            target.initials = source.Initials
            target.middleName = source.MiddleName
            target.division = source.Division

            ' The group loop reuses xx and ix to hold the positions of the first "=" and the first
            ' "," in each group string.
            Dim ix As Integer
            Dim xx As Integer
            target.sn = source.SurName

            target.DisplayName = source.DisplayName
            target.Description = source.Description
            target.PhysicalDeliveryOfficeName = source.PhysicalDeliveryOfficeName
            target.TelephoneNumber = source.TelephoneNumber 'Telefonnummer
            target.otherTelephone = source.OtherTelephoneNumberString 'weitere Telefonnummern
            target.Mail = source.Mail
            target.MailNickName = source.MailNickName 'Alias 
            target.wWWHomepage = source.WWWHomePage 'Webseite
            target.url = source.WWWHomePage 'Webseite (zusätzlich)

            'ANSCHRIFT 
            target.streetAdress = source.StreetAddress 'Straße und Hausnummer
            target.postOfficeBox = source.PostOfficeBox 'Postfach
            target.l = source.Location 'Ort
            target.st = source.State '(Bundes)Land
            target.postalCode = source.PostalCode 'PLZ
            target.C = source.CountryName 'Land voll ausgeschrieben
            target.CO = source.Country 'Ländercode

            'KONTO
            target.UserPrincipalName = source.UserPrincipalName
            target.Login = source.UserPrincipalName
            If String.IsNullOrEmpty(target.Login) = True Then
                target.Login = source.Mail
            End If
            target.sAMAccountName = target.Login
            target.logonWorkstations = source.LogonWorkstationString 'Anmelden an
            target.profilePath = source.ProfilePath 'Profilpfad
            target.scriptPath = source.ScriptPath 'Anmeldeskript
            target.homeDirectory = source.HomeDirectory 'Lokaler Pfad
            target.homeDrive = source.HomeDrive 'Verbinden

            'TELEFON
            target.homePhone = source.HomePhone 'Privat
            target.otherHomePhone = source.OtherHomePhoneString
            target.pager = source.Pager 'Pager
            target.otherPager = source.OtherPagerString
            target.mobile = source.Mobile
            target.otherMobile = source.OtherMobileString
            target.FacsimileTelephoneNumber = source.FacsimileTelephoneNumber 'Telefax
            target.otherFacsimileTelephoneNumber = source.OtherFacsimileTelephoneNumberString
            target.ipPhone = source.IpPhone 'ipPhone
            target.otherIpPhone = source.OtherIpPhoneString

            'HINWEIS
            target.info = source.Comment

            ' ReDim Preserve fixes the array at ten slots, indexes 0 to 9. Lines past the tenth
            ' are dropped, and missing slots, which arrive as Nothing, are set to empty. Example:
            ' "x" + NewLine + "y" gives "x", "y" and eight empty strings.
            target.InfoArr = Split(target.info, Environment.NewLine)
            ReDim Preserve target.InfoArr(9)
            For i = 0 To 9
                If target.InfoArr(i) Is Nothing Then
                    target.InfoArr(i) = String.Empty
                End If
            Next

            'ORGANISATION
            target.title = source.Title 'Position
            target.preferredLanguage = source.PreferredLanguage 'Bevorzugte Sprache
            target.department = source.Department 'Abteilung
            target.departmentNumber = source.DepartmentNumber 'Abteilungsnummer
            target.destinationIndicator = String.Empty
            target.msExchHomeServerName = source.ExchangeHomeServerName
            target.company = source.Company 'Company
            target.manager = source.Manager 'Manager
            '--------------
            target.cn = source.CN 'voller Name
            target.DistinguishedName = source.DistinguishedName
            target.personalTitle = source.PersonalTitle 'Anrede
            target.extensionName = String.Empty
            target.employeeType = source.EmployeeType 'Mitarbeitertyp
            target.msExchAssistantName = source.ExchangeAssistantName

            'Grafik
            target.thumbnailPhoto = String.Empty
            target.jpegPhoto = String.Empty

            If mySettings IsNot Nothing Then

                ' The str_def entries from 0 to AdAttributeLength - 1 are cleared in the caller's
                ' settings object; this step is skipped when mySettings is Nothing.
                For i As Integer = 0 To mySettings.AdAttributeLength - 1
                    'Restore to default 
                    mySettings.str_def(i) = String.Empty
                Next
            End If

            ' Slots 1 to 15 are filled and slot 0 is left untouched. Any exception while reading
            ' an extension attribute, whatever its cause, leaves that slot empty instead of
            ' stopping the conversion.
            For i As Integer = 1 To 15
                Try
                    target.str_ext(i) = source.extensionAttributes(i)
                Catch ex As Exception
                    target.str_ext(i) = String.Empty
                End Try
            Next

            'Member Of
            target.publicDelegates.Clear()
            ' The loop below adds to target.MemberOf, not to the publicDelegates list cleared just
            ' above.
            If source.MemberOf IsNot Nothing Then
                For i As Integer = 0 To source.MemberOf.Count - 1
                    Dim zeile As String = source.MemberOf(i)
                    ' Escaped commas ("\,") are masked first so that the comma search finds the
                    ' real component separator. The mask is turned back into a plain comma
                    ' afterwards. Example: "CN=Sales\, North,OU=G" gives "Sales, North".
                    If zeile.IndexOf("\,") > -1 Then
                        zeile = zeile.Replace("\,", "--galveno-placeholder--")
                    End If
                    ' Both searches start at index 1. If there is no comma, ix is -1 and Substring
                    ' throws. The catch then keeps the whole string and logs it at debug level, so
                    ' "CN=Admins" is added unchanged.
                    xx = zeile.IndexOf("=", 1)
                    ix = zeile.IndexOf(",", 1)
                    Dim tmp As String = String.Empty
                    If xx > -1 Then
                        Try
                            tmp = zeile.Substring(xx + 1, ix - xx - 1)
                            If tmp.IndexOf("--galveno-placeholder--") > -1 Then
                                tmp = tmp.Replace("--galveno-placeholder--", ",")
                            End If
                        Catch ex As Exception
                            tmp = zeile
                            Log.Debug("Exception in Group: " & zeile)
                        End Try
                    Else
                        ' A string with no "=" after its first character is kept whole.
                        tmp = zeile
                    End If
                    ' Empty results are not added, so MemberOf never gains an empty entry.
                    If String.IsNullOrEmpty(tmp) = False Then
                        target.MemberOf.Add(tmp)
                    End If
                Next
            End If

            Return target
        End Function

    End Module
End Namespace
