' Saves the program's option set to an XML file and loads it back. XMLWriterOof writes one Option
' element per setting under an Optionen root, and each element carries a single attribute whose
' name is the key. The values come partly from the clsCIOofSettings it is given and partly from
' the shared modSome.gSettings.hk object. XMLReaderOof walks the file node by node, matches each
' attribute name to a setting and converts its text, substituting a fixed fallback when the
' conversion throws; most keys land in a new clsCIOofSettings, while the hk keys and the TLS flag
' go straight into shared module state. For a write followed by a read to restore the same values,
' the attribute names, the semicolon format of DefineLanguageN and the PassWord_Crypt /
' PassWord_EnCrypt pairing must stay matched between the two methods.
Imports System.Xml
Imports OOFManager.clsCIOofSettings
Imports System.ComponentModel
Imports System.Text

''' <summary>
''' Holds only shared members, so the one piece of class-level state is the logger below; everything
''' else passes through parameters, the return value or modSome.
''' </summary>
Public Class clsOoFXML
    ''' <summary>
    ''' In the code shown, this logger is used only when a DefineLanguage entry cannot be parsed;
    ''' every other problem is either rethrown or replaced with a default.
    ''' </summary>
    Shared Log As NLog.Logger = NLog.LogManager.GetLogger("clsOoFXML")
    ''' <summary>
    ''' Write the OOFManager.ini
    ''' </summary>
    Public Shared Function XMLWriterOof(ByVal IniFile As String, settings As clsCIOofSettings) As Boolean
        ' Any failure while creating or writing the file lands in the Catch below, including an
        ' I/O error on the path or a null value passed to a ToString call.
        Try
            ' UnicodeEncoding with its defaults is UTF-16 little-endian with a byte order mark, so
            ' the file is UTF-16 even though it is called an ini; the reader detects this from the
            ' declaration and byte order mark.
            Dim encoding = New UnicodeEncoding
            ' Passing a file name to XmlTextWriter creates the file or truncates an existing one,
            ' so the previous content is gone as soon as this line runs, even if a later write
            ' fails.
            Using xmlCon = New XmlTextWriter(IniFile, encoding)

            With xmlCon
                ' Indented output with four spaces only affects readability; the reader ignores
                ' the whitespace nodes it produces, because no Select branch handles them.
                .Formatting = Formatting.Indented
                .Indentation = 4
                ' Writes the XML declaration, including the UTF-16 encoding name that lets the
                ' reader decode the file correctly.
                .WriteStartDocument()

                ' The root element has no attributes, so XMLReaderOof passes over it through its
                ' AttributeCount check rather than treating it as an unknown element.
                .WriteStartElement("Optionen")

                ' Every setting follows the same three-call pattern, and each Option element must
                ' be closed before the next one opens; otherwise the next element would nest
                ' inside it and the reader would still see it but with a different structure.
                .WriteStartElement("Option")
                .WriteAttributeString("DatabasePath", settings.INI_DatabasePath)
                .WriteEndElement()

                .WriteStartElement("Option")
                .WriteAttributeString("PathToServerExecutable", settings.INI_PathToServerExecutable)
                .WriteEndElement()

                .WriteStartElement("Option")
                .WriteAttributeString("OtherLoginDomain", settings.INI_otherLoginDomain)
                .WriteEndElement()

                .WriteStartElement("Option")
                .WriteAttributeString("LanguageSelection", settings.INI_Languageselection)
                .WriteEndElement()

                .WriteStartElement("Option")
                .WriteAttributeString("AllUsersGroup", settings.INI_AllUsersGroup)
                .WriteEndElement()

                ' One element is written per language in list order, numbered from 1. For example,
                ' a list holding de/Deutsch and en/English produces DefineLanguage1="de;Deutsch"
                ' and DefineLanguage2="en;English". An empty list writes no language elements at
                ' all.
                For i As Integer = 0 To settings.INI_DefineLanguage.Count - 1
                    .WriteStartElement("Option")
                    ' Recognition and Description are joined with a semicolon, and the reader
                    ' splits on it and keeps only the first two parts. A Description such as
                    ' "English;UK" therefore comes back as just "English", and the extra text is
                    ' lost on the next load.
                    .WriteAttributeString("DefineLanguage" + CStr(i + 1), settings.INI_DefineLanguage(i).Recognition + ";" + settings.INI_DefineLanguage(i).Description)
                    .WriteEndElement()
                Next

                .WriteStartElement("Option")
                .WriteAttributeString("StartupLanguage", settings.INI_StartUpLanguage)
                .WriteEndElement()

                .WriteStartElement("Option")
                .WriteAttributeString("SQLConnection", settings.INI_SQLConnection)
                .WriteEndElement()

                .WriteStartElement("Option")
                .WriteAttributeString("FormatStringCulture", settings.INI_FormatStringCulture)
                .WriteEndElement()

                .WriteStartElement("Option")
                .WriteAttributeString("ForwardTo_DE", settings.INI_ForwardTo_DE)
                .WriteEndElement()

                .WriteStartElement("Option")
                .WriteAttributeString("cbDeliverAndRedirect_DE", settings.INI_cbDeliverAndRedirect_DE)
                .WriteEndElement()

                .WriteStartElement("Option")
                .WriteAttributeString("cbfwdInfoOnly_DE", settings.INI_cbfwdInfoOnly_DE)
                .WriteEndElement()

                .WriteStartElement("Option")
                .WriteAttributeString("Note_DE", settings.INI_Note_DE)
                .WriteEndElement()

                .WriteStartElement("Option")
                .WriteAttributeString("ForwardTo_EN", settings.INI_ForwardTo_EN)
                .WriteEndElement()

                .WriteStartElement("Option")
                .WriteAttributeString("cbDeliverAndRedirect_EN", settings.INI_cbDeliverAndRedirect_EN)
                .WriteEndElement()

                .WriteStartElement("Option")
                .WriteAttributeString("cbfwdInfoOnly_EN", settings.INI_cbfwdInfoOnly_EN)
                .WriteEndElement()

                .WriteStartElement("Option")
                .WriteAttributeString("Note_EN", settings.INI_Note_EN)
                .WriteEndElement()

                .WriteStartElement("Option")
                .WriteAttributeString("ADController", settings.INI_ADController)
                .WriteEndElement()

                .WriteStartElement("Option")
                ' Booleans are written with ToString as "True" or "False", which Convert.ToBoolean
                ' in the reader accepts, so these flags round-trip unchanged.
                .WriteAttributeString("NoExchange", settings.INI_NoExchange.ToString)
                .WriteEndElement()

                .WriteStartElement("Option")
                .WriteAttributeString("NoActiveDirectory", settings.INI_NoActiveDirectory.ToString)
                .WriteEndElement()

                .WriteStartElement("Option")
                .WriteAttributeString("DebugMode", settings.INI_DebugMode.ToString)
                .WriteEndElement()

                .WriteStartElement("Option")
                ' Integer settings are written as plain decimal text, which Convert.ToInt32 parses
                ' back. Hand-edited text that is not a valid Int32 makes the reader fall back to
                ' its defaults.
                .WriteAttributeString("Loglevel", settings.INI_Loglevel.ToString)
                .WriteEndElement()

                .WriteStartElement("Option")
                .WriteAttributeString("HideUserDialogLogin", settings.INI_HideUserDialogLogin.ToString)
                .WriteEndElement()

                .WriteStartElement("Option")
                .WriteAttributeString("UpdateCheckAuto", settings.INI_UpdateCheckAuto.ToString)
                .WriteEndElement()

                .WriteStartElement("Option")
                .WriteAttributeString("FixExchangeVersion", settings.INI_FixExchangeVersion.ToString)
                .WriteEndElement()

                .WriteStartElement("Option")
                ' The version attribute is always the literal "5". It is not taken from settings,
                ' so the INI_INIVersion value the reader loads never flows back through this
                ' method.
                .WriteAttributeString("INIVersion", "5")
                .WriteEndElement()

                .WriteStartElement("Option")
                ' These two values, and the credential and EWS values further down, come from the
                ' shared modSome.gSettings.hk object rather than the settings parameter, so that
                ' object must already be populated before this method is called.
                .WriteAttributeString("ExchangeSrvVersion", modSome.gSettings.hk.ExchangeSrvVersion)
                .WriteEndElement()

                .WriteStartElement("Option")
                .WriteAttributeString("UseSSL2010", modSome.gSettings.hk.UseSSL2010.ToString)
                .WriteEndElement()

                .WriteStartElement("Option")
                .WriteAttributeString("ProxyServerUser", settings.INI_ProxyServerUser)
                .WriteEndElement()

                .WriteStartElement("Option")
                .WriteAttributeString("ProxyServerPass", settings.INI_ProxyServerPass)
                .WriteEndElement()

                .WriteStartElement("Option")
                .WriteAttributeString("ProxyProtocol", settings.INI_ProxyProtocol)
                .WriteEndElement()

                .WriteStartElement("Option")
                .WriteAttributeString("ProxyServer", settings.INI_ProxyServer)
                .WriteEndElement()

                .WriteStartElement("Option")
                .WriteAttributeString("ProxyPort", settings.INI_ProxyPort)
                .WriteEndElement()

                ' Begin variabel
                Dim myenc4 As New CryptEncrypt

                ' From here on, each hk value except EWSSettingsUrl is passed through
                ' PassWord_Crypt before it is written. The reader reverses each of these with
                ' PassWord_EnCrypt, so any key added to or removed from this group must be changed
                ' in both methods.
                .WriteStartElement("Option")
                .WriteAttributeString("ExchangeServer", myenc4.PassWord_Crypt(modSome.gSettings.hk.ExchangeServer))
                .WriteEndElement()

                .WriteStartElement("Option")
                .WriteAttributeString("User", myenc4.PassWord_Crypt(modSome.gSettings.hk.User))
                .WriteEndElement()

                .WriteStartElement("Option")
                .WriteAttributeString("Password", myenc4.PassWord_Crypt(modSome.gSettings.hk.Password))
                .WriteEndElement()

                .WriteStartElement("Option")
                .WriteAttributeString("Domain", myenc4.PassWord_Crypt(modSome.gSettings.hk.Domain))
                .WriteEndElement()
                ' End variable
                .WriteStartElement("Option")
                .WriteAttributeString("EWSMail", myenc4.PassWord_Crypt(modSome.gSettings.hk.EWSMail))
                .WriteEndElement()

                .WriteStartElement("Option")
                .WriteAttributeString("EWSServerUrl", myenc4.PassWord_Crypt(modSome.gSettings.hk.EWSServerUrl))
                .WriteEndElement()

                .WriteStartElement("Option")
                ' Unlike its neighbours, EWSSettingsUrl is written without PassWord_Crypt, and the
                ' reader likewise reads it with a plain Convert.ToString.
                .WriteAttributeString("EWSSettingsUrl", modSome.gSettings.hk.EWSSettingsUrl)
                .WriteEndElement()

                ' Nur für ClOud Version
                .WriteStartElement("Option")
                ' The cloud settings are written every time, whether CloudMode is on or off, so
                ' switching modes keeps the other block's values in the file.
                .WriteAttributeString("CloudMode", settings.INI_CloudMode.ToString)
                .WriteEndElement()

                .WriteStartElement("Option")
                .WriteAttributeString("CloudServerUser", settings.INI_CloudServerUser)
                .WriteEndElement()

                .WriteStartElement("Option")
                .WriteAttributeString("CloudServerPass", settings.INI_CloudServerPass)
                .WriteEndElement()

                .WriteStartElement("Option")
                ' The attribute name carries an oofl_ prefix that the property name lacks, and the
                ' reader matches this exact string. Renaming it on only one side silently drops
                ' the value on load.
                .WriteAttributeString("oofl_CloudServerDomain", settings.INI_CloudServerDomain)
                .WriteEndElement()

                .WriteStartElement("Option")
                .WriteAttributeString("CloudServerServer", settings.INI_CloudServerServer)
                .WriteEndElement()

                .WriteStartElement("Option")
                .WriteAttributeString("CloudGroup", settings.INI_CloudGroup)
                .WriteEndElement()

                .WriteStartElement("Option")
                ' On load, AutoDiscover also sets hk.MultiServer, but the writer does not read
                ' MultiServer back; only INI_AutoDiscover is persisted.
                .WriteAttributeString("AutoDiscover", settings.INI_AutoDiscover.ToString)
                .WriteEndElement()

                .WriteStartElement("Option")
                .WriteAttributeString("CloudWCC", settings.INI_CloudWCC)
                .WriteEndElement()

                .WriteStartElement("Option")
                .WriteAttributeString("CloudWCI", settings.INI_CloudWCI)
                .WriteEndElement()

                .WriteStartElement("Option")
                .WriteAttributeString("CloudISV", settings.INI_CloudISV.ToString)
                .WriteEndElement()

                .WriteStartElement("Option")
                .WriteAttributeString("CloudUAO", settings.INI_CloudUAO.ToString)
                .WriteEndElement()

                .WriteStartElement("Option")
                .WriteAttributeString("CloudAIC", settings.INI_CloudAIC.ToString)
                .WriteEndElement()

                .WriteStartElement("Option")
                ' UseTLS12 is the last option. Its reader branch also sets modSome.UseTLS12, so
                ' the shared flag follows the file after every successful load.
                .WriteAttributeString("UseTLS12", settings.INI_UseTLS12.ToString)
                .WriteEndElement()

                ' Closes the Optionen root. The number of WriteEndElement calls must match the
                ' number of WriteStartElement calls for the document to be well-formed.
                .WriteEndElement()

                ' Close flushes the buffered output to disk. The enclosing Using then disposes the
                ' writer again, which has no further effect after Close.
                .Close()
            End With
            End Using
            ' True is set only after all elements have been written and flushed.
            XMLWriterOof = True
        Catch ex As Exception
            ' Every failure is rethrown as a plain Exception that carries only the original
            ' message. The function therefore either returns True or throws, and never returns
            ' False, so callers must catch to detect a failed save.
            Throw New Exception(ex.Message)
        End Try

    End Function
    ''' <summary>
    ''' Read the OOFManager.ini
    ''' </summary>
    Public Shared Function XMLReaderOof(ByVal IniFile As String) As clsCIOofSettings
        ' These three locals hold the current element name and attribute pair. They are reassigned
        ' for each node and attribute and carry nothing from one element to the next.
        Dim Element As String
        Dim Attributename As String
        Dim Attributevalue As String

        ' The function name is used as the result variable throughout, so every assignment to
        ' XMLReaderOof.INI_... below fills the object that is finally returned. Keys absent from
        ' the file keep whatever value the new clsCIOofSettings starts with.
        XMLReaderOof = New clsCIOofSettings

        ' The list is emptied before parsing, so it ends up holding only the DefineLanguage
        ' entries found in this file, whatever the constructor may have placed in it.
        XMLReaderOof.INI_DefineLanguage.Clear()

        ' A single instance serves all the PassWord_EnCrypt calls during this read.
        Dim myenc2 As New CryptEncrypt

        ' XmlTextReader streams the file forward one node at a time, which is why attributes are
        ' handled as they are met rather than looked up by name.
        Dim xmlReader = New XmlTextReader(IniFile)
        ' With no resolver, external resources that the file references, such as a DTD, are not
        ' fetched while it is parsed.
        xmlReader.XmlResolver = Nothing
        ' There is no Catch here, so malformed XML, a missing file or a non-numeric DefineLanguage
        ' suffix ends the load with an exception. Any hk or module values already assigned stay
        ' changed, and the Finally still closes the file.
        Try
        ' Read returns False at end of file. Each pass handles one node, and attributes are
        ' consumed inside the element branch.
        Do While (xmlReader.Read())
            Select Case xmlReader.NodeType
                ' Only element nodes carry settings; the Text and Comment branches below merely
                ' echo to the console.
                Case XmlNodeType.Element
                    'Lesen des Elements
                    Console.WriteLine("Es folgt ein Element vom Typ " + xmlReader.Name)
                    ' The name is captured before MoveToNextAttribute runs, because once the
                    ' reader moves onto an attribute, Name returns the attribute's name instead.
                    Element = xmlReader.Name
                    ' Elements without attributes, such as the Optionen root, skip all processing,
                    ' so they never reach the "XML Undefined" message box.
                    If (xmlReader.AttributeCount > 0) Then
                        'Lesen der Attribute
                        While xmlReader.MoveToNextAttribute()
                            ' Every attribute name and value is echoed to the console as read,
                            ' before any conversion or PassWord_EnCrypt call.
                            Console.WriteLine("Feldname: " + xmlReader.Name + " -> Feldwert: " + xmlReader.Value)
                            Attributename = xmlReader.Name
                            Attributevalue = xmlReader.Value
                            ' The element name is lowercased, so Option and option are both
                            ' accepted, while anything else goes to the message box branch.
                            Select Case Element.ToLower
                                Case "option"
                                    ' The dispatch is by attribute name alone, so element order
                                    ' does not matter. If a key appears twice, the later value
                                    ' wins, except for DefineLanguage entries, which accumulate.
                                    Select Case Attributename
                                        Case "DatabasePath"
                                            Try
                                                XMLReaderOof.INI_DatabasePath = Convert.ToString(Attributevalue)
                                            Catch ex As Exception
                                                XMLReaderOof.INI_DatabasePath = ""
                                            End Try

                                        Case "PathToServerExecutable"
                                            Try
                                                XMLReaderOof.INI_PathToServerExecutable = Convert.ToString(Attributevalue)
                                            Catch ex As Exception
                                                XMLReaderOof.INI_PathToServerExecutable = ""
                                            End Try

                                        Case "OtherLoginDomain"
                                            Try
                                                XMLReaderOof.INI_otherLoginDomain = Convert.ToString(Attributevalue)
                                            Catch ex As Exception
                                                XMLReaderOof.INI_otherLoginDomain = ""
                                            End Try

                                        Case "LanguageSelection"
                                            Try
                                                XMLReaderOof.INI_Languageselection = Convert.ToString(Attributevalue)
                                            Catch ex As Exception
                                                XMLReaderOof.INI_Languageselection = ""
                                            End Try

                                        Case "AllUsersGroup"
                                            Try
                                                XMLReaderOof.INI_AllUsersGroup = Convert.ToString(Attributevalue)
                                                ' The stored group name is trimmed, so " Alle
                                                ' Benutzer " becomes "Alle Benutzer".
                                                XMLReaderOof.INI_AllUsersGroup = XMLReaderOof.INI_AllUsersGroup.Trim
                                            Catch ex As Exception
                                                XMLReaderOof.INI_AllUsersGroup = "Alle Benutzer"
                                            End Try
                                            ' An empty or whitespace-only value falls back to the
                                            ' literal "Alle Benutzer", the same text used when the
                                            ' conversion throws.
                                            If XMLReaderOof.INI_AllUsersGroup.Trim = String.Empty Then
                                                XMLReaderOof.INI_AllUsersGroup = "Alle Benutzer"
                                            End If

                                        Case "StartupLanguage"
                                            Try
                                                XMLReaderOof.INI_StartUpLanguage = Convert.ToString(Attributevalue)
                                            Catch ex As Exception
                                                XMLReaderOof.INI_StartUpLanguage = "de"
                                            End Try
                                            ' Normalises the start-up language: an empty value
                                            ' becomes "de", the long forms "deutsch" and "english"
                                            ' map to "de" and "en", and any other text, such as
                                            ' "fr", is kept unchanged.
                                            If XMLReaderOof.INI_StartUpLanguage = "" Then
                                                XMLReaderOof.INI_StartUpLanguage = "de"
                                            ElseIf XMLReaderOof.INI_StartUpLanguage = "deutsch" Then
                                                XMLReaderOof.INI_StartUpLanguage = "de"
                                            ElseIf XMLReaderOof.INI_StartUpLanguage = "english" Then
                                                XMLReaderOof.INI_StartUpLanguage = "en"
                                            End If

                                        Case "SQLConnection"
                                            Try
                                                XMLReaderOof.INI_SQLConnection = Convert.ToString(Attributevalue)
                                            Catch ex As Exception
                                                XMLReaderOof.INI_SQLConnection = ""
                                            End Try

                                        Case "FormatStringCulture"
                                            Try
                                                XMLReaderOof.INI_FormatStringCulture = Convert.ToString(Attributevalue)
                                            Catch ex As Exception
                                                XMLReaderOof.INI_FormatStringCulture = ""
                                            End Try

                                        Case "ForwardTo_DE"
                                            Try
                                                XMLReaderOof.INI_ForwardTo_DE = Convert.ToString(Attributevalue)
                                            Catch ex As Exception
                                                XMLReaderOof.INI_ForwardTo_DE = ""
                                            End Try

                                        Case "cbDeliverAndRedirect_DE"
                                            Try
                                                XMLReaderOof.INI_cbDeliverAndRedirect_DE = Convert.ToString(Attributevalue)
                                            Catch ex As Exception
                                                XMLReaderOof.INI_cbDeliverAndRedirect_DE = ""
                                            End Try

                                        Case "cbfwdInfoOnly_DE"
                                            Try
                                                XMLReaderOof.INI_cbfwdInfoOnly_DE = Convert.ToString(Attributevalue)
                                            Catch ex As Exception
                                                XMLReaderOof.INI_cbfwdInfoOnly_DE = ""
                                            End Try

                                        Case "Note_DE"
                                            Try
                                                XMLReaderOof.INI_Note_DE = Convert.ToString(Attributevalue)
                                            Catch ex As Exception
                                                XMLReaderOof.INI_Note_DE = ""
                                            End Try

                                        Case "ForwardTo_EN"
                                            Try
                                                XMLReaderOof.INI_ForwardTo_EN = Convert.ToString(Attributevalue)
                                            Catch ex As Exception
                                                XMLReaderOof.INI_ForwardTo_EN = ""
                                            End Try

                                        Case "cbDeliverAndRedirect_EN"
                                            Try
                                                XMLReaderOof.INI_cbDeliverAndRedirect_EN = Convert.ToString(Attributevalue)
                                            Catch ex As Exception
                                                XMLReaderOof.INI_cbDeliverAndRedirect_EN = ""
                                            End Try

                                        Case "cbfwdInfoOnly_EN"
                                            Try
                                                XMLReaderOof.INI_cbfwdInfoOnly_EN = Convert.ToString(Attributevalue)
                                            Catch ex As Exception
                                                XMLReaderOof.INI_cbfwdInfoOnly_EN = ""
                                            End Try

                                        Case "Note_EN"
                                            Try
                                                XMLReaderOof.INI_Note_EN = Convert.ToString(Attributevalue)
                                            Catch ex As Exception
                                                XMLReaderOof.INI_Note_EN = ""
                                            End Try

                                        Case "ADController"
                                            Try
                                                XMLReaderOof.INI_ADController = Convert.ToString(Attributevalue)
                                            Catch ex As Exception
                                                XMLReaderOof.INI_ADController = ""
                                            End Try

                                        Case "DebugMode"
                                            Try
                                                ' Convert.ToBoolean accepts "True" or "false" in any
                                                ' case, with surrounding whitespace. Values such as
                                                ' "1" or "yes" throw a FormatException and land in
                                                ' the Catch.
                                                XMLReaderOof.INI_DebugMode = Convert.ToBoolean(Attributevalue)
                                            Catch ex As Exception
                                                ' When DebugMode cannot be parsed it falls back to
                                                ' True, unlike the other flags in this file, which
                                                ' fall back to False.
                                                XMLReaderOof.INI_DebugMode = True
                                            End Try

                                        Case "Loglevel"
                                            Try
                                                ' Non-numeric text such as "abc" throws a
                                                ' FormatException and a value beyond Int32 range
                                                ' throws an OverflowException; in both cases
                                                ' Loglevel becomes 2.
                                                XMLReaderOof.INI_Loglevel = Convert.ToInt32(Attributevalue)
                                            Catch ex As Exception
                                                XMLReaderOof.INI_Loglevel = 2
                                            End Try

                                        Case "NoExchange"
                                            Try
                                                XMLReaderOof.INI_NoExchange = Convert.ToBoolean(Attributevalue)
                                            Catch ex As Exception
                                                XMLReaderOof.INI_NoExchange = False
                                            End Try

                                        Case "NoActiveDirectory"
                                            Try
                                                XMLReaderOof.INI_NoActiveDirectory = Convert.ToBoolean(Attributevalue)
                                            Catch ex As Exception
                                                XMLReaderOof.INI_NoActiveDirectory = False
                                            End Try

                                        Case "HideUserDialogLogin"
                                            Try
                                                XMLReaderOof.INI_HideUserDialogLogin = Convert.ToBoolean(Attributevalue)
                                            Catch ex As Exception
                                                XMLReaderOof.INI_HideUserDialogLogin = False
                                            End Try

                                        Case "UpdateCheckAuto"
                                            Try
                                                XMLReaderOof.INI_UpdateCheckAuto = Convert.ToBoolean(Attributevalue)
                                            Catch ex As Exception
                                                XMLReaderOof.INI_UpdateCheckAuto = False
                                            End Try

                                        Case "FixExchangeVersion"
                                            Try
                                                XMLReaderOof.INI_FixExchangeVersion = Convert.ToInt32(Attributevalue)
                                            Catch ex As Exception
                                                ' An unparsable FixExchangeVersion becomes -1, a
                                                ' value the writer then saves back as "-1" on the
                                                ' next call.
                                                XMLReaderOof.INI_FixExchangeVersion = -1
                                            End Try

                                        Case "INIVersion"
                                            Try
                                                ' The stored version string is not checked or used
                                                ' further in this method, and the writer always
                                                ' emits its own literal.
                                                XMLReaderOof.INI_INIVersion = Convert.ToString(Attributevalue)
                                            Catch ex As Exception
                                                XMLReaderOof.INI_INIVersion = ""
                                            End Try
                                        Case "ExchangeSrvVersion"
                                            Try
                                                ' This and the following hk keys are written
                                                ' straight into the shared modSome.gSettings.hk
                                                ' object instead of the returned settings, so
                                                ' loading a file changes global state as a side
                                                ' effect.
                                                modSome.gSettings.hk.ExchangeSrvVersion = Convert.ToString(Attributevalue)
                                            Catch ex As Exception
                                                modSome.gSettings.hk.ExchangeSrvVersion = ""
                                            End Try
                                        Case "UseSSL2010"
                                            Try
                                                modSome.gSettings.hk.UseSSL2010 = Convert.ToBoolean(Attributevalue)
                                            Catch ex As Exception
                                                ' A UseSSL2010 value that cannot be parsed falls
                                                ' back to True.
                                                modSome.gSettings.hk.UseSSL2010 = True
                                            End Try

                                        Case "ProxyServerUser"
                                            Try
                                                XMLReaderOof.INI_ProxyServerUser = Convert.ToString(Attributevalue)
                                            Catch ex As Exception
                                                XMLReaderOof.INI_ProxyServerUser = String.Empty
                                            End Try
                                        Case "ProxyServerPass"
                                            Try
                                                XMLReaderOof.INI_ProxyServerPass = Convert.ToString(Attributevalue)
                                            Catch ex As Exception
                                                XMLReaderOof.INI_ProxyServerPass = String.Empty
                                            End Try
                                        Case "ProxyProtocol"
                                            Try
                                                XMLReaderOof.INI_ProxyProtocol = Convert.ToString(Attributevalue)
                                            Catch ex As Exception
                                                XMLReaderOof.INI_ProxyProtocol = "http://"
                                            End Try
                                        Case "ProxyServer"
                                            Try
                                                XMLReaderOof.INI_ProxyServer = Convert.ToString(Attributevalue)
                                            Catch ex As Exception
                                                XMLReaderOof.INI_ProxyServer = ""
                                            End Try
                                        Case "ProxyPort"
                                            Try
                                                XMLReaderOof.INI_ProxyPort = Convert.ToString(Attributevalue)
                                            Catch ex As Exception
                                                XMLReaderOof.INI_ProxyPort = ""
                                            End Try
                                        Case "ExchangeServer"
                                            Try
                                                ' These values were passed through PassWord_Crypt by
                                                ' the writer and are turned back with
                                                ' PassWord_EnCrypt. If that call throws, the field
                                                ' is set to the fallback instead.
                                                modSome.gSettings.hk.ExchangeServer = myenc2.PassWord_EnCrypt(Attributevalue)
                                            Catch ex As Exception
                                                modSome.gSettings.hk.ExchangeServer = ""
                                            End Try

                                        Case "User"
                                            Try
                                                modSome.gSettings.hk.User = myenc2.PassWord_EnCrypt(Attributevalue)
                                            Catch ex As Exception
                                                modSome.gSettings.hk.User = ""
                                            End Try

                                        Case "Password"
                                            Try
                                                modSome.gSettings.hk.Password = myenc2.PassWord_EnCrypt(Attributevalue)
                                            Catch ex As Exception
                                                modSome.gSettings.hk.Password = "admin"
                                            End Try

                                        Case "Domain"
                                            Try
                                                modSome.gSettings.hk.Domain = myenc2.PassWord_EnCrypt(Attributevalue)
                                            Catch ex As Exception
                                                modSome.gSettings.hk.Domain = ""
                                            End Try
                                        Case "EWSMail"
                                            Try
                                                modSome.gSettings.hk.EWSMail = myenc2.PassWord_EnCrypt(Attributevalue)
                                            Catch ex As Exception
                                                modSome.gSettings.hk.EWSMail = ""
                                            End Try
                                        Case "EWSServerUrl"
                                            Try
                                                modSome.gSettings.hk.EWSServerUrl = myenc2.PassWord_EnCrypt(Attributevalue)
                                            Catch ex As Exception
                                                modSome.gSettings.hk.EWSServerUrl = ""
                                            End Try
                                        Case "EWSSettingsUrl"
                                            Try
                                                ' EWSSettingsUrl is stored as plain text, matching
                                                ' how the writer saves it.
                                                modSome.gSettings.hk.EWSSettingsUrl = Convert.ToString(Attributevalue)
                                            Catch ex As Exception
                                                modSome.gSettings.hk.EWSSettingsUrl = ""
                                            End Try

                                        Case "CloudMode"
                                            Try
                                                XMLReaderOof.INI_CloudMode = Convert.ToBoolean(Attributevalue)
                                            Catch ex As Exception
                                                XMLReaderOof.INI_CloudMode = False
                                            End Try

                                        Case "CloudServerUser"
                                            Try
                                                XMLReaderOof.INI_CloudServerUser = Convert.ToString(Attributevalue)
                                            Catch ex As Exception
                                                XMLReaderOof.INI_CloudServerUser = ""
                                            End Try

                                        Case "CloudServerPass"
                                            Try
                                                XMLReaderOof.INI_CloudServerPass = Convert.ToString(Attributevalue)
                                            Catch ex As Exception
                                                XMLReaderOof.INI_CloudServerPass = ""
                                            End Try

                                        Case "oofl_CloudServerDomain"
                                            Try
                                                XMLReaderOof.INI_CloudServerDomain = Convert.ToString(Attributevalue)
                                            Catch ex As Exception
                                                XMLReaderOof.INI_CloudServerDomain = ""
                                            End Try

                                        Case "CloudServerServer"
                                            Try
                                                XMLReaderOof.INI_CloudServerServer = Convert.ToString(Attributevalue)
                                            Catch ex As Exception
                                                XMLReaderOof.INI_CloudServerServer = ""
                                            End Try

                                        Case "CloudGroup"
                                            Try
                                                XMLReaderOof.INI_CloudGroup = Convert.ToString(Attributevalue)
                                            Catch ex As Exception
                                                XMLReaderOof.INI_CloudGroup = ""
                                            End Try

                                        Case "AutoDiscover"
                                            Try
                                                ' AutoDiscover is mirrored into hk.MultiServer on
                                                ' both paths. On a parse failure both become True,
                                                ' so an unreadable value enables it.
                                                XMLReaderOof.INI_AutoDiscover = Convert.ToBoolean(Attributevalue)
                                                modSome.gSettings.hk.MultiServer = XMLReaderOof.INI_AutoDiscover
                                            Catch ex As Exception
                                                XMLReaderOof.INI_AutoDiscover = True
                                                modSome.gSettings.hk.MultiServer = XMLReaderOof.INI_AutoDiscover
                                            End Try

                                        Case "CloudWCC"
                                            Try
                                                XMLReaderOof.INI_CloudWCC = Convert.ToString(Attributevalue)
                                            Catch ex As Exception
                                                XMLReaderOof.INI_CloudWCC = ""
                                            End Try

                                        Case "CloudWCI"
                                            Try
                                                XMLReaderOof.INI_CloudWCI = Convert.ToString(Attributevalue)
                                            Catch ex As Exception
                                                XMLReaderOof.INI_CloudWCI = ""
                                            End Try

                                        Case "CloudISV"
                                            Try
                                                XMLReaderOof.INI_CloudISV = Convert.ToBoolean(Attributevalue)
                                                ' CloudISV is also copied into hk.IsCIPVerified. A
                                                ' parse failure sets both to False, so the two
                                                ' values always agree after this branch.
                                                modSome.gSettings.hk.IsCIPVerified = Convert.ToBoolean(Attributevalue)
                                            Catch ex As Exception
                                                XMLReaderOof.INI_CloudISV = False
                                                modSome.gSettings.hk.IsCIPVerified = False
                                            End Try
                                        Case "CloudUAO"
                                            Try
                                                XMLReaderOof.INI_CloudUAO = Convert.ToBoolean(Attributevalue)
                                                ' CloudUAO is mirrored into hk.UseOauth in the same
                                                ' way, with both set to False on a parse failure.
                                                modSome.gSettings.hk.UseOauth = Convert.ToBoolean(Attributevalue)
                                            Catch ex As Exception
                                                XMLReaderOof.INI_CloudUAO = False
                                                modSome.gSettings.hk.UseOauth = False
                                            End Try

                                        Case "CloudAIC"
                                            Try
                                                XMLReaderOof.INI_CloudAIC = Convert.ToBoolean(Attributevalue)
                                            Catch ex As Exception
                                                XMLReaderOof.INI_CloudAIC = False
                                            End Try
                                        Case "UseTLS12"
                                            Try
                                                XMLReaderOof.INI_UseTLS12 = Convert.ToBoolean(Attributevalue)
                                                ' modSome.UseTLS12 is assigned only when parsing
                                                ' succeeds. On a parse failure the Catch resets
                                                ' INI_UseTLS12 but leaves the shared flag at its
                                                ' previous value.
                                                modSome.UseTLS12 = XMLReaderOof.INI_UseTLS12
                                            Catch ex As Exception
                                                XMLReaderOof.INI_UseTLS12 = False
                                            End Try

                                        ' Attribute names not matched above end up here. Unless
                                        ' they start with the DefineLanguage prefix, they are
                                        ' silently ignored.
                                        Case Else 'DefineLanguage1, DefineLanguage2, DefineLanguage3, .........

                                            ' The prefix test lowercases both sides, so
                                            ' "definelanguage3" is also treated as a language
                                            ' entry.
                                            If Attributename.ToLower.StartsWith("DefineLanguage".ToLower) Then
                                                Dim LanguageNumber As Integer
                                                ' Len("DefineLanguage") is 14, so "DefineLanguage2"
                                                ' gives Substring(14) = "2" and LanguageNumber = 2.
                                                ' This CInt sits outside the Try, so a suffix such
                                                ' as "DefineLanguageX" throws out of the whole
                                                ' method instead of being logged.
                                                LanguageNumber = CInt(Attributename.Substring(Len("DefineLanguage")))

                                                Try

                                                    Dim bArray() As String
                                                    ' Split on ";" turns "en;English" into {"en",
                                                    ' "English"}; any parts after the second are
                                                    ' ignored.
                                                    bArray = Split(Convert.ToString(Attributevalue), ";")

                                                    Dim mylang As New clsLanguage

                                                    mylang.Recognition = CStr(bArray(0))
                                                    ' A value with no semicolon, such as "en", yields a
                                                    ' single-element array, so bArray(1) throws
                                                    ' IndexOutOfRangeException. The Catch then logs the
                                                    ' error and skips only this language.
                                                    mylang.Description = CStr(bArray(1))

                                                    ' Entries are appended in the order they appear in
                                                    ' the file, not by their numeric suffix. After a
                                                    ' later save they are renumbered from 1, so
                                                    ' DefineLanguage1 and DefineLanguage3 come back as 1
                                                    ' and 2.
                                                    XMLReaderOof.INI_DefineLanguage.Add(mylang)

                                                Catch ex As Exception
                                                    ' The full exception text is logged, and parsing
                                                    ' continues with the next attribute.
                                                    Log.Error("ERROR XML DefineLanguage: " & ex.ToString)
                                                End Try
                                            End If

                                    End Select

                                Case Else
                                    ' An element other than Option that has attributes shows this
                                    ' message box once for each of its attributes, which blocks
                                    ' the load until the user dismisses it.
                                    MsgBox("XML Undefined")

                            End Select

                        End While
                    End If

                ' Text content is only echoed, since settings are stored purely in attributes.
                Case XmlNodeType.Text
                    'Lesen eines Textes
                    Console.WriteLine("Es folgt ein Text: " + xmlReader.Value)
                ' XML comments are echoed and otherwise ignored, so hand-written notes in the file
                ' do not affect the loaded settings.
                Case XmlNodeType.Comment
                    'Lesen eines Kommentars
                    Console.WriteLine("Es folgt ein Kommentar: " + xmlReader.Value)
            End Select

        Loop

        Finally
            ' The reader is closed also when an exception above ends the read.
            xmlReader.Close()
        End Try
        ' Clearing the local reference has no effect on the result, which is the object assigned
        ' to the function name at the start.
        xmlReader = Nothing

    End Function

End Class
