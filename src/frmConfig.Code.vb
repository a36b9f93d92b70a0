Imports System.IO
Imports DevComponents.DotNetBar.SuperGrid

''' <summary>
''' Events of the replacement dialog: loading and saving the tables of galveno-sign.xml, and the
''' file lists of the disclaimer, template and special-variable folders.
''' </summary>
Partial Public Class frmConfig

    ''' <summary>
    ''' Folder of the special-variable HTML files under DBPath. It is set on load like
    ''' DisclaimerPath and TemplatePath, and the file buttons build their paths from it.
    ''' </summary>
    Private SpecialVarPath As String

    ''' <summary>
    ''' The three folders are set before FillAllLists and FillView run, so the lists and buttons
    ''' have their paths. StartupComplete is set only after the controls are filled.
    ''' </summary>
    Private Sub frmConfig_Load(sender As Object, e As EventArgs) Handles Me.Load
        DisclaimerPath = Path.Combine(DBPath, "Disclaimer")
        TemplatePath = gSettings.hk.TemplateDir
        SpecialVarPath = Path.Combine(DBPath, "SpecialVariables")
        LabelItem2.Text = Application.ProductVersion
        FillAllLists()
        FillView()
        StartupComplete = True
    End Sub

    ''' <summary>
    ''' Shows every table of mySettings in its grid, one row per entry, the cells split at ";"
    ''' (the reverse of FillValuesFromGrid). Column names follow clsReplacements.
    ''' </summary>
    Private Sub UpdateReplacements()
        ' Columns are added only on the first call (see ShowTable), so a reload or import keeps
        ' the columns and replaces just the rows.
        ShowTable(gvDeleteIfEmpty, mySettings.INI_3_DefmyDeleteIfEmpty, "Variable", "Search", "Replacement")
        ShowTable(gvReplace, mySettings.INI_3_DefReplaceByMemberOrOU, "MemberOrOU", "Search", "IfMember", "Otherwise")
        ShowTable(gvRACfG, mySettings.INI_3_DefRacfG, "FilePattern", "MemberOrOU", "Search", "Replace")
        ShowTable(gvRbCfG, mySettings.INI_3_DefRbcfG, "FilePattern", "MemberOrOU", "Search", "Replace")
        ShowTable(gvReplaceByDay, mySettings.INI_5_DefReplaceByDate, "FilePattern", "MemberOrOU", "Search", "Replace", "DateFrom", "DateTo", "TimeFrom", "TimeTo")
        ShowTable(gvRbcFormat, mySettings.INI_5_DefFormatRBC, "FilePattern", "Format", "MemberOrOU", "Search", "Replace")
        ShowTable(gvRacFormat, mySettings.INI_5_DefFormatRAC, "FilePattern", "Format", "MemberOrOU", "Search", "Replace")
        ShowTable(gvAutoGroup, mySettings.INI_4_DefAutoGroup, "Group", "Attribute", "Operator", "Value", "MemberOrOU")
        ShowTable(gvReplaceInVarAtRuntime, mySettings.INI_5_DefReplaceInVariables, "Attribute", "Search", "Replace", "MemberOrOU")
    End Sub

    ''' <summary>
    ''' Columns are created only while the grid has none, so later calls reuse them; the rows are
    ''' cleared and rebuilt every time. Each string becomes one row with its ";"-separated parts as
    ''' cells: "A;B;C" gives the cells A, B and C. An empty list leaves the grid empty.
    ''' </summary>
    Private Shared Sub ShowTable(grid As myGrid, rows As List(Of String), ParamArray columns As String())
        With grid.SuperGridControl1.PrimaryGrid
            If .Columns.Count = 0 Then
                For Each c As String In columns
                    .Columns.Add(New GridColumn With {.Name = c, .AutoSizeMode = ColumnAutoSizeMode.Fill})
                Next
            End If
            .Rows.Clear()
            For Each r As String In rows
                .Rows.Add(New GridRow(r.Split(";"c)))
            Next
        End With
    End Sub

    ''' <summary>
    ''' An edit in any of the nine tables marks the settings dirty; the grid contents reach
    ''' mySettings only later, through FillValuesFromGrid.
    ''' </summary>
    Private Sub Grid_SomeChanged(sender As Object, e As EventArgs) Handles gvAutoGroup.SomeChanged, gvDeleteIfEmpty.SomeChanged,
            gvRACfG.SomeChanged, gvRacFormat.SomeChanged, gvRbCfG.SomeChanged, gvRbcFormat.SomeChanged, gvReplace.SomeChanged,
            gvReplaceByDay.SomeChanged, gvReplaceInVarAtRuntime.SomeChanged
        MakeSettingsDirty()
    End Sub

    ''' <summary>
    ''' A click into a table shows the title of its group in the info label.
    ''' </summary>
    Private Sub Grid_Enter(sender As Object, e As EventArgs) Handles gvAutoGroup.Click, gvAutoGroup.Enter,
            gvDeleteIfEmpty.Click, gvDeleteIfEmpty.Enter, gvRACfG.Click, gvRACfG.Enter, gvRacFormat.Click, gvRacFormat.Enter,
            gvRbCfG.Click, gvRbCfG.Enter, gvRbcFormat.Click, gvRbcFormat.Enter, gvReplace.Click, gvReplace.Enter,
            gvReplaceByDay.Click, gvReplaceByDay.Enter, gvReplaceInVarAtRuntime.Click, gvReplaceInVarAtRuntime.Enter
        ' The title comes from the table's parent control, so the sender must be a control placed
        ' inside a titled container.
        lblInfo.Text = CType(sender, Control).Parent.Text
    End Sub

    ''' <summary>
    ''' Shared by the menu item and the special-variable save button; only the menu item also closes
    ''' the form after saving.
    ''' </summary>
    Private Sub menuSaveCloseSettings_Click(sender As Object, e As EventArgs) Handles menuSaveCloseSettings.Click, bnSpecialVarSave.Click
        SaveSettings()
        If sender Is menuSaveCloseSettings Then Close()
    End Sub

    Private Sub menuReloadSettings_Click(sender As Object, e As EventArgs) Handles menuReloadSettings.Click
        ' Rereads the file and redraws everything, dropping grid edits not yet saved. DBPath is
        ' joined by plain concatenation here, so it must end with a path separator.
        mySettings = clsCISignXML.XMLReaderCISign(DBPath & "galveno-sign.xml")
        FillView()
    End Sub

    Private Sub bnItemExport_Click(sender As Object, e As EventArgs) Handles bnItemExport.Click
        ' Grid edits are copied into mySettings first, so the exported file holds what is on
        ' screen rather than the last saved state.
        FillValuesFromGrid()
        ' The file name suggested in the dialog is the same as the settings file read from DBPath.
        Using dlg As New SaveFileDialog With {.Filter = "XML|*.xml", .FileName = "galveno-sign.xml"}
            If dlg.ShowDialog(Me) = DialogResult.OK Then clsCISignXML.XMLWriterCISign(dlg.FileName, mySettings, True)
        End Using
    End Sub

    ''' <summary>
    ''' Both import buttons read the chosen file. A read error is shown and returns before the
    ''' assignment, so mySettings and the grids keep their old content.
    ''' </summary>
    Private Sub bnItemImportCISign_Click(sender As Object, e As EventArgs) Handles bnItemImportCISign.Click, bnItemImport.Click
        Using dlg As New OpenFileDialog With {.Filter = "XML|*.xml"}
            If dlg.ShowDialog(Me) <> DialogResult.OK Then Return
            Try
                mySettings = clsCISignXML.XMLReaderCISign(dlg.FileName)
            Catch ex As Exception
                MessageBox.Show(ex.Message, clr(gSettings.UserLanguage).ReturnLngString(clsLanguageStringContainer.LngString.MsgError), MessageBoxButtons.OK, MessageBoxIcon.Error)
                Return
            End Try
        End Using
        ' Only the tables are redrawn, not the whole view, and the import counts as an unsaved
        ' change.
        UpdateReplacements()
        MakeSettingsDirty()
    End Sub

