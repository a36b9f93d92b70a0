''' <summary>
''' Sets the window title and three control captions when the form loads. English texts are set
''' first and stay for any language code starting with "en". Codes starting with "de" get built-in
''' German texts. Any other code is read from an XML language file, but only if CheckLngFiles
''' accepts it.
''' </summary>
Public Class MessageView

    Private Sub MessageView_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        SetLanguage()
    End Sub

    Private Sub SetLanguage()

        Me.Text = "Message-View"
        Me.lblMessageInternal.Text = "Message internal:"
        Me.lblMessage.Text = "Message:"
        Me.cbUseSameMessage.Text = "Use same Message for external and internal"

        If Not mySettingsOof.INI_StartUpLanguage.ToLower().StartsWith("en") Then

            If mySettingsOof.INI_StartUpLanguage.ToLower().StartsWith("de") Then
                Me.Text = "Abwesenheitstext"
                Me.lblMessageInternal.Text = "Interne Nachricht:"
                Me.lblMessage.Text = "Nachricht:"
                Me.cbUseSameMessage.Text = "Einheitliche Nachricht für Extern und Intern"
            Else
                If CheckLngFiles(DBPath, Me.Name, mySettingsOof.INI_StartUpLanguage) Then
                    ' For language "FR" and form name "MessageView", this yields DBPath +
                    ' "fr-messageview.xml".
                    Dim LanguagefileName As String = DBPath + mySettingsOof.INI_StartUpLanguage.ToLower() + "-" + Me.Name.ToLower() + ".xml"
                    Dim lngList As New SortedList(Of String, String)
                    Dim reader As New Xml.XmlTextReader(LanguagefileName)
                    reader.XmlResolver = Nothing

                    Dim key As String = String.Empty
                    Dim value As String = String.Empty
                    Dim reader2 As System.Xml.XmlReader = reader
                    Try
                    While reader2.Read()
                        Select Case reader2.NodeType
                            Case Xml.XmlNodeType.Element
                                Console.WriteLine("Es folgt ein Element vom Typ " + reader2.Name)
                                ' The last element name seen becomes the key for the following
                                ' text node, so nested or repeated element names overwrite the
                                ' key, and SortedList.Add throws on a duplicate key.
                                key = reader2.Name
                            Case Xml.XmlNodeType.Text
                                Console.WriteLine("Es folgt ein Text: " + reader2.Value)
                                value = reader2.Value
                                lngList.Add(key, value)
                            Case Xml.XmlNodeType.Comment
                                Console.WriteLine("Es folgt ein Kommentar: " + reader2.Value)
                        End Select
                    End While
                    Finally
                        ' Closing in Finally releases the file even when reading or adding a key
                        ' fails.
                        reader2.Close()
                    End Try
                    reader2 = Nothing

                    ' The file's element names must match these keys, with "Me" naming the window
                    ' title.
                    Me.Text = GetLngValue(lngList, "Me")
                    Me.lblMessageInternal.Text = GetLngValue(lngList, "lblMessageInternal")
                    Me.lblMessage.Text = GetLngValue(lngList, "lblMessage")
                    Me.cbUseSameMessage.Text = GetLngValue(lngList, "cbUseSameMessage")

                End If

            End If
        End If

    End Sub

End Class
