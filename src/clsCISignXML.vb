Imports System.Xml
Imports System.Text

''' <summary>
''' Saves and loads clsCISignSettings as XML in the layout of clsOoFXML: one Option element per
''' value under the root Optionen, the attribute name is the key. Table entries are numbered
''' from 1 (e.g. INI_3_DefRacfG1, INI_3_DefRacfG2 ...).
''' </summary>
Public Class clsCISignXML
    ''' <summary>
    ''' Only the reader uses this shared logger, at Debug level, to record attribute names it cannot
    ''' map to an option.
    ''' </summary>
    Shared Log As NLog.Logger = NLog.LogManager.GetLogger("clsCISignXML")

    ''' <summary>
    ''' The map holds the settings object's own lists, not copies, so adding to a list in the map
    ''' fills the settings directly. The keys serve as name prefixes when the file is written and
    ''' when it is read.
    ''' </summary>
    Private Shared Function Tables(settings As clsCISignSettings) As Dictionary(Of String, List(Of String))
        Return New Dictionary(Of String, List(Of String)) From {
            {"INI_3_DefmyDeleteIfEmpty", settings.INI_3_DefmyDeleteIfEmpty},
            {"INI_3_DefReplaceByMemberOrOU", settings.INI_3_DefReplaceByMemberOrOU},
            {"INI_3_DefRacfG", settings.INI_3_DefRacfG},
            {"INI_3_DefRbcfG", settings.INI_3_DefRbcfG},
            {"INI_4_DefAutoGroup", settings.INI_4_DefAutoGroup},
            {"INI_5_DefReplaceByDate", settings.INI_5_DefReplaceByDate},
            {"INI_5_DefFormatRBC", settings.INI_5_DefFormatRBC},
            {"INI_5_DefFormatRAC", settings.INI_5_DefFormatRAC},
            {"INI_5_DefReplaceInVariables", settings.INI_5_DefReplaceInVariables}}
    End Function

    ''' <summary>
    ''' Writes the file (UTF-16, like galveno-oof.xml); bIndented lays it out one Option per line.
    ''' Failures are rethrown as a plain Exception with the message.
    ''' </summary>
    Public Shared Function XMLWriterCISign(ByVal sFile As String, settings As clsCISignSettings, ByVal bIndented As Boolean) As Boolean
        Try
            ' A UnicodeEncoding created with no arguments writes UTF-16 little-endian with a byte
            ' order mark. The Using block closes the file even when writing throws.
            Using xmlCon As New XmlTextWriter(sFile, New UnicodeEncoding)
                With xmlCon
                    ' Without bIndented everything is written on one line; with it, each Option
                    ' element starts on its own line, indented by four spaces.
                    If bIndented Then
                        .Formatting = Formatting.Indented
                        .Indentation = 4
                    End If
                    .WriteStartDocument()
                    .WriteStartElement("Optionen")
                    ' The six single options are written first, under short names without the
                    ' INI_/INI_5_ prefixes, and the reader's Select Case matches exactly these
                    ' names.
                    Dim values As New List(Of KeyValuePair(Of String, String)) From {
                        New KeyValuePair(Of String, String)("NotSavejpegPhoto", settings.INI_5_NotSavejpegPhoto.ToString),
                        New KeyValuePair(Of String, String)("NotSaveThumnail", settings.INI_5_NotSaveThumnail.ToString),
                        New KeyValuePair(Of String, String)("SepStart", settings.INI_SepStart),
                        New KeyValuePair(Of String, String)("SepMidS", settings.INI_SepMidS),
                        New KeyValuePair(Of String, String)("SepMidE", settings.INI_SepMidE),
                        New KeyValuePair(Of String, String)("SepEnd", settings.INI_SepEnd)}
                    ' Each table entry becomes its own Option, named after its table plus an index
                    ' that starts at 1. For example, the second INI_3_DefRacfG row is written as
                    ' INI_3_DefRacfG2. An empty table writes nothing.
                    For Each table In Tables(settings)
                        For i As Integer = 0 To table.Value.Count - 1
                            values.Add(New KeyValuePair(Of String, String)(table.Key & CStr(i + 1), table.Value(i)))
                        Next
                    Next
                    ' Each Option element carries exactly one attribute: the key is the attribute
                    ' name and the setting is the attribute value.
                    For Each kv In values
                        .WriteStartElement("Option")
                        .WriteAttributeString(kv.Key, kv.Value)
                        .WriteEndElement()
                    Next
                    .WriteEndElement()
                End With
            End Using
            ' The method returns True on success and never returns False, because every failure
            ' leaves as an exception.
            Return True
        Catch ex As Exception
            ' The new Exception keeps only the message; the original exception type, its stack
            ' trace and its inner exception are not passed on.
            Throw New Exception(ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Reads the file; values missing from it keep the defaults of clsCISignSettings. Table
    ''' entries are appended in file order.
    ''' </summary>
    Public Shared Function XMLReaderCISign(ByVal sFile As String) As clsCISignSettings
        ' Starting from a default instance means options missing from the file keep their
        ' defaults; for example, a file without SepMidE still gives "-".
        Dim settings As New clsCISignSettings
        ' myTables refers to the lists of the settings object created above, so the Add calls
        ' below fill the object that is returned.
        Dim myTables = Tables(settings)
        ' With XmlResolver set to Nothing, the reader does not resolve external entities or DTD
        ' references.
        Using reader As New XmlTextReader(sFile) With {.XmlResolver = Nothing}
            While reader.Read()
                ' Element names are compared ignoring case here, but attribute names below are
                ' matched exactly. So "sepstart" goes to the table branch, finds no table and is
                ' logged as unknown.
                If reader.NodeType = XmlNodeType.Element AndAlso reader.Name.ToLower = "option" Then
                    ' Every attribute of an Option element is read, so an element holding several
                    ' values is accepted as well.
                    While reader.MoveToNextAttribute()
                        Dim sName As String = reader.Name
                        Dim sValue As String = reader.Value
                        Select Case sName
                            Case "NotSavejpegPhoto"
                                ' Text that Boolean.TryParse rejects, such as "yes" or an empty
                                ' value, gives False.
                                settings.INI_5_NotSavejpegPhoto = ParseBoolean(sValue, False)
                            Case "NotSaveThumnail"
                                settings.INI_5_NotSaveThumnail = ParseBoolean(sValue, False)
                            Case "SepStart"
                                settings.INI_SepStart = sValue
                            Case "SepMidS"
                                settings.INI_SepMidS = sValue
                            Case "SepMidE"
                                settings.INI_SepMidE = sValue
                            Case "SepEnd"
                                settings.INI_SepEnd = sValue
                            Case Else
                                ' Trailing digits are removed to find the table, so
                                ' "INI_3_DefRacfG12" gives "INI_3_DefRacfG". The number itself is
                                ' dropped, which means entries are appended in file order, not
                                ' placed by their index.
                                Dim sTable As String = sName.TrimEnd("0"c, "1"c, "2"c, "3"c, "4"c, "5"c, "6"c, "7"c, "8"c, "9"c)
                                If myTables.ContainsKey(sTable) Then
                                    myTables(sTable).Add(sValue)
                                Else
                                    ' An unknown key is logged and skipped, and the rest of the
                                    ' file is still loaded.
                                    Log.Debug("XMLReaderCISign: unknown option " & sName)
                                End If
                        End Select
                    End While
                End If
            End While
        End Using
        Return settings
    End Function

    ''' <summary>
    ''' Boolean.TryParse accepts "True" or "False" in any case, with surrounding spaces, which
    ''' covers what Boolean.ToString wrote.
    ''' </summary>
    Private Shared Function ParseBoolean(ByVal sValue As String, ByVal bDefault As Boolean) As Boolean
        Dim b As Boolean
        If Boolean.TryParse(sValue, b) Then Return b
        Return bDefault
    End Function
End Class
