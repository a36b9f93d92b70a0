''' <summary>
''' Local program options (mySettingsOof), saved to and loaded from galveno-oof.xml by clsOoFXML.
''' Strings start empty unless noted.
''' </summary>
Public Class clsCIOofSettings
    ''' <summary>
    ''' A new instance holds no Nothing strings: every text option starts as String.Empty unless a
    ''' default value is given.
    ''' </summary>
    Public Property INI_DatabasePath As String = String.Empty
    Public Property INI_PathToServerExecutable As String = String.Empty
    Public Property INI_otherLoginDomain As String = String.Empty
    Public Property INI_Languageselection As String = String.Empty
    Public Property INI_AllUsersGroup As String = "Alle Benutzer"
    ''' <summary>
    ''' As New creates a separate, empty list for each settings object, so the list is never Nothing
    ''' and two instances never share one.
    ''' </summary>
    Public Property INI_DefineLanguage As New List(Of clsLanguage)
    ''' <summary>
    ''' The startup language defaults to "de"; clsLanguageStringContainer would turn that code into
    ''' the file name "de-base.xml".
    ''' </summary>
    Public Property INI_StartUpLanguage As String = "de"
    Public Property INI_SQLConnection As String = String.Empty
    Public Property INI_FormatStringCulture As String = String.Empty
    ''' <summary>
    ''' The forwarding texts come as two parallel sets of four strings, one with the suffix _DE and
    ''' one with _EN, and each set has the same four fields.
    ''' </summary>
    Public Property INI_ForwardTo_DE As String = String.Empty
    Public Property INI_cbDeliverAndRedirect_DE As String = String.Empty
    Public Property INI_cbfwdInfoOnly_DE As String = String.Empty
    Public Property INI_Note_DE As String = String.Empty
    Public Property INI_ForwardTo_EN As String = String.Empty
    Public Property INI_cbDeliverAndRedirect_EN As String = String.Empty
    Public Property INI_cbfwdInfoOnly_EN As String = String.Empty
    Public Property INI_Note_EN As String = String.Empty
    Public Property INI_ADController As String = String.Empty
    ''' <summary>
    ''' Both switches default to False, so a fresh object assumes that Exchange and Active Directory
    ''' are in use.
    ''' </summary>
    Public Property INI_NoExchange As Boolean = False
    Public Property INI_NoActiveDirectory As Boolean = False
    ''' <summary>
    ''' A new instance starts with debug mode on and a log level of 2.
    ''' </summary>
    Public Property INI_DebugMode As Boolean = True
    Public Property INI_Loglevel As Integer = 2
    Public Property INI_HideUserDialogLogin As Boolean = False
    Public Property INI_UpdateCheckAuto As Boolean = False
    ''' <summary>
    ''' -1 lets the Exchange version be detected; otherwise a RequestServerVersion value.
    ''' </summary>
    Public Property INI_FixExchangeVersion As Integer = -1
    Public Property INI_INIVersion As String = String.Empty
    Public Property INI_ProxyServerUser As String = String.Empty
    Public Property INI_ProxyServerPass As String = String.Empty
    ''' <summary>
    ''' A non-empty protocol (e.g. "http://") makes the web service use the proxy.
    ''' </summary>
    Public Property INI_ProxyProtocol As String = String.Empty
    Public Property INI_ProxyServer As String = String.Empty
    Public Property INI_ProxyPort As String = String.Empty
    ''' <summary>
    ''' Cloud mode is off by default, and the cloud account, domain, server, group and
    ''' INI_CloudWCC/INI_CloudWCI strings below all start empty.
    ''' </summary>
    Public Property INI_CloudMode As Boolean = False
    Public Property INI_CloudServerUser As String = String.Empty
    Public Property INI_CloudServerPass As String = String.Empty
    Public Property INI_CloudServerDomain As String = String.Empty
    Public Property INI_CloudServerServer As String = String.Empty
    Public Property INI_CloudGroup As String = String.Empty
    Public Property INI_AutoDiscover As Boolean = False
    Public Property INI_CloudWCC As String = String.Empty
    Public Property INI_CloudWCI As String = String.Empty
    Public Property INI_CloudISV As Boolean = False
    Public Property INI_CloudUAO As Boolean = False
    Public Property INI_CloudAIC As Boolean = False
    ''' <summary>
    ''' Apart from INI_DebugMode, this is the only Boolean option whose default is True.
    ''' </summary>
    Public Property INI_UseTLS12 As Boolean = True
End Class
