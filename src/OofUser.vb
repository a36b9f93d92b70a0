''' <summary>
''' A mailbox user as read from the directory (AdController.FetchTheUser), the GAL or the stored
''' contacts, plus the values the template replacement fills in at run time (absence dates, deputy
''' fields). Every text field starts as "", the lists empty and InfoArr with ten empty lines.
''' </summary>
Public Class OofUser

    'Account and names
    Public Login, Mail, DisplayName, OurDisplayName, UserPrincipalName, MailNickName, cn, DistinguishedName, ObjectSid As String
    Public givenName, initials, sn, personalTitle, extensionName, Description, title, department, company, manager As String
    Public PhysicalDeliveryOfficeName, preferredLanguage, info, personalInfo As String
    'Address and web
    Public streetAdress, postOfficeBox, l, st, postalCode, CO, wWWHomepage, url As String
    'Phones
    Public TelephoneNumber, otherTelephone, homePhone, otherHomePhone, pager, otherPager, mobile, otherMobile As String
    Public FacsimileTelephoneNumber, otherFacsimileTelephoneNumber, ipPhone, otherIpPhone As String
    'Profile
    Public logonWorkstations, profilePath, scriptPath, homeDirectory, homeDrive As String
    'Forwarding target (altRecipient) and the deputy's details for the templates
    Public AltRecipient, AltRecipientmail, AltRecipienttelephoneNumber, AltRecipientMobile, AltRecipientfacsimileTelephoneNumber, AltRecipienthomePhone As String
    Public altgivenName, altsn, altTitle, altDisplayname, altPhysicalDeliveryOfficeName As String
    'Absence values of the current template run
    Public oofFrom, oofTo, oofAt, oofBack, oofTimeFrom, oofTimeTo As String
    ''' <summary>
    ''' Id of the user's contact in the service mailbox; empty when none was found.
    ''' </summary>
    Public ExchangeID As String

    ''' <summary>
    ''' extensionAttribute1 to 15 in slots 1 to 15; slot 0 is unused.
    ''' </summary>
    Public xData(15) As String
    ''' <summary>
    ''' The lines of info, always ten (0 to 9).
    ''' </summary>
    Public InfoArr(9) As String
    Public MemberOf As New List(Of String)
    Public PublicDelegates As New List(Of String)
    Public delegateBL As New List(Of String)
    Public publicDelegatesBL As New List(Of String)

    Public whenCreated, whenChanged As Date
    Public HideFromAddressLists, DeliverAndRedirect, fwdInfoOnly, IsCloudUser As Boolean
    Public OofSettings As Independentsoft.Exchange.OutOfOffice

    Public Sub New(ByVal login As String)
        For Each f As Reflection.FieldInfo In GetType(OofUser).GetFields()
            If f.FieldType Is GetType(String) Then f.SetValue(Me, String.Empty)
        Next
        For i As Integer = 0 To xData.Length - 1
            xData(i) = String.Empty
        Next
        For i As Integer = 0 To InfoArr.Length - 1
            InfoArr(i) = String.Empty
        Next
        Me.Login = login
    End Sub

    ''' <summary>
    ''' Same as xData(index). The deputy's extension attributes are copied into xData before the
    ''' templates read them as oofforwardxData1 to 14.
    ''' </summary>
    Default Public ReadOnly Property Item(ByVal index As Integer) As String
        Get
            Return xData(index)
        End Get
    End Property

    ''' <summary>
    ''' The marker "x" (any case) in the given extension attribute keeps the program off the
    ''' user's forwarding.
    ''' </summary>
    Public Function CanChangeForwarding(ByVal xtensionAttribut As Integer) As Boolean
        Return String.Compare(xData(xtensionAttribut), "x", True) <> 0
    End Function

End Class
