' Part of the main form: it declares several ribbon commands and some form state, hides a set of
' ribbon commands at start-up, and sets the captions of ribbon, panel and status-bar controls.
' SetLanguage first writes English captions, then branches on the configured start-up language.
' Codes starting with "de" get a hardcoded German subset. Other codes not starting with "en" get
' captions from an XML file, but only if CheckLngFiles returns True; the file's element/text pairs
' are collected into a sorted dictionary and each caption is looked up by key through GetLngValue.
Imports System.Xml

Partial Public Class MainForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' WithEvents lets Handles clauses elsewhere in the class bind to these controls' events; their
    ''' captions are set in SetLanguage.
    ''' </summary>
    Friend WithEvents llError As System.Windows.Forms.LinkLabel
    Friend WithEvents btUpdateErrors As System.Windows.Forms.Button
    Friend WithEvents bcReplacements As Janus.Windows.Ribbon.ButtonCommand
    Friend WithEvents bcInfoLastRun As Janus.Windows.Ribbon.ButtonCommand

#Region "Declarations"

    Private _isLoading As Boolean
    Private _currentItem As Object
    Private _currentView As ItemView
    ''' <summary>
    ''' Created together with the form instance, so it holds a ProcessView object from construction
    ''' onward unless reassigned.
    ''' </summary>
    Private _processView As New ProcessView
    ''' <summary>
    ''' Nodes the filter collected for removal.
    ''' </summary>
    Private tns As New List(Of TreeNode)
    ''' <summary>
    ''' Set while a search or filter result is shown; the next click on its button clears it.
    ''' </summary>
    Private bSearchDelete, bFilterDelete As Boolean


    ''' <summary>
    ''' Sets Visible to False on the absentee, last-view and template-less-group commands, two
    ''' separators and a label, so they are hidden when the ribbon first shows; showing them again
    ''' means setting Visible back to True on the same commands.
    ''' </summary>
    Private Sub HideReadOnStartUpButtons()
        ' Hide Read only buttons and controls from the beginning
        SeparatorCommand5.Visible = False 'Separator next to bcShowAllAbsentees
        bcViewJustGroupsWithOutTemplates.Visible = False
        bclastview.Visible = False
        bcShowAllAbsentees.Visible = False
        SeparatorCommand5.Visible = False 'Separator next to bcShowAllAbsentees
        SeparatorCommand6.Visible = False
        LabelCommand1.Visible = False
    End Sub

    ''' <summary>
    ''' Assignment order matters throughout: the English defaults run first, and each language
    ''' branch overwrites only the controls it names. Any control a branch skips keeps its English
    ''' caption. For example, the German branch leaves the status-bar panels, rtView ("Start") and
    ''' rgMainUpdate in English.
    ''' </summary>
    Private Sub SetLanguage()

        Text = $"Out of Office Manager {modSome.CopyRight}"
        ' bcShowMe gets an empty caption in both the English and German paths; only the XML path
        ' can give it text.
        bcShowMe.Text = ""
        bcViewUsers.Text = "View Contacts"
        bcSetCategoryState.Text = "Change category state"
        cbcState.Text = "State"
        tbcCategory.Text = "Category"
        Ribbon1.BackstageMenu.Text = "File"

        bcADGroupSelector.Text = "AD Groups..."
        bcADUserSelector.Text = "AD User..."
        bcCNOUSelector.Text = "CN / OU Selection"
        bcexit.Text = "Exit"
        bcGroupSet.Text = "Run Task"
        bcHelp.Text = "Help"
        bcIgnoreAbsenceUsers.Text = "Ignore users with state out of office"
        bcInternetUpdate.Text = "Internet Update"
        ctUpdate.Text = "Update available"
        rtUpdate.Text = "Update"
        rgUpdate.Text = "Internet Update"
        bcUpdatePath.Text = "Update-Path"
        ' These two captions are copied from bcInternetUpdate and bcUpdatePath, so they must be
        ' assigned after those controls; each branch repeats the copy after changing the source
        ' captions.
        rcmdUpdate2.Text = bcInternetUpdate.Text
        bcUpdatePath2.Text = bcUpdatePath.Text
        bcJustSelected.Text = "Only selected groups"
        bclastview.Text = "last View"
        bcOptions.Text = "Options..."
        bcOUSelector.Text = "OU Selection..."
        'Parameter
        bcParamOoF.Text = "Set OOF-Messages (OoF)"
        bcParamOoFInit.Text = "Initialize OOF-Message (OoFInit)"
        bcParamOoFReset.Text = "Reset OOF-State (OoFReset)"
        bcParamSetAllOff.Text = "Set all users state to out of office (SetAllOff)"
        bcParamSetAllOn.Text = "Set all users state to in office (SetAllOn)"

        bcRefresh.Text = "Refresh"
        bcSearch.Text = "Search"
        bcShowAllAbsentees.Text = "Show absence users"
        bcViewJustGroupsWithOutTemplates.Text = "Show Groups without assigned template"
        ' Several captions here are bilingual or German on purpose of layout (btLanguage, the ddc*
        ' items, rcmdnew, uiPanel0). The German branch does not touch them, so they read the same
        ' in English and German; only the XML path replaces them.
        btLanguage.Text = "Sprache / Language"
        btTimeline.Text = "Timeline"
        ContainerControlCommand2.Text = "Template:"
        ddcCloseAll.Text = "Collapse all / Alle zuklappen"
        ddcExit.Text = "&Beenden"
        ddcExpAll.Text = "Expand all / Alle aufklappen"
        ddcLngEnglish.Text = "English (Englisch)"
        ddcLngGerman.Text = "Deutsch (German)"
        ddcMultiSelect.Text = "Multi-Selection / Multi-Auswahl"
        ddcProperties.Text = "&Einstellungen..."
        DropDownCommand3.Text = "Sprache (Language)"
        Label2.Text = "Search:"
        rbStatusBar.Text = "RibbonStatusBar1"
        rcmdnew.Text = "Neu... (manuell)"
        rgHelp.Text = "Help"
        rgMainAutomatic.Text = "Run and simulate task"
        rgMainFunctions.Text = "Functions"
        rgMainUpdate.Text = "Update"
        rgMainView.Text = "View"
        Ribbon1.Text = ""
        RibbonGroup11.Text = "Workflow"
        RibbonGroup8.Text = "Workflow"
        RibbonGroupWF.Text = "Workflow"
        rtAdmin.Text = "Tools"
        rtTask.Text = "Task"
        rtView.Text = "Start"
        sbPanelAlias.Text = "Alias"
        sbPanelCurrentItem.Text = "Item"
        sbPanelLicense.Text = "License"
        sbPanelLogin.Text = "Login"
        sbPanelMailboxes.Text = "Mailboxes"
        sbPanelServer.Text = "Server"
        sbPanelVersion.Text = "Version"
        uibEnglish.Text = "English"
        uibGerman.Text = "German"
        uiPanel0.Text = "Gruppen CN / Organisationseinheiten OU"
        uiPanelht.Text = "uipht"
        uipContentView.Text = "Content Panel"
        uipDomain.Text = "Panel 01"
        uipNavigator.Text = "Panel 0"

        bcAD2Contact.Text = "All AD Users -> Exchange contact"
        cccSyncFrom.Text = "Syncronize from:"
        bcSyncAD2Contact.Text = "Syncronize changed AD Users-> Exchange contact"

        cbAutoUpdateOOFStateInTree.Text = "Always start in Userdialog"

        cbDoNotShowUsers.Text = "If 'Show Groups without assigned template' active, show it without Users"

        bcGroupEdit.Text = "Groups..."
        bcParamReorg.Text = "Reorganization"
        bcReplacements.Text = "Replacements..."
        rgUser.Text = "User"
        bcUsers.Text = "Users..."

        ' The comparison lowercases the setting before testing the prefix, so "EN", "en-US" and
        ' "en-GB" all keep the English captions. The setting must not be Nothing, since ToLower on
        ' Nothing throws NullReferenceException.
        If Not mySettingsOof.INI_StartUpLanguage.ToLower.StartsWith("en") Then

            ' Matches any value starting with "de" after lowercasing, for example "de-AT" or "DE";
            ' everything else that is not English falls through to the XML lookup.
            If mySettingsOof.INI_StartUpLanguage.ToLower.StartsWith("de") Then
                'German hardcoded
                bcSetCategoryState.Text = "Status über Kategorie ändern"
                cbcState.Text = "Status"
                tbcCategory.Text = "Kategorie"

                bcShowMe.Text = ""
                bcViewUsers.Text = "Kontakte anzeigen"
                bcADGroupSelector.Text = "AD Gruppe..."
                bcADUserSelector.Text = "AD Benutzer..."
                bcCNOUSelector.Text = "CN / OU Auswahl"
                bcexit.Text = "Beenden"
                bcGroupSet.Text = "Task ausführen"
                bcHelp.Text = "Hilfe"
                bcIgnoreAbsenceUsers.Text = "Ignoriere bereits Abwesende (OOFInit, SetAllOff))"
                bcInternetUpdate.Text = "Internet Update"
                ctUpdate.Text = "Update verfügbar"
                rtUpdate.Text = "Update"
                rgUpdate.Text = "Internet Update"
                bcUpdatePath.Text = "Update-Pfad"
                ' The copy is repeated here because bcInternetUpdate and bcUpdatePath were just
                ' reassigned in this branch; placing these lines earlier would show the old
                ' captions.
                rcmdUpdate2.Text = bcInternetUpdate.Text
                bcUpdatePath2.Text = bcUpdatePath.Text

                bcJustSelected.Text = "Nur ausgewählte Gruppen"
                bclastview.Text = "letzte Ansicht"
                bcOptions.Text = "Optionen..."
                bcOUSelector.Text = "OU Auswahl..."
                'Parameter
                bcParamOoF.Text = "Abwesenheitstext setzen (OoF)"
                bcParamOoFInit.Text = "Abwesenheitstext initialisieren (OoFInit)"
                bcParamOoFReset.Text = "Reset Abwesenheitsstatus (OoFReset)"
                bcParamSetAllOff.Text = "Alle Abwesend setzen (SetAllOff)"
                bcParamSetAllOn.Text = "Alle Anwesend setzen (SetAllOn)"

                bcRefresh.Text = "Aktualisieren"
                bcSearch.Text = "Suchen"
                bcShowAllAbsentees.Text = "Zeige alle Abwesenden"
                bcViewJustGroupsWithOutTemplates.Text = "Gruppen ohne Vorlage anzeigen"
                btTimeline.Text = "Zeitlinie"
                ContainerControlCommand2.Text = "Vorlage:"
                rgHelp.Text = "Hilfe"
                rgMainAutomatic.Text = "Aufgaben ausführen und testen"
                rgMainFunctions.Text = "Funktionen"
                rgMainView.Text = "Ansicht"
                rtAdmin.Text = "Extras"
                Ribbon1.BackstageMenu.Text = "Datei"
                Label2.Text = "Suche:"
                rtTask.Text = "Aufgaben"
                uibEnglish.Text = "Englisch"
                uibGerman.Text = "Deutsch"

                bcAD2Contact.Text = "Alle AD Benutzer -> Exchange Kontakt"
                cccSyncFrom.Text = "Synchronisiere ab:"
                bcSyncAD2Contact.Text = "Synchronisiere geänderte AD Benutzer -> Exchange Kontakt"

                cbAutoUpdateOOFStateInTree.Text = "Immer im Benutzerdialog starten"

                cbDoNotShowUsers.Text = "Wenn 'Gruppen ohne Vorlage anzeigen' aktiviert, zeige dies ohne Benutzer an"

                bcGroupEdit.Text = "Gruppen..."
                bcParamReorg.Text = "Reorganisieren"
                rgUser.Text = "Benutzer"
                bcUsers.Text = "Benutzer..."
                bcReplacements.Text = "Ersetzungen..."
            Else
                'other language tokens
                If CheckLngFiles(DBPath, Me.Name, mySettingsOof.INI_StartUpLanguage) Then

                    ' The path is plain concatenation, so DBPath must already end with a directory
                    ' separator. Example: language "FR" and form name "MainForm" give DBPath +
                    ' "fr-mainform.xml".
                    Dim lngfilepath = DBPath + mySettingsOof.INI_StartUpLanguage.ToLower + "-" + Name.ToLower + ".xml"
                    ' SortedList.Add throws ArgumentException on a duplicate key, so each element
                    ' name may carry text only once in the file. A second element with the same
                    ' name stops loading with an exception.
                    Dim lngdic As New SortedList(Of String, String)
                    Dim xmlReader As New System.Xml.XmlTextReader(lngfilepath)
                    ' With no resolver, the reader does not fetch external DTDs or entities
                    ' referenced by the file.
                    xmlReader.XmlResolver = Nothing
                    ' key holds the name of the most recently opened element, and each text node
                    ' is stored under it. For <root><bcSearch>Chercher</bcSearch></root>, key
                    ' becomes "root", then "bcSearch", and the pair bcSearch → "Chercher" is
                    ' added. The root element, which has no direct text, adds nothing.
                    Dim key As String = String.Empty
                    Dim value As String = String.Empty

                    With xmlReader
                        ' The Finally block closes the file whether the loop ends normally or Read
                        ' throws, for example on malformed XML or an unreadable path. The
                        ' exception is not caught here and leaves SetLanguage, so no caption after
                        ' this point is changed.
                        Try
                        Do While .Read
                            ' Only Element and Text nodes feed the dictionary. Whitespace between
                            ' elements arrives as a separate whitespace node type, and CDATA
                            ' sections are also their own node type; both fall into Case Else and
                            ' are ignored.
                            Select Case .NodeType
                                Case XmlNodeType.Element
                                    ' Each node is traced to the console, which is only visible
                                    ' when the process has a console attached.
                                    Console.WriteLine("Es folgt ein Element vom Typ " & .Name)
                                    key = .Name
                                Case XmlNodeType.Text
                                    Console.WriteLine("Es folgt ein Text: " & .Value)
                                    value = .Value
                                    ' An element whose text is split by a child element would add
                                    ' its name twice and hit the duplicate-key rule above.
                                    lngdic.Add(key, value)
                                Case XmlNodeType.Comment
                                    Console.WriteLine("Es folgt ein Kommentar: " & .Value)
                                Case Else
                                    ' weitere Knotentypen werden vorerst nicht untersucht
                            End Select
                        Loop
                        Finally
                            .Close()
                        End Try
                    End With

                    ' From here on, the lookup key for each caption is the control's own name, so
                    ' the XML file must use matching element names. What GetLngValue returns for a
                    ' missing key is decided in that function.
                    bcShowMe.Text = GetLngValue(lngdic, "bcShowMe")
                    bcViewUsers.Text = GetLngValue(lngdic, "bcViewUsers")
                    bcSetCategoryState.Text = GetLngValue(lngdic, "bcSetCategoryState")
                    cbcState.Text = GetLngValue(lngdic, "cbcState")
                    tbcCategory.Text = GetLngValue(lngdic, "tbcCategory")

                    ' This key contains a dot, so the XML file needs an element named
                    ' Ribbon1.BackstageMenu, which is a legal XML name.
                    Ribbon1.BackstageMenu.Text = GetLngValue(lngdic, "Ribbon1.BackstageMenu")

                    bcADGroupSelector.Text = GetLngValue(lngdic, "bcADGroupSelector")
                    bcADUserSelector.Text = GetLngValue(lngdic, "bcADUserSelector")
                    bcCNOUSelector.Text = GetLngValue(lngdic, "bcCNOUSelector")
                    bcexit.Text = GetLngValue(lngdic, "bcexit")
                    bcGroupSet.Text = GetLngValue(lngdic, "bcGroupSet")
                    bcHelp.Text = GetLngValue(lngdic, "bcHelp")
                    bcIgnoreAbsenceUsers.Text = GetLngValue(lngdic, "bcIgnoreAbsenceUsers")
                    bcInternetUpdate.Text = GetLngValue(lngdic, "bcInternetUpdate")
                    ' These three captions are fixed English text in this branch rather than
                    ' lookups, so a language file cannot change them.
                    ctUpdate.Text = "Update available"
                    rtUpdate.Text = "Update"
                    rgUpdate.Text = "Internet Update"
                    bcUpdatePath.Text = GetLngValue(lngdic, "bcUpdatePath")
                    ' As in the other branches, the copy follows the lookups of bcInternetUpdate
                    ' and bcUpdatePath so it picks up the translated text.
                    rcmdUpdate2.Text = bcInternetUpdate.Text
                    bcUpdatePath2.Text = bcUpdatePath.Text

                    bcJustSelected.Text = GetLngValue(lngdic, "bcJustSelected")
                    bclastview.Text = GetLngValue(lngdic, "bclastview")
                    bcOptions.Text = GetLngValue(lngdic, "bcOptions")
                    bcOUSelector.Text = GetLngValue(lngdic, "bcOUSelector")
                    'Parameter
                    bcParamOoF.Text = GetLngValue(lngdic, "bcParamOoF")
                    bcParamOoFInit.Text = GetLngValue(lngdic, "bcParamOoFInit")
                    bcParamOoFReset.Text = GetLngValue(lngdic, "bcParamOoFReset")
                    bcParamSetAllOff.Text = GetLngValue(lngdic, "bcParamSetAllOff")
                    bcParamSetAllOn.Text = GetLngValue(lngdic, "bcParamSetAllOn")

                    bcRefresh.Text = GetLngValue(lngdic, "bcRefresh")
                    bcSearch.Text = GetLngValue(lngdic, "bcSearch")
                    bcShowAllAbsentees.Text = GetLngValue(lngdic, "bcShowAllAbsentees")
                    bcViewJustGroupsWithOutTemplates.Text = GetLngValue(lngdic, "bcViewJustGroupsWithOutTemplates")
                    btLanguage.Text = GetLngValue(lngdic, "btLanguage")
                    btTimeline.Text = GetLngValue(lngdic, "btTimeline")
                    ContainerControlCommand2.Text = GetLngValue(lngdic, "ContainerControlCommand2")
                    ddcCloseAll.Text = GetLngValue(lngdic, "ddcCloseAll")
                    ddcExit.Text = GetLngValue(lngdic, "ddcExit")
                    ddcExpAll.Text = GetLngValue(lngdic, "ddcExpAll")
                    ddcLngEnglish.Text = GetLngValue(lngdic, "ddcLngEnglish")
                    ddcLngGerman.Text = GetLngValue(lngdic, "ddcLngGerman")
                    ddcMultiSelect.Text = GetLngValue(lngdic, "ddcMultiSelect")
                    ddcProperties.Text = GetLngValue(lngdic, "ddcProperties")
                    DropDownCommand3.Text = GetLngValue(lngdic, "DropDownCommand3")
                    Label2.Text = GetLngValue(lngdic, "Label2")
                    rbStatusBar.Text = GetLngValue(lngdic, "rbStatusBar")
                    rcmdnew.Text = GetLngValue(lngdic, "rcmdnew")
                    rgHelp.Text = GetLngValue(lngdic, "rgHelp")
                    rgMainAutomatic.Text = GetLngValue(lngdic, "rgMainAutomatic")
                    rgMainFunctions.Text = GetLngValue(lngdic, "rgMainFunctions")
                    rgMainUpdate.Text = GetLngValue(lngdic, "rgMainUpdate")
                    rgMainView.Text = GetLngValue(lngdic, "rgMainView")
                    Ribbon1.Text = GetLngValue(lngdic, "Ribbon1")
                    RibbonGroup11.Text = GetLngValue(lngdic, "RibbonGroup11")
                    RibbonGroup8.Text = GetLngValue(lngdic, "RibbonGroup8")
                    RibbonGroupWF.Text = GetLngValue(lngdic, "RibbonGroupWF")
                    rtAdmin.Text = GetLngValue(lngdic, "rtAdmin")
                    rtTask.Text = GetLngValue(lngdic, "rtTask")
                    rtView.Text = GetLngValue(lngdic, "rtView")
                    sbPanelAlias.Text = GetLngValue(lngdic, "sbPanelAlias")
                    sbPanelCurrentItem.Text = GetLngValue(lngdic, "sbPanelCurrentItem")
                    sbPanelLicense.Text = GetLngValue(lngdic, "sbPanelLicense")
                    sbPanelLogin.Text = GetLngValue(lngdic, "sbPanelLogin")
                    sbPanelMailboxes.Text = GetLngValue(lngdic, "sbPanelMailboxes")
                    sbPanelServer.Text = GetLngValue(lngdic, "sbPanelServer")
                    sbPanelVersion.Text = GetLngValue(lngdic, "sbPanelVersion")
                    uibEnglish.Text = GetLngValue(lngdic, "uibEnglish")
                    uibGerman.Text = GetLngValue(lngdic, "uibGerman")
                    uiPanel0.Text = GetLngValue(lngdic, "uiPanel0")
                    uiPanelht.Text = GetLngValue(lngdic, "uiPanelht")
                    uipContentView.Text = GetLngValue(lngdic, "uipContentView")
                    uipDomain.Text = GetLngValue(lngdic, "uipDomain")
                    uipNavigator.Text = GetLngValue(lngdic, "uipNavigator")

                    bcAD2Contact.Text = GetLngValue(lngdic, "bcAD2Contact")
                    cccSyncFrom.Text = GetLngValue(lngdic, "cccSyncFrom")
                    bcSyncAD2Contact.Text = GetLngValue(lngdic, "bcSyncAD2Contact")

                    ' Unlike the other lookups, this key does not match the control name: the file
                    ' must supply cbEverInUserdialog for cbAutoUpdateOOFStateInTree.
                    cbAutoUpdateOOFStateInTree.Text = GetLngValue(lngdic, "cbEverInUserdialog")
                    cbDoNotShowUsers.Text = GetLngValue(lngdic, "cbDoNotShowUsers")

                    bcGroupEdit.Text = GetLngValue(lngdic, "bcGroupEdit")
                    bcParamReorg.Text = GetLngValue(lngdic, "bcParamReorg")
                    rgUser.Text = GetLngValue(lngdic, "rgUser")
                    ' bcReplacements is not looked up in this branch, so it keeps its English
                    ' caption "Replacements..." under any XML-driven language.
                    bcUsers.Text = GetLngValue(lngdic, "bcUsers")


                End If
            End If
        End If
    End Sub
#End Region

End Class
