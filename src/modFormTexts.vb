''' <summary>
''' Texts of the views and dialogs whose key lists modLanguage writes (userpreview, groupview,
''' dateeditorform, adresslist, ...). English keeps the designer texts. For any other start-up
''' language the file "&lt;lang&gt;-&lt;form&gt;.xml" (lower case) in DBPath is read and each entry goes to the
''' control of that name: "Me" is the form itself, "Grid.Column" the caption of a GridEX column.
''' </summary>
Module modFormTexts

    ''' <summary>
    ''' Returns the texts read, so a caller can set items that are no controls (ribbon commands)
    ''' with GetLngValue, or Nothing when the designer texts stay.
    ''' </summary>
    Public Function SetFormTexts(root As Control, formName As String) As SortedList(Of String, String)
        Dim lng As String = mySettingsOof.INI_StartUpLanguage
        If String.IsNullOrEmpty(lng) OrElse lng.ToLower.StartsWith("en") Then Return Nothing
        If Not CheckLngFiles(DBPath, formName, lng) Then Return Nothing

        Dim texts As New SortedList(Of String, String)
        For Each el As XElement In XDocument.Load(DBPath & (lng & "-" & formName & ".xml").ToLower).Root.Elements
            texts(el.Name.LocalName) = If(el.Value.ToLower = "@@empty", String.Empty, el.Value)
        Next
        For Each key As String In texts.Keys
            If key = "Me" Then
                root.Text = texts(key)
            ElseIf key.Contains(".") Then
                Dim parts As String() = key.Split("."c)
                For Each grid As Janus.Windows.GridEX.GridEX In root.Controls.Find(parts(0), True).OfType(Of Janus.Windows.GridEX.GridEX)()
                    grid.RootTable.Columns(parts(1)).Caption = texts(key)
                Next
            Else
                For Each c As Control In root.Controls.Find(key, True)
                    c.Text = texts(key)
                Next
            End If
        Next
        Return texts
    End Function

End Module
