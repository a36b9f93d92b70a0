' Holds Active Directory attribute names as string constants and exposes them as a name-to-value
' dictionary built by reflection. The class cannot be instantiated, so callers use the constants
' and AllProperties through the class name. AllProperties is filled when the type initializes by
' scanning the class's own public static fields. Its keys are the constant identifiers and its
' values are their strings, for example SUR_NAME maps to "sn". Renaming or adding a constant
' therefore changes the dictionary without any other edit.
Imports System.Collections.Generic
Imports System.Linq
Imports System

Namespace ActiveDirectory
    ''' <summary>
    ''' Defines a set of constants for Active Directory (AD) attributes.
    ''' </summary>
    Public Class ADAttributes
        ''' <summary>
        ''' The private constructor blocks instantiation; every member here is Shared or Const.
        ''' </summary>
        Private Sub New()

        End Sub
        ''' <summary>
        ''' Each Const below becomes one AllProperties entry, keyed by its identifier exactly as
        ''' spelled, so renaming a constant also renames its dictionary key.
        ''' </summary>
        Public Const PREFERRED_LANGUAGE As String = "preferredLanguage"
        Public Const OTHER_MAILS As String = "otherMails"
        Public Const PROXY_ADDRESSES As String = "proxyAddresses"
        Public Const DEPARTMENT_NUMBER As String = "departmentNumber"
        Public Const LOGON_WORKSTATION As String = "logonWorkstation"
        Public Const MAIL_NICKNAME As String = "mailNickname"
        Public Const USER_PRINCIPAL_NAME As String = "userPrincipalName"
        Public Const HOME_DRIVE As String = "homeDrive"
        Public Const HOME_DIRECTORY As String = "homeDirectory"
        Public Const PROFILE_PATH As String = "profilePath"
        Public Const SCRIPT_PATH As String = "scriptPath"
        Public Const CN As String = "cn"
        Public Const MANAGER As String = "manager"
        Public Const NOTE As String = "info"
        Public Const STATE As String = "st"
        Public Const COMPANY As String = "company"
        ''' <summary>
        ''' COUNTRY holds "CO" and COUNTRY_NAME holds "c"; the two are separate constants and
        ''' separate dictionary entries.
        ''' </summary>
        Public Const COUNTRY As String = "CO"
        Public Const COUNTRY_NAME As String = "c"
        Public Const LOCATION As String = "l"
        Public Const POSTAL_CODE As String = "postalCode"
        Public Const POST_OFFICE_BOX As String = "postOfficeBox"
        Public Const DESCRIPTION As String = "Description"
        Public Const INITIALS As String = "initials"
        Public Const STREET_ADDRESS As String = "streetAddress"
        Public Const DELIVER_AND_REDIRECT As String = "deliverAndRedirect"
        Public Const ALT_RECIPIENT As String = "altRecipient"
        ''' <summary>
        ''' The identifier LEGASY_EXCHANGE_DN, with this spelling, is the AllProperties key for
        ''' "legacyExchangeDN".
        ''' </summary>
        Public Const LEGASY_EXCHANGE_DN As String = "legacyExchangeDN"
        Public Const DISPLAY_NAME As String = "displayName"
        Public Const MAIL As String = "mail"
        Public Const SAM_ACCOUNT_NAME As String = "sAMAccountName"
        Public Const PHYSICAL_DELIVERY_OFFICE_NAME As String = "physicalDeliveryOfficeName"
        Public Const TELEPHONE_NUMBER As String = "telephoneNumber"
        Public Const OTHER_TELEPHONE_NUMBER As String = "otherTelephone"
        Public Const WWW_HOME_PAGE As String = "wWWHomePage"
        Public Const OTHER_WWW_HOME_PAGE As String = "url"
        Public Const HOME_PHONE As String = "homePhone"
        Public Const HOME_MDB As String = "homeMDB"
        Public Const OTHER_HOME_PHONE As String = "otherHomePhone"
        Public Const PAGER As String = "pager"
        Public Const OTHER_PAGER As String = "otherPager"
        Public Const MOBILE As String = "mobile"
        Public Const OTHER_MOBILE As String = "otherMobile"
        Public Const FACSIMILE_TELEPHONE_NUMBER As String = "facsimileTelephoneNumber"
        Public Const OTHER_FACSIMILE_TELEPHONE_NUMBER As String = "otherFacsimileTelephoneNumber"
        Public Const IP_PHONE As String = "ipPhone"
        Public Const OTHER_IP_PHONE As String = "otherIpPhone"
        Public Const DEPARTMENT As String = "department"
        ''' <summary>
        ''' GIVEN_NAME and MIDDLE_NAME hold all-lowercase values, unlike the mixed-case values of
        ''' most neighbouring constants.
        ''' </summary>
        Public Const GIVEN_NAME As String = "givenname"
        Public Const MIDDLE_NAME As String = "middlename"
        Public Const DIVISION As String = "division"
        Public Const SUR_NAME As String = "sn"
        Public Const JOB_TITLE As String = "title"
        Public Const NAME As String = "name"
        Public Const PATH As String = "path"
        Public Const WHEN_CHANGED As String = "whenChanged"
        Public Const OBJECT_GUID As String = "objectGUID"
        Public Const SERIALNUMBER As String = "serialNumber"
        ''' <summary>
        ''' These identifiers use mixed case rather than upper snake case, and they appear in
        ''' AllProperties in that form.
        ''' </summary>
        Public Const MSExchTransportPickupDirectoryPath As String = "msExchTransportPickupDirectoryPath"
        Public Const MSExchSmtpPickupDirectory As String = "msExchSmtpPickupDirectory"
        Public Const MSExchSmtpFullyQualifiedDomainName As String = "msExchSmtpFullyQualifiedDomainName"
        Public Const MSExchHomeServerName As String = "msExchHomeServerName"
        Public Const MSExchAssistantName As String = "msExchAssistantName"
        Public Const EMPLOYEE_TYPE As String = "employeeType"
        Public Const PERSONAL_TITLE As String = "personalTitle"
        ''' <summary>
        ''' MemberOf and MEMBER are different identifiers. MEMBER's value is the uppercase string
        ''' "MEMBER".
        ''' </summary>
        Public Const MemberOf As String = "memberOf"
        Public Const MEMBER As String = "MEMBER"
        Public Const OBJECTCLASS As String = "objectClass"
        Public Const DISTINGUISHED_NAME As String = "distinguishedName"
        ''' <summary>
        ''' Prefix of the extension attributes
        ''' </summary>
        Public Const EXTENSION_ATTRIBUTE As String = "extensionAttribute"
        ''' <summary>
        ''' EXTENSION_NAME is a complete attribute name, not a prefix like EXTENSION_ATTRIBUTE.
        ''' </summary>
        Public Const EXTENSION_NAME As String = "extensionName"


        ''' <summary>
        ''' All properties
        ''' </summary>
        Public Shared ReadOnly AllProperties As Dictionary(Of String, String) = _
                GetType(ADAttributes).GetFields( _
                    System.Reflection.BindingFlags.Static Or _
                    System.Reflection.BindingFlags.Public Or _
                    System.Reflection.BindingFlags.FlattenHierarchy) _
                    .Where(Function(fi) fi.IsLiteral AndAlso Not fi.IsInitOnly) _
                    .ToDictionary(Function(f) f.Name, Function(f) f.GetValue(Nothing).ToString())



    End Class
End Namespace
