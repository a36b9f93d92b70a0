''' <summary>
''' Keeps the program's configuration in public module-level fields and saves it to, or loads it
''' from, an XML file. XMLWriter writes a root "Optionen" element holding one "Option" element per
''' setting, each with a single attribute. XMLReader streams the file and copies each recognised
''' attribute back into the same fields, or into gSettings.Current. Both methods share these fields
''' and that object with the rest of the program. A setting missing from the file keeps whatever
''' value it had before reading, except the language list, which is cleared and rebuilt on every
''' read. Five account values go through CryptEncrypt on the way out and the way back in.
''' </summary>
Module modXML5


    ''' <summary>
    ''' Both XMLWriter and XMLReader take a parameter with this same name, which shadows this field,
    ''' so neither method reads or sets it.
    ''' </summary>
    Public IniFile As String
    ''' <summary>
    ''' Set only by XMLReader from the "INIVersion" attribute; XMLWriter ignores this field and
    ''' always writes the literal "5".
    ''' </summary>
    Public INI_INIVersion As String = String.Empty
    Public INI_DatabasePath As String = String.Empty
    ''' <summary>
    ''' XMLReader normalises this value after reading it; see the StartupLanguage case.
    ''' </summary>
    Public INI_StartUpLanguage As String = String.Empty
    Public INI_SQLConnection As String = String.Empty
    Public INI_FormatStringCulture As String = ""
    Public INI_ADController As String = String.Empty
    ''' <summary>
    ''' Booleans are saved with ToString as "True" or "False", which Convert.ToBoolean in XMLReader
    ''' parses back; unparsable text falls back to the default shown here.
    ''' </summary>
    Public INI_NoExchange As Boolean = False
    Public INI_PathToServerExecutable As String = String.Empty

    Public INI_ForwardTo_DE As String = String.Empty
    Public INI_cbDeliverAndRedirect_DE As String = String.Empty
    Public INI_cbfwdInfoOnly_DE As String = String.Empty
    Public INI_ForwardTo_EN As String = String.Empty
    Public INI_cbDeliverAndRedirect_EN As String = String.Empty
    Public INI_cbfwdInfoOnly_EN As String = String.Empty
    Public INI_HideUserDialogLogin As Boolean = False
    ''' <summary>
    ''' Defaults to True, and XMLReader also falls back to True when the stored text is not a valid
    ''' boolean.
    ''' </summary>
    Public INI_DebugMode As Boolean = True
    ''' <summary>
    ''' -1 is both the initial value and XMLReader's fallback when the stored text cannot be parsed
    ''' as an Int32.
    ''' </summary>
    Public INI_FixExchangeVersion As Integer = -1

    Public INI_Note_EN As String = String.Empty
    Public INI_Note_DE As String = String.Empty

    ''' <summary>
    ''' The cloud values are written and read as plain text, unlike User, Password, Domain, EWSMail
    ''' and EWSServerUrl, which go through CryptEncrypt.
    ''' </summary>
    Public INI_CloudMode As Boolean = False
    Public INI_CloudServerUser As String = String.Empty
    Public INI_CloudServerPass As String = String.Empty
    Public INI_CloudServerDomain As String = String.Empty
    Public INI_CloudServerServer As String = String.Empty
    Public INI_CloudGroup As String = String.Empty

    'added to pick up the ini value
    Public INI_Languageselection As String = String.Empty


    ''' <summary>
    ''' Holds Recognition/Description pairs. XMLWriter saves them as DefineLanguage1,
    ''' DefineLanguage2 and so on, and XMLReader clears the list and refills it in file order.
    ''' </summary>
    Public INI_DefineLanguage As New List(Of clsLanguage)


    ''' <summary>
    ''' Creates or overwrites the file at the given path and writes every setting in a fixed order.
    ''' Any exception is rethrown as a new plain Exception that carries only the original message
    ''' text.
    ''' </summary>
    Public Sub XMLWriter(ByVal IniFile As String)
        Try

            'use .net to write the xml 

            Dim encoding As New System.Text.UnicodeEncoding
            'open the stream to be written
            Using iniWriter As New System.Xml.XmlTextWriter(IniFile, encoding)
            With iniWriter

                'this is just for readability as it is not necessary
                .Formatting = System.Xml.Formatting.Indented
                .Indentation = 4

                ' Emits the XML declaration; it must come before the root element.
                .WriteStartDocument()
                ' XMLReader never checks this root name. The root has no attributes, so the reader
                ' passes over it without dispatching anything.
                .WriteStartElement("Optionen")

                .WriteStartElement("Option")
                .WriteAttributeString("DatabasePath", INI_DatabasePath)
                .WriteEndElement()

                .WriteStartElement("Option")
                .WriteAttributeString("PathToServerExecutable", INI_PathToServerExecutable)
                .WriteEndElement()


                .WriteStartElement("Option")
                .WriteAttributeString("LanguageSelection", INI_Languageselection)
                .WriteEndElement()

                ' Numbering starts at 1 via i + 1. For example, two entries "de"/"Deutsch" and
                ' "en"/"English" become DefineLanguage1="de;Deutsch" and
                ' DefineLanguage2="en;English". An empty list writes no such elements. The ";"
                ' joiner is what XMLReader splits on, so a semicolon inside Recognition would
                ' shift the parts when read back.
                For i As Integer = 0 To INI_DefineLanguage.Count - 1
                    .WriteStartElement("Option")
                    .WriteAttributeString("DefineLanguage" & CInt(i + 1), INI_DefineLanguage(i).Recognition & ";" & INI_DefineLanguage(i).Description)
                    .WriteEndElement()
                Next

                .WriteStartElement("Option")
                .WriteAttributeString("StartupLanguage", INI_StartUpLanguage)
                .WriteEndElement()

                .WriteStartElement("Option")
                .WriteAttributeString("SQLConnection", INI_SQLConnection)
                .WriteEndElement()

                .WriteStartElement("Option")
                .WriteAttributeString("FormatStringCulture", INI_FormatStringCulture)
                .WriteEndElement()

                .WriteStartElement("Option")
                .WriteAttributeString("ForwardTo_DE", INI_ForwardTo_DE)
                .WriteEndElement()

                .WriteStartElement("Option")
                .WriteAttributeString("cbDeliverAndRedirect_DE", INI_cbDeliverAndRedirect_DE)
                .WriteEndElement()

                .WriteStartElement("Option")
                .WriteAttributeString("cbfwdInfoOnly_DE", INI_cbfwdInfoOnly_DE)
                .WriteEndElement()

                .WriteStartElement("Option")
                .WriteAttributeString("Note_DE", INI_Note_DE)
                .WriteEndElement()

                .WriteStartElement("Option")
                .WriteAttributeString("ForwardTo_EN", INI_ForwardTo_EN)
                .WriteEndElement()

                .WriteStartElement("Option")
                .WriteAttributeString("cbDeliverAndRedirect_EN", INI_cbDeliverAndRedirect_EN)
                .WriteEndElement()

                .WriteStartElement("Option")
                .WriteAttributeString("cbfwdInfoOnly_EN", INI_cbfwdInfoOnly_EN)
                .WriteEndElement()

                .WriteStartElement("Option")
                .WriteAttributeString("Note_EN", INI_Note_EN)
                .WriteEndElement()

                .WriteStartElement("Option")
                .WriteAttributeString("ADController", INI_ADController)
                .WriteEndElement()

                .WriteStartElement("Option")
                .WriteAttributeString("NoExchange", INI_NoExchange.ToString)
                .WriteEndElement()

                .WriteStartElement("Option")
                .WriteAttributeString("DebugMode", INI_DebugMode.ToString)
                .WriteEndElement()

                .WriteStartElement("Option")
                .WriteAttributeString("HideUserDialogLogin", INI_HideUserDialogLogin.ToString)
                .WriteEndElement()

                .WriteStartElement("Option")
                .WriteAttributeString("FixExchangeVersion", INI_FixExchangeVersion.ToString)
                .WriteEndElement()

                .WriteStartElement("Option")
                ' The version marker is a constant here, independent of INI_INIVersion.
                .WriteAttributeString("INIVersion", "5")
                .WriteEndElement()

                .WriteStartElement("Option")
                ' From here on, some values come from gSettings.Current rather than this module's
                ' fields. XMLReader writes them back into that same object.
                .WriteAttributeString("ExchangeSrvVersion", gSettings.Current.ExchangeSrvVersion)
                .WriteEndElement()

                .WriteStartElement("Option")
                .WriteAttributeString("UseSSL2010", gSettings.Current.UseSSL2010.ToString)
                .WriteEndElement()

                ' The same instance transforms User, Password, Domain, EWSMail and EWSServerUrl.
                ' XMLReader applies PassWord_EnCrypt to exactly these five attributes when
                ' loading.
                Dim cry As New CryptEncrypt

                .WriteStartElement("Option")
                .WriteAttributeString("User", cry.PassWord_Crypt(gSettings.Current.User))
                .WriteEndElement()

                .WriteStartElement("Option")
                .WriteAttributeString("Password", cry.PassWord_Crypt(gSettings.Current.Password))
                .WriteEndElement()

                .WriteStartElement("Option")
                .WriteAttributeString("Domain", cry.PassWord_Crypt(gSettings.Current.Domain))
                .WriteEndElement()

                .WriteStartElement("Option")
                .WriteAttributeString("EWSMail", cry.PassWord_Crypt(gSettings.Current.EWSMail))
                .WriteEndElement()

                .WriteStartElement("Option")
                .WriteAttributeString("EWSServerUrl", cry.PassWord_Crypt(gSettings.Current.EWSServerUrl))
                .WriteEndElement()

                .WriteStartElement("Option")
                ' EWSSettingsUrl sits next to the transformed URL but is written untransformed,
                ' and XMLReader reads it with Convert.ToString to match.
                .WriteAttributeString("EWSSettingsUrl", gSettings.Current.EWSSettingsUrl)
                .WriteEndElement()

                .WriteStartElement("Option")
                .WriteAttributeString("CloudMode", INI_CloudMode.ToString)
                .WriteEndElement()
                .WriteStartElement("Option")
                .WriteAttributeString("CloudServerUser", INI_CloudServerUser)
                .WriteEndElement()
                .WriteStartElement("Option")
                ' Written as stored. The reader's console trace masks any attribute whose name
                ' contains "Pass", which covers this one.
                .WriteAttributeString("CloudServerPass", INI_CloudServerPass)
                .WriteEndElement()
                .WriteStartElement("Option")
                ' The attribute is written under this name. XMLReader's Select matches this name
                ' as well as "CloudServerDomain".
                .WriteAttributeString("oofl_CloudServerDomain", INI_CloudServerDomain)
                .WriteEndElement()
                .WriteStartElement("Option")
                .WriteAttributeString("CloudServerServer", INI_CloudServerServer)
                .WriteEndElement()
                .WriteStartElement("Option")
                .WriteAttributeString("CloudGroup", INI_CloudGroup)
                .WriteEndElement()

                ' Closes the root element. Close then flushes and releases the file, and the Using
                ' block disposes the writer again even if an earlier write throws.
                .WriteEndElement()
                .Close()
            End With
            End Using
        Catch ex As Exception
            ' Only the message is carried over, so the new exception has its own stack trace and
            ' no inner exception.
            Throw New Exception(ex.Message)

        End Try

    End Sub

    ''' <summary>
    ''' Walks the file node by node. Attributes of each "Option" element are matched by exact,
    ''' case-sensitive name and assigned to fields. Names it does not recognise are ignored, unless
    ''' they start with "DefineLanguage". Each value has its own Try with a per-setting fallback, so
    ''' one bad value does not stop the rest. Malformed XML, however, throws out of Read, and the
    ''' exception propagates after the Finally closes the reader.
    ''' </summary>
    Sub XMLReader(ByVal IniFile As String)
        ' Cleared before reading so that loading the file more than once does not append duplicate
        ' language entries.
        INI_DefineLanguage.Clear()
        ' Its PassWord_EnCrypt is applied to the five attributes that XMLWriter passed through
        ' PassWord_Crypt.
        Dim crE As New CryptEncrypt
        'read xml
        Dim name As String
        Dim value As String
        Dim el As String
        ' Created before the Try, so the Finally below only runs once the reader exists.
        Dim textReader As New System.Xml.XmlTextReader(IniFile)
        Try
        ' With no resolver, DTDs or external entities referenced by the file are not fetched or
        ' expanded.
        textReader.XmlResolver = Nothing
        Dim reader As System.Xml.XmlReader = textReader
        With reader
            ' Read visits every node in document order, including the root, text and comments;
            ' attributes are only reached through MoveToNextAttribute below.
            While .Read()
                Select Case .NodeType
                    Case System.Xml.XmlNodeType.Element
                        Console.WriteLine("Es folgt ein Element vom Typ " & .Name)
                        ' The element name must be saved now, because after MoveToNextAttribute
                        ' .Name returns the current attribute's name instead.
                        el = .Name
                        If .AttributeCount > 0 Then
                            While .MoveToNextAttribute()
                                ' Any attribute whose name contains "Pass", ignoring case, has its
                                ' value hidden in the trace. This matches both "Password" and
                                ' "CloudServerPass".
                                If .Name.IndexOf("Pass", StringComparison.OrdinalIgnoreCase) >= 0 Then
                                    Console.WriteLine("Feldname: " & .Name & " -> Feldwert: ***")
                                Else
                                    Console.WriteLine("Feldname: " & .Name & " -> Feldwert: " & .Value)
                                End If
                                name = .Name
                                value = .Value
                                ' The element name is compared in lowercase, so "Option" and
                                ' "option" both match. The attribute names in the inner Select are
                                ' compared exactly, so "debugmode" would fall into Case Else and
                                ' be ignored.
                                Select Case el.ToLower
                                    Case "option"
                                        Select Case name
                                            Case "DatabasePath"
                                                Try
                                                    ' Convert.ToString on a String returns the same
                                                    ' text, so these string cases take the file value as
                                                    ' it stands; the Catch supplies the fallback.
                                                    INI_DatabasePath = Convert.ToString(value)
                                                Catch ex As Exception
                                                    INI_DatabasePath = ""
                                                End Try
                                            Case "PathToServerExecutable"
                                                Try
                                                    INI_PathToServerExecutable = Convert.ToString(value)
                                                Catch ex As Exception
                                                    INI_PathToServerExecutable = ""
                                                End Try
                                            Case "LanguageSelection"
                                                Try
                                                    INI_Languageselection = Convert.ToString(value)
                                                Catch ex As Exception
                                                    INI_Languageselection = ""
                                                End Try
                                            Case "StartupLanguage"
                                                Try
                                                    INI_StartUpLanguage = Convert.ToString(value)
                                                Catch ex As Exception
                                                    INI_StartUpLanguage = "de"
                                                End Try
                                                ' Normalises the language code: empty text or
                                                ' "deutsch" become "de", and "english" becomes "en".
                                                ' Any other value, such as "fr", is kept exactly as
                                                ' read.
                                                If INI_StartUpLanguage = "" Then
                                                    INI_StartUpLanguage = "de"
                                                ElseIf INI_StartUpLanguage = "deutsch" Then
                                                    INI_StartUpLanguage = "de"
                                                ElseIf INI_StartUpLanguage = "english" Then
                                                    INI_StartUpLanguage = "en"
                                                End If
                                            Case "SQLConnection"
                                                Try
                                                    INI_SQLConnection = Convert.ToString(value)
                                                Catch ex As Exception
                                                    INI_SQLConnection = ""
                                                End Try
                                            Case "FormatStringCulture"
                                                Try
                                                    INI_FormatStringCulture = Convert.ToString(value)
                                                Catch ex As Exception
                                                    INI_FormatStringCulture = ""
                                                End Try

                                            Case "ForwardTo_DE"
                                                Try
                                                    INI_ForwardTo_DE = Convert.ToString(value)
                                                Catch ex As Exception
                                                    INI_ForwardTo_DE = ""
                                                End Try

                                            Case "cbDeliverAndRedirect_DE"
                                                Try
                                                    INI_cbDeliverAndRedirect_DE = Convert.ToString(value)
                                                Catch ex As Exception
                                                    INI_cbDeliverAndRedirect_DE = ""
                                                End Try
                                            Case "cbfwdInfoOnly_DE"
                                                Try
                                                    INI_cbfwdInfoOnly_DE = Convert.ToString(value)
                                                Catch ex As Exception
                                                    INI_cbfwdInfoOnly_DE = ""
                                                End Try
                                            Case "Note_DE"
                                                Try
                                                    INI_Note_DE = Convert.ToString(value)
                                                Catch ex As Exception
                                                    INI_Note_DE = ""
                                                End Try


                                            Case "ForwardTo_EN"
                                                Try
                                                    INI_ForwardTo_EN = Convert.ToString(value)
                                                Catch ex As Exception
                                                    INI_ForwardTo_EN = ""
                                                End Try

                                            Case "cbDeliverAndRedirect_EN"
                                                Try
                                                    INI_cbDeliverAndRedirect_EN = Convert.ToString(value)
                                                Catch ex As Exception
                                                    INI_cbDeliverAndRedirect_EN = ""
                                                End Try
                                            Case "cbfwdInfoOnly_EN"
                                                Try
                                                    INI_cbfwdInfoOnly_EN = Convert.ToString(value)
                                                Catch ex As Exception
                                                    INI_cbfwdInfoOnly_EN = ""
                                                End Try
                                            Case "Note_EN"
                                                Try
                                                    INI_Note_EN = Convert.ToString(value)
                                                Catch ex As Exception
                                                    INI_Note_EN = ""
                                                End Try

                                            Case "ADController"
                                                Try
                                                    INI_ADController = Convert.ToString(value)
                                                Catch ex As Exception
                                                    INI_ADController = ""
                                                End Try
                                            Case "DebugMode"
                                                Try
                                                    ' Convert.ToBoolean accepts "True" or "False" in any
                                                    ' letter case. Text such as "1" or "yes" throws
                                                    ' FormatException, which selects the fallback True.
                                                    INI_DebugMode = Convert.ToBoolean(value)
                                                Catch ex As Exception
                                                    INI_DebugMode = True
                                                End Try
                                            Case "NoExchange"
                                                Try
                                                    INI_NoExchange = Convert.ToBoolean(value)
                                                Catch ex As Exception
                                                    INI_NoExchange = False
                                                End Try
                                            Case "HideUserDialogLogin"
                                                Try
                                                    INI_HideUserDialogLogin = Convert.ToBoolean(value)
                                                Catch ex As Exception
                                                    INI_HideUserDialogLogin = False
                                                End Try
                                            Case "FixExchangeVersion"
                                                Try
                                                    ' Empty text, non-numeric text, or a number outside
                                                    ' the Int32 range throws and resets the value to -1;
                                                    ' for example, "3" gives 3 and "abc" gives -1.
                                                    INI_FixExchangeVersion = Convert.ToInt32(value)
                                                Catch ex As Exception
                                                    INI_FixExchangeVersion = -1
                                                End Try
                                            ' The version is only stored here; nothing in
                                            ' XMLReader changes its parsing based on it.
                                            Case "INIVersion"
                                                Try
                                                    INI_INIVersion = Convert.ToString(value)
                                                Catch ex As Exception
                                                    INI_INIVersion = ""
                                                End Try
                                            Case "ExchangeSrvVersion"
                                                Try
                                                    gSettings.Current.ExchangeSrvVersion = Convert.ToString(value)
                                                Catch ex As Exception
                                                    gSettings.Current.ExchangeSrvVersion = ""
                                                End Try
                                            Case "UseSSL2010"
                                                Try
                                                    ' Unlike the module's other booleans except
                                                    ' DebugMode, an unparsable value here falls back to
                                                    ' True.
                                                    gSettings.Current.UseSSL2010 = Convert.ToBoolean(value)
                                                Catch ex As Exception
                                                    gSettings.Current.UseSSL2010 = True
                                                End Try
                                            Case "User"
                                                Try
                                                    ' Counterpart to the PassWord_Crypt call used by
                                                    ' XMLWriter for this attribute. If the call throws,
                                                    ' the setting becomes empty.
                                                    gSettings.Current.User = crE.PassWord_EnCrypt(value)
                                                Catch ex As Exception
                                                    gSettings.Current.User = ""
                                                End Try
                                            Case "Password"
                                                Try
                                                    gSettings.Current.Password = crE.PassWord_EnCrypt(value)
                                                Catch ex As Exception
                                                    ' On failure the password falls back to a fixed
                                                    ' literal rather than an empty string, unlike the
                                                    ' other transformed values.
                                                    gSettings.Current.Password = "admin"
                                                End Try
                                            Case "Domain"
                                                Try
                                                    gSettings.Current.Domain = crE.PassWord_EnCrypt(value)
                                                Catch ex As Exception
                                                    gSettings.Current.Domain = ""
                                                End Try
                                            Case "EWSMail"
                                                Try
                                                    gSettings.Current.EWSMail = crE.PassWord_EnCrypt(value)
                                                Catch ex As Exception
                                                    gSettings.Current.EWSMail = ""
                                                End Try
                                            Case "EWSServerUrl"
                                                Try
                                                    gSettings.Current.EWSServerUrl = crE.PassWord_EnCrypt(value)
                                                    ' ExchangeServer is kept equal to EWSServerUrl. If
                                                    ' the transform throws, only EWSServerUrl is reset,
                                                    ' and ExchangeServer keeps its previous value.
                                                    gSettings.Current.ExchangeServer = gSettings.Current.EWSServerUrl
                                                Catch ex As Exception
                                                    gSettings.Current.EWSServerUrl = ""
                                                End Try
                                            Case "EWSSettingsUrl"
                                                Try
                                                    gSettings.Current.EWSSettingsUrl = Convert.ToString(value)
                                                Catch ex As Exception
                                                    gSettings.Current.EWSSettingsUrl = ""
                                                End Try
                                            Case "CloudMode"
                                                Try
                                                    INI_CloudMode = Convert.ToBoolean(value)
                                                Catch ex As Exception
                                                    INI_CloudMode = False
                                                End Try
                                            Case "CloudServerUser"
                                                Try
                                                    INI_CloudServerUser = Convert.ToString(value)
                                                Catch ex As Exception
                                                    INI_CloudServerUser = ""
                                                End Try
                                            Case "CloudServerPass"
                                                Try
                                                    INI_CloudServerPass = Convert.ToString(value)
                                                Catch ex As Exception
                                                    INI_CloudServerPass = ""
                                                End Try
                                            ' Both spellings fill the same field; XMLWriter writes
                                            ' the prefixed one, so files from either writer load.
                                            Case "CloudServerDomain", "oofl_CloudServerDomain"
                                                Try
                                                    INI_CloudServerDomain = Convert.ToString(value)
                                                Catch ex As Exception
                                                    INI_CloudServerDomain = ""
                                                End Try
                                            Case "CloudServerServer"
                                                Try
                                                    INI_CloudServerServer = Convert.ToString(value)
                                                Catch ex As Exception
                                                    INI_CloudServerServer = ""
                                                End Try
                                            Case "CloudGroup"
                                                Try
                                                    INI_CloudGroup = Convert.ToString(value)
                                                Catch ex As Exception
                                                    INI_CloudGroup = ""
                                                End Try
                                            Case Else
                                                ' The prefix test ignores case, so "definelanguage2"
                                                ' matches as well as "DefineLanguage2".
                                                If name.ToLower.StartsWith("DefineLanguage".ToLower) Then
                                                    Dim j As Integer
                                                    ' The number after the prefix is parsed, but the
                                                    ' entry is appended at the end of the list. The list
                                                    ' order therefore follows the order in the file, not
                                                    ' this number.
                                                    j = CInt(name.Substring(Len("DefineLanguage")))
                                                    Try


                                                        ' For example, "en;English" splits into s(0)="en"
                                                        ' and s(1)="English". Any parts after a second ";"
                                                        ' are dropped. A value with no ";" yields a single
                                                        ' part, so s(1) throws, the Catch logs it, and no
                                                        ' entry is added.
                                                        Dim s() As String = Split(Convert.ToString(value), ";")
                                                        Dim LanguageItem As New clsLanguage
                                                        LanguageItem.Recognition = s(0)
                                                        LanguageItem.Description = s(1)

                                                        INI_DefineLanguage.Add(LanguageItem)

                                                    Catch ex As Exception
                                                        ' The failure is only traced; loading continues with
                                                        ' the next attribute.
                                                        TraceUtils.WriteLine("ERROR XML DefineLanguage: " & ex.ToString)
                                                    End Try
                                                End If
                                        End Select

                                    Case Else
                                        ' Reached once per attribute of any element not named
                                        ' "option", so an unexpected element with three attributes
                                        ' shows three message boxes.
                                        MsgBox("XML Undefined")
                                End Select
                            End While
                        End If
                    ' Text and comment nodes are only echoed to the console; no setting is taken
                    ' from element content.
                    Case System.Xml.XmlNodeType.Text
                        Console.WriteLine("Es folgt ein Text: " & .Value)
                    Case System.Xml.XmlNodeType.Comment
                        Console.WriteLine("Es folgt ein Kommentar: " & .Value)
                End Select
            End While
            ' Closes the reader on the normal path; the Finally below closes it again, which also
            ' covers the path where Read throws.
            .Close()
        End With
        Finally
            textReader.Close()
        End Try
    End Sub


End Module
