Imports Newtonsoft.Json.Linq

''' <summary>
''' A user record of the cloud portal. Its fields carry the names of OofUser's, so
''' UserFromAnyWhereBase.FetchCIUserUser copies them across.
''' </summary>
Public Class CIUser
    Public Login, Mail, DisplayName, UserPrincipalName, MailNickName, cn, DistinguishedName As String
    Public givenName, initials, sn, personalTitle, extensionName, Description, title, department, company, manager As String
    Public PhysicalDeliveryOfficeName, preferredLanguage, info As String
    Public streetAdress, postOfficeBox, l, st, postalCode, CO, wWWHomepage, url As String
    Public TelephoneNumber, otherTelephone, homePhone, otherHomePhone, pager, otherPager, mobile, otherMobile As String
    Public FacsimileTelephoneNumber, otherFacsimileTelephoneNumber, ipPhone, otherIpPhone As String
    Public logonWorkstations, profilePath, scriptPath, homeDirectory, homeDrive As String
    ''' <summary>
    ''' extensionAttribute1 to 15 in slots 1 to 15.
    ''' </summary>
    Public xData(15) As String
    Public MemberOf As New List(Of String)
End Class

Public Class CIUserHelper

    ''' <summary>
    ''' Reads the portal's JSON user, whose keys are the directory attribute names (sAMAccountName,
    ''' mail, givenName, streetAddress, extensionAttribute1 ... 15, memberOf as a list), in any case.
    ''' A missing key gives "". mySettings is the template replacement configuration; the record
    ''' does not depend on it.
    ''' </summary>
    Public Shared Function FetchJsonUser(ByVal json As JObject, ByVal mySettings As clsCISignSettings) As CIUser
        Dim user As New CIUser
        Dim v = Function(key As String) If(json.GetValue(key, StringComparison.OrdinalIgnoreCase)?.ToString, String.Empty)
        For Each f As Reflection.FieldInfo In GetType(CIUser).GetFields()
            If f.FieldType Is GetType(String) Then
                Select Case f.Name
                    Case "Login" : f.SetValue(user, v("sAMAccountName"))
                    Case "streetAdress" : f.SetValue(user, v("streetAddress"))
                    Case Else : f.SetValue(user, v(f.Name))
                End Select
            End If
        Next
        For i As Integer = 1 To 15
            user.xData(i) = v("extensionAttribute" & i.ToString)
        Next
        Dim groups = TryCast(json.GetValue("memberOf", StringComparison.OrdinalIgnoreCase), JArray)
        If groups IsNot Nothing Then user.MemberOf.AddRange(groups.Select(Function(g) g.ToString))
        Return user
    End Function

End Class