#Region "Files"
    ''' <summary>
    ''' Also runs when the side tab is clicked, so the list is current whenever the tab is shown.
    ''' </summary>
    Private Sub RefreshSignatures(sender As Object, e As EventArgs) Handles bnrefresh.Click, stiDisclaimerLeft.Click
        FillSignaturesList()
    End Sub

    ''' <summary>
    ''' Same as the disclaimer refresh, for the template folder.
    ''' </summary>
    Private Sub RefreshTemplates(sender As Object, e As EventArgs) Handles bnRefresh2.Click, stiTemplatesLeft.Click
        FillTemplatesList()
    End Sub

    ''' <summary>
    ''' Same as the disclaimer refresh, for the special-variable folder.
    ''' </summary>
    Private Sub RefreshVariables(sender As Object, e As EventArgs) Handles bnRefresh1.Click, stiMarketingLeft.Click
        FillVariablesList()
    End Sub

    ''' <summary>
    ''' Full name of the file of the selected row (the lists show names without ".htm"), or Nothing.
    ''' </summary>
    Private Shared Function SelectedFile(grid As SuperGridControl, folder As String) As String
        ' Only the first selected row counts. Its first cell holds the name without extension, so
        ' a row "Footer" maps to Footer.htm in the given folder.
        If grid.PrimaryGrid.SelectedRows.Count = 0 Then Return Nothing
        Return Path.Combine(folder, CStr(grid.PrimaryGrid.SelectedRows(0).Cells(0).Value) & ".htm")
    End Function

    ''' <summary>
    ''' Opens the HTML file in the editor and writes it back when the editor is left with OK.
    ''' </summary>
    Private Sub EditFile(sFile As String)
        ' Nothing (no selection, or a cancelled name prompt) returns at once, so callers can pass
        ' the result of SelectedFile or NewFile straight in.
        If sFile Is Nothing Then Return
        Dim ed As New Editor_frm
        ed.PathForEditor = PathForOpen
        ' The editor loads the file through ReadSpecialVariables, with PathForOpen as its path.
        ed.HTMLText = ReadSpecialVariables(sFile)
        ed.Init()
        ' Only OK writes, replacing the whole file with the editor text. Cancel leaves the file as
        ' it was, so a newly created file stays empty.
        If ed.ShowDialog(Me) = DialogResult.OK Then File.WriteAllText(sFile, ed.Editor.Text)
    End Sub

    ''' <summary>
    ''' Asks for a name and creates the file in the folder, empty or as a copy of sSource.
    ''' </summary>
    Private Function NewFile(folder As String, sSource As String) As String
        ' The prompt text is the grid column's name. Blanks around the answer are trimmed. Cancel
        ' makes InputBox return an empty string, so, like an empty answer, it creates nothing.
        Dim sName As String = InputBox(GridColumn12.Name, Text).Trim
        If String.IsNullOrEmpty(sName) Then Return Nothing
        ' Creates the folder when it is missing; an existing folder is left as it is.
        Directory.CreateDirectory(folder)
        Dim sFile As String = Path.Combine(folder, sName & ".htm")
        ' File.Copy without overwrite throws when a file of that name already exists.
        If sSource Is Nothing Then File.WriteAllText(sFile, String.Empty) Else File.Copy(sSource, sFile)
        Return sFile
    End Function

    Private Sub DeleteFile(sFile As String)
        If sFile Is Nothing Then Return
        ' Deletes only after a Yes; the callers refresh their list either way.
        If MessageBox.Show(clr(gSettings.UserLanguage).ReturnLngString(clsLanguageStringContainer.LngString.sDeleteQuery), clr(gSettings.UserLanguage).ReturnLngString(clsLanguageStringContainer.LngString.MsgQuestion), MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then File.Delete(sFile)
    End Sub

    Private Sub ShowPreview(sFile As String)
        ' The preview shows the same text that the editor would load.
        If sFile IsNot Nothing Then wbPreview.DocumentText = ReadSpecialVariables(sFile)
    End Sub

    ''' <summary>
    ''' A new disclaimer opens in the editor at once. The list is refreshed even when the editor was
    ''' cancelled, since the empty file already exists.
    ''' </summary>
    Private Sub bnDisclaimerNew_Click(sender As Object, e As EventArgs) Handles bnDisclaimerNew.Click
        EditFile(NewFile(DisclaimerPath, Nothing))
        FillSignaturesList()
    End Sub

    ''' <summary>
    ''' A copy is made without opening the editor; without a selection nothing happens.
    ''' </summary>
    Private Sub bnCopyDisclaimer_Click(sender As Object, e As EventArgs) Handles bnCopyDisclaimer.Click
        Dim sSource As String = SelectedFile(sgDisclaimer, DisclaimerPath)
        If sSource Is Nothing Then Return
        NewFile(DisclaimerPath, sSource)
        FillSignaturesList()
    End Sub

    Private Sub bnDisclaimerEdit_Click(sender As Object, e As EventArgs) Handles bnDisclaimerEdit.Click
        EditFile(SelectedFile(sgDisclaimer, DisclaimerPath))
    End Sub

    ''' <summary>
    ''' Deletes after confirmation and refreshes the list whether or not the file was deleted.
    ''' </summary>
    Private Sub bnDisclaimerDelete_Click(sender As Object, e As EventArgs) Handles bnDisclaimerDelete.Click
        DeleteFile(SelectedFile(sgDisclaimer, DisclaimerPath))
        FillSignaturesList()
    End Sub

    ''' <summary>
    ''' Previews the selected disclaimer in the browser control.
    ''' </summary>
    Private Sub ButtonX5_Click(sender As Object, e As EventArgs) Handles ButtonX5.Click
        ShowPreview(SelectedFile(sgDisclaimer, DisclaimerPath))
    End Sub

    ''' <summary>
    ''' ButtonX9 to ButtonX12 are the template counterparts of the disclaimer buttons, working in
    ''' TemplatePath, the configured TemplateDir.
    ''' </summary>
    Private Sub ButtonX9_Click(sender As Object, e As EventArgs) Handles ButtonX9.Click
        EditFile(NewFile(TemplatePath, Nothing))
        FillTemplatesList()
    End Sub

    Private Sub ButtonX10_Click(sender As Object, e As EventArgs) Handles ButtonX10.Click
        EditFile(SelectedFile(sgTemplates, TemplatePath))
    End Sub

    Private Sub ButtonX11_Click(sender As Object, e As EventArgs) Handles ButtonX11.Click
        DeleteFile(SelectedFile(sgTemplates, TemplatePath))
        FillTemplatesList()
    End Sub

    Private Sub ButtonX12_Click(sender As Object, e As EventArgs) Handles ButtonX12.Click
        ShowPreview(SelectedFile(sgTemplates, TemplatePath))
    End Sub

    ''' <summary>
    ''' btTemplateAdd is handled here too, so it also creates its file in the special-variable
    ''' folder, not in TemplatePath.
    ''' </summary>
    Private Sub bnSpecialVarNew_Click(sender As Object, e As EventArgs) Handles bnSpecialVarNew.Click, btTemplateAdd.Click
        EditFile(NewFile(SpecialVarPath, Nothing))
        FillVariablesList()
    End Sub

    ''' <summary>
    ''' Copies the selected special variable under a new name without opening the editor.
    ''' </summary>
    Private Sub bnCopySvar_Click(sender As Object, e As EventArgs) Handles bnCopySvar.Click
        Dim sSource As String = SelectedFile(sgSVar, SpecialVarPath)
        If sSource Is Nothing Then Return
        NewFile(SpecialVarPath, sSource)
        FillVariablesList()
    End Sub

    Private Sub bnSpecialVarEdit_Click(sender As Object, e As EventArgs) Handles bnSpecialVarEdit.Click
        EditFile(SelectedFile(sgSVar, SpecialVarPath))
    End Sub

    ''' <summary>
    ''' btTemplateDel is handled here too and deletes from the special-variable folder.
    ''' </summary>
    Private Sub bnSpecialVarDelete_Click(sender As Object, e As EventArgs) Handles bnSpecialVarDelete.Click, btTemplateDel.Click
        DeleteFile(SelectedFile(sgSVar, SpecialVarPath))
        FillVariablesList()
    End Sub
#End Region

End Class
