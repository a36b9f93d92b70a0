' Handles the main window's ribbon commands, recursive search over TreeView1, and picking users,
' groups and organizational units from the directory. The search helpers walk every level of the
' tree. FillTreeNode gathers user nodes whose text lacks the search term into tns. SearchTreeNode
' marks matches and expands their ancestors, and ResetTreeNode sets user-node icons back.
' Selection handlers first set shared state such as UseOtherLdap, gSettings.mySelected_user,
' UserDialog_User, CreateNewXMLTree or DelegateSelected, and only then call Init to rebuild the
' view. The CN and OU selectors share GridEX1 and uiPanel0, and the panel's Text ("CN" or "OU")
' tells the double-click handler how to turn a row into an LDAP path.
Imports System.Net

Imports System.DirectoryServices
Imports System.Management
Imports Janus.Windows.GridEX
Imports Janus.Windows.Ribbon
Imports Independentsoft.Webdav.Exchange

Imports OOFManager.modSome
Imports CubicOrange.Windows.Forms.ActiveDirectory
Imports System.ComponentModel
Imports Janus.Windows.UI.Dock
Imports System.IO
Imports Janus.Windows.EditControls

Partial Public Class MainForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Clears tns before each run, so the list holds only the result of the latest search.
    ''' </summary>
    Public Sub FillTreeNode(Search As String, Tv As TreeView)
        Try
            tns.Clear()
            FillTreeNode_Sub(Search, Tv.Nodes)
        Catch ex As Exception
            Log.Error("FillTreeNode: " & ex.Message)
            MessageBox.Show(ex.Message.ToString)
        End Try
    End Sub

    Private Sub FillTreeNode_Sub(Search As String, ByRef TnC As TreeNodeCollection)
        Dim TN As TreeNode = Nothing

        Try
            For Each TN In TnC
                If Not TN Is Nothing Then
                    ' Matching ignores case: "Smith" matches a node text of "JOHN SMITH". Only
                    ' nodes that do not contain the term are collected, and only if their key
                    ' carries the user prefix.
                    If InStr(1, UCase(TN.Text), UCase(Search)) <= 0 Then
                        If TN.Name.StartsWith("[usr-]") Then

                            tns.Add(TN)
                        End If
                        ' Runs for every non-matching node, so the UI keeps pumping messages
                        ' during a walk over a large tree.
                        Application.DoEvents()
                    End If

                    ' Recursion goes into every node's children whether or not the node matched,
                    ' so the whole tree is visited.
                    FillTreeNode_Sub(Search, TN.Nodes)
                End If
            Next
        Catch ex As Exception
            Log.Debug("FillTreeNode_Sub: " & ex.Message)
            MessageBox.Show(ex.Message.ToString)
        End Try
    End Sub

    Public Sub ResetTreeNode(Tv As TreeView)
        Try
            ResetTreeNode_Sub(Tv.Nodes)
        Catch ex As Exception
            Log.Debug("MBox 136")
            MessageBox.Show(ex.Message.ToString)
        End Try
    End Sub

    Private Sub ResetTreeNode_Sub(ByRef TnC As TreeNodeCollection)
        Dim TN As TreeNode = Nothing
        Try
            For Each TN In TnC

                ' Only keys that start with "[usr-][" are reset. This is the same key form that
                ' Gallery1_SelectedItemChanged builds for a single user node.
                If TN.Name.StartsWith("[usr-][") Then
                    TN.ImageIndex = iSymbolindex
                End If

                ResetTreeNode_Sub(TN.Nodes)
            Next
        Catch ex As Exception
            Log.Debug("MBox 137")
            MessageBox.Show(ex.Message.ToString)
        End Try
    End Sub

    Public Sub SearchTreeNode(Search As String, SearchBy As NodeSearch, Tv As TreeView)

        Try
            SearchTreeNode_Sub(Search, SearchBy, Tv.Nodes)
        Catch ex As Exception
            Log.Debug("MBox 136")
            MessageBox.Show(ex.Message.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' SearchBy picks the text to test: ByName tests the node's own Text, ByPath tests FullPath,
    ''' which includes every ancestor's text. For any other value, nothing is marked, but recursion
    ''' still continues.
    ''' </summary>
    Private Sub SearchTreeNode_Sub(Search As String, SearchBy As NodeSearch, ByRef TnC As TreeNodeCollection)

        Dim TN As TreeNode = Nothing

        Try
            For Each TN In TnC

                If SearchBy = NodeSearch.ByName Then
                    If InStr(1, UCase(TN.Text), UCase(Search)) > 0 Then
                        TN.ImageIndex = 4
                        ExpandParents(TN.Parent)
                    End If
                ElseIf SearchBy = NodeSearch.ByPath Then
                    ' With ByPath, searching "sales" marks every node under a "Sales" branch,
                    ' because their FullPath contains it.
                    If InStr(1, UCase(TN.FullPath), UCase(Search)) > 0 Then
                        ' A matching node gets image index 4, and its ancestors are expanded so
                        ' the node becomes visible. Nodes that no longer match are not reset here,
                        ' so ResetTreeNode is needed for that.
                        TN.ImageIndex = 4
                        ExpandParents(TN.Parent)
                    End If
                End If

                SearchTreeNode_Sub(Search, SearchBy, TN.Nodes)
            Next
        Catch ex As Exception
            Log.Debug("MBox 137")
            MessageBox.Show(ex.Message.ToString)
        End Try

    End Sub

    ''' <summary>
    ''' Walks upward one parent at a time and stops at a root node, whose Parent is Nothing.
    ''' </summary>
    Private Sub ExpandParents(TN As TreeNode)
        Try
            If Not TN Is Nothing Then
                TN.Expand()
                ExpandParents(TN.Parent)
            End If
        Catch ex As Exception
            Log.Debug("MBox 138")
            MessageBox.Show(ex.Message.ToString)
        End Try
    End Sub

    Private Sub bcSearch_Click(sender As Object, e As CommandEventArgs) Handles bcSearch.Click
        SwitchSearchPanel()
    End Sub

    Private Sub SwitchSearchPanel()
        ' Flips the checked state itself, and the panel's visibility follows that state. Focus
        ' moves to the search box only when the panel opens.
        bcSearch.Checked = Not (bcSearch.Checked)
        Panel1.Visible = bcSearch.Checked
        If bcSearch.Checked Then tbsearch.Focus()
    End Sub

    Private Sub btTimeline_Click(sender As Object, e As CommandEventArgs) Handles btTimeline.Click
        ShowTimeline()
    End Sub

    Private Sub ShowTimeline()
        Using f As New frmTimeLine
            f.ShowDialog(Me)
        End Using
    End Sub

    Private Sub TextBox1_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles tbsearch.KeyPress
        Dim KeyAscii As Integer = Asc(e.KeyChar)
        ' Enter (character code 13) starts the search. Other keys reach the text box unchanged.
        If KeyAscii = 13 Then
            StartSearch()
        End If
        e.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            e.Handled = True
        End If

    End Sub

#Region "ThreadProcedures"

    ''' <summary>
    ''' These field initializers run before the constructor body, so both objects exist before
    ''' InitializeComponent is called.
    ''' </summary>
    Private WithEvents WebClient1 As New WebClient
    Private fUsrCal As New frmUserCalendar

    Public Sub New()

        ' Dieser Aufruf ist für den Designer erforderlich.
        Try
            InitializeComponent()
        Catch ex As Exception
            ' If designer setup fails, the full exception is shown and construction continues with
            ' a partly built form.
            MessageBox.Show("NEW: " & ex.ToString)
        End Try


    End Sub
    Public Sub SwitchViewStandard(bVal As Boolean)

        uipNavigator.Visible = bVal
        uipContentView.Visible = bVal

    End Sub

    Private Sub Ribbon1_SelectedTabChanged(sender As Object, e As TabEventArgs) Handles Ribbon1.SelectedTabChanged
        ' Tab keys are compared in lower case, so the match ignores case. The view and admin tabs
        ' act the same way, and other tabs leave the panels as they are.
        Select Case e.Tab.Key.ToLower
            Case rtView.Key.ToLower
                If CurrentView IsNot Nothing Then
                    ' The ribbon of the active view, if there is one, is merged into the main
                    ' ribbon.
                    Ribbon1.MergeRibbon(CurrentView.Ribbon)
                End If
                SwitchViewStandard(True)

            Case rtAdmin.Key.ToLower
                If CurrentView IsNot Nothing Then
                    Ribbon1.MergeRibbon(CurrentView.Ribbon)
                End If
                SwitchViewStandard(True)
        End Select
    End Sub

    Private Sub bclastview_Click(sender As Object, e As CommandEventArgs) Handles bclastview.Click
        ShowLastView()
    End Sub

    Public Sub ShowLastView()

        ' Does nothing unless ReadOnStartup is set. The ribbon stays disabled and drawing stays
        ' frozen while Init rebuilds, so no other command can start mid-rebuild.
        If modSome.ReadOnStartup Then
            ShowSplasher(clr(gSettings.UserLanguage).ReturnLngString(clsLanguageStringContainer.LngString.ReadUsers), "")
            Ribbon1.Enabled = False
            Freeze()

            ' CreateNewXMLTree is cleared before Init, unlike the group and CN/OU paths, which set
            ' it to True.
            CreateNewXMLTree = False
            Init()

            Unfreeze()
            Ribbon1.Enabled = True
            Splasher.Close()
        End If
    End Sub


    Private Sub bcCNOUSelector_Click(sender As Object, e As CommandEventArgs) Handles bcCNOUSelector.Click
        GridEX1.BoundMode = BoundMode.Unbound
        GridEX1.ClearItems()
        GridEX1.Width = uiPanel0.Width - 20
        uiPanel0.Text = "CN"

        Dim strHost As String = "."
        ' A host of "." addresses the local computer, so the groups listed are that machine's
        ' groups as reported by WMI Win32_Group.
        Dim wmiNamespace As New ManagementScope("\\" & strHost & "\root\cimv2")

        ' Connect Namespaces
        wmiNamespace.Connect()

        ' Go through results
        If wmiNamespace.IsConnected Then
            ' Get WmiObjectCollection and initialize the ObjectSearcher
            Using searcher As New _
             ManagementObjectSearcher(wmiNamespace.Path.ToString, _
             "Select * From Win32_Group")

            Using col As ManagementObjectCollection = searcher.Get

            For Each wmiObj As Management.ManagementObject In col

                Dim GridRow As GridEXRow = GridEX1.AddItem
                GridRow.BeginEdit()

                ' Only each group's Name is stored, in the GroupOU column. The double-click
                ' handler later resolves it to a directory path through GetGroupName.
                GridRow.Cells("GroupOU").Value = wmiObj.GetPropertyValue("Name").ToString

                GridRow.EndEdit()

            Next
            End Using
            End Using
        End If

        ' The panel opens or closes to follow the button's checked state.
        uiPanel0.Closed = Not bcCNOUSelector.Checked
    End Sub

    ''' <summary>
    ''' Returns the ADsPath of the first directory object whose CN equals strGroup, searched from
    ''' the domain's default naming context. Result is never assigned on a failing path, so any
    ''' failure returns Nothing.
    ''' </summary>
    Public Function GetGroupName(strGroup As String) As String
        Dim Result As String
        Dim ERG As New List(Of String)
        Try
            Dim srtDefaultContext As String = ""
            ' srtDefaultContext is always empty at this point, so RootDSE is queried on every
            ' call.
            If srtDefaultContext = "" Then
                Dim rootEntry As DirectoryEntry = Nothing
                Try
                    rootEntry = New DirectoryEntry("LDAP://RootDSE")
                Catch
                    Return Result
                End Try

                Try
                    srtDefaultContext = rootEntry.Properties("DefaultNamingContext").Value.ToString
                Catch
                    Return Result
                Finally
                    ' The RootDSE entry is disposed whether or not reading the naming context
                    ' succeeded.
                    rootEntry.Dispose()
                End Try

            End If
            Using entry As New DirectoryEntry("LDAP://" + srtDefaultContext)
            'create new searcher...
            Using searcher As New DirectorySearcher(entry)
            'set page size to 9k...
            searcher.PageSize = 9000
            'set cache results to false...
            searcher.CacheResults = False
            ' Special filter characters are escaped as hex codes, with the backslash first so that
            ' backslashes added later are not escaped again. For example, "Sales (EU)" gives
            ' "(CN=Sales \28EU\29)". A Nothing argument gives "(CN=)".
            searcher.Filter = "(CN=" + If(strGroup, "").Replace("\", "\5c").Replace("*", "\2a").Replace("(", "\28").Replace(")", "\29").Replace(ChrW(0), "\00") + ")"
            Using results As SearchResultCollection = searcher.FindAll()

            ' With no match, indexing item 0 throws. The outer Catch logs that, and the function
            ' returns Nothing.
            Dim it As SearchResult = results(0)
            Result = it.Path
            End Using
            End Using
            End Using
        Catch ex As Exception
            Log.Error("GetGroupName: " & ex.Message)
        End Try

        Return Result
    End Function

    Private Sub GridEX1_DoubleClick(sender As Object, e As EventArgs) Handles GridEX1.DoubleClick
        Try
            ' Only the first selected row is used. With no selection, the exception is swallowed
            ' by the empty Catch below and nothing changes.
            Dim gr As GridEXRow = GridEX1.SelectedItems(0).GetRow

            If gr Is Nothing Then Return

            Dim newUse = gr.Cells("GroupOU").Value.ToString

            If uiPanel0.Text.ToLower = "cn" Then
                Dim ret As String = GetGroupName(newUse)
                If ret Is Nothing Then Return

                Try
                    UseOtherLdap = ret.ToLower.Replace("ldap://", "")
                Catch
                End Try
            ElseIf uiPanel0.Text.ToLower = "ou" Then
                ' Keeps the text from the first "ou=" (any case): "x OU=Sales,DC=corp" gives
                ' "OU=Sales,DC=corp". With no "ou=", IndexOf returns -1, Substring throws, and the
                ' whole handler exits silently.
                UseOtherLdap = newUse.Substring(newUse.ToLower.IndexOf("ou="))
            End If

            CreateNewXMLTree = True
            Init()
            TreeView1.ExpandAll()
            ' Selecting node 0 throws on an empty tree. That is also swallowed after the rebuild
            ' has already run.
            TreeView1.SelectedNode = TreeView1.Nodes(0)

        Catch
        End Try
    End Sub

    Private Sub bcADUserSelector_Click(sender As Object, e As CommandEventArgs) Handles bcADUserSelector.Click
        Dim myUser As GALUser
        Dim AL As AdressList
        ' UseOtherSelectionList picks which address dialog is shown. If the dialog is cancelled,
        ' myUser stays Nothing and the handler does nothing.
        If UseOtherSelectionList Then
            Dim AD As New AdressListAD
            If AD.ShowDialog = Windows.Forms.DialogResult.OK Then
                myUser = AD.SelectedUser
            End If
        Else
            AL = New AdressList
            If AL.ShowDialog = Windows.Forms.DialogResult.OK Then
                myUser = AL.SelectedUser
            End If
        End If

        If Not myUser Is Nothing Then

            Cursor = Cursors.WaitCursor
            Application.DoEvents()

            ' A user without a mail address is skipped quietly, because the lookup below is keyed
            ' by Mail.
            If String.IsNullOrEmpty(myUser.Mail) Then
                Cursor = Cursors.Default
                Application.DoEvents()
                Exit Sub
            End If

            ' ShowOnlyUserdialog stays True only for the duration of this selection and is set
            ' back to False on every exit path below.
            ShowOnlyUserdialog = True
            Dim selOofUser As OofUser = Nothing
            selOofUser = UserFromAnyWhere.Instance.GetUserBysAmAccountName(myUser.Mail)

            If selOofUser Is Nothing Then
                Cursor = Cursors.Default
                Application.DoEvents()
                ShowOnlyUserdialog = False
                Exit Sub
            End If

            If GlobalShowOnlyUserdialog Then
                ' In this mode, the selection proceeds only if the chosen mailbox can be opened
                ' with default credentials. Otherwise a localized notice is shown and nothing
                ' changes.
                If gSettings.cWS.LogOnAnotherMailBoxWithDefCred(String.Empty, String.Empty, String.Empty, selOofUser.Mail) = False Then
                    Cursor = Cursors.Default
                    Application.DoEvents()
                    MessageBox.Show(clr(gSettings.UserLanguage).ReturnLngString(clsLanguageStringContainer.LngString.JustWithFullAccess) & Environment.NewLine & clr(gSettings.UserLanguage).ReturnLngString(clsLanguageStringContainer.LngString.ContactServiceDesk), clr(gSettings.UserLanguage).ReturnLngString(clsLanguageStringContainer.LngString.Info), MessageBoxButtons.OK, MessageBoxIcon.Information)
                    ShowOnlyUserdialog = False
                    Exit Sub
                Else
                    DelegateSelected = True
                End If
            End If

            gSettings.mySelected_user = selOofUser
            ' UserDialog_User and the selected user are both set before Init rebuilds the view.
            UserDialog_User = gSettings.mySelected_user.Login
            Init()

            ShowOnlyUserdialog = False
            Cursor = Cursors.Default
            Application.DoEvents()
        End If
    End Sub

    Private Sub bcADGroupSelector_Click(sender As Object, e As CommandEventArgs) Handles bcADGroupSelector.Click
        Dim dlg As New DirectoryObjectPickerDialog()
        dlg.AllowedObjectTypes = ObjectTypes.Groups
        dlg.DefaultObjectTypes = ObjectTypes.Groups
        ' The picker is limited to single-selection groups in the enterprise domain. A returned
        ' user object is still handled by the first branch.
        dlg.AllowedLocations = Locations.EnterpriseDomain
        dlg.DefaultLocations = Locations.EnterpriseDomain
        dlg.MultiSelect = False

        If dlg.ShowDialog() = DialogResult.OK Then
            Dim o As DirectoryObject = dlg.SelectedObject
            If o.SchemaClassName.ToLower = "user" Then
                Console.Write(o.Path)

                ShowOnlyUserdialog = True
                gSettings.mySelected_user = myADcontroller.GetUserByCompleteDistinguishedName(o.Path)
                UserDialog_User = gSettings.mySelected_user.Login
                Init()
                ShowOnlyUserdialog = False

            ElseIf o.SchemaClassName.ToLower = "group" Then
                Console.Write(o.Path)

                CreateNewXMLTree = True
                Try
                    UseOtherLdap = o.Path.Substring(o.Path.ToLower.IndexOf("cn="))
                Catch
                End Try

                Init()
                TreeView1.ExpandAll()
                ' The first node is selected only when the rebuilt tree has nodes.
                If TreeView1.Nodes.Count > 0 Then TreeView1.SelectedNode = TreeView1.Nodes(0)
            End If

        End If

    End Sub

    Private Sub bcOUSelector_Click(sender As Object, e As CommandEventArgs) Handles bcOUSelector.Click
        ' Clears any group or CN scope chosen earlier before the OU list is shown.
        UseOtherLdap = ""

        Dim Result = myADcontroller.GetAllOUs()

        ' Setting the panel text to "OU" makes a double-click on a row take the OU branch in
        ' GridEX1_DoubleClick.
        uiPanel0.Text = "OU"
        GridEX1.BoundMode = BoundMode.Unbound
        GridEX1.ClearItems()
        GridEX1.Width = uiPanel0.Width - 20

        For i = 0 To Result.Count - 1

            Dim GridRow As GridEXRow = GridEX1.AddItem
            GridRow.BeginEdit()

            GridRow.Cells("GroupOU").Value = Result(i).ToString

            GridRow.EndEdit()

        Next
        uiPanel0.Closed = False
    End Sub

    Private Sub uibGerman_Click(sender As Object, e As EventArgs) Handles uibGerman.Click
        ' The language takes effect only after a restart. It is written both to the settings file
        ' and to the VB application settings store.
        mySettingsOof.INI_StartUpLanguage = "de"
        Log.Debug("MBox 130")
        MessageBox.Show("Starten Sie die Software neu!" & Environment.NewLine & "Restart Software!", "Information", MessageBoxButtons.OK, MessageBoxIcon.Information)
        Try
            clsOoFXML.XMLWriterOof(IniFile, mySettingsOof)
        Catch ex As Exception
            MessageBox.Show(ex.ToString, clr(gSettings.UserLanguage).ReturnLngString(clsLanguageStringContainer.LngString.ErrorInfo), MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
        ' This runs even if the file write above failed, so the two stores can then disagree.
        SaveSetting(My.Application.Info.AssemblyName, "Optionen", "StartLanguage", mySettingsOof.INI_StartUpLanguage)
    End Sub

    Private Sub uibEnglish_Click(sender As Object, e As EventArgs) Handles uibEnglish.Click
        mySettingsOof.INI_StartUpLanguage = "en"
        Log.Debug("MBox 131")
        MessageBox.Show("Starten Sie die Software neu!" & Environment.NewLine & "Restart Software!", "Information", MessageBoxButtons.OK, MessageBoxIcon.Information)
        Try
            clsOoFXML.XMLWriterOof(IniFile, mySettingsOof)
        Catch ex As Exception
            MessageBox.Show(ex.ToString, clr(gSettings.UserLanguage).ReturnLngString(clsLanguageStringContainer.LngString.ErrorInfo), MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
        ' Same two-store persistence as the German button, using the value "en".
        SaveSetting(My.Application.Info.AssemblyName, "Optionen", "StartLanguage", mySettingsOof.INI_StartUpLanguage)
    End Sub

    Private Sub bcexit_Click(sender As Object, e As CommandEventArgs) Handles bcexit.Click
        Close()
    End Sub

    Private Sub bcOptions_Click(sender As Object, e As CommandEventArgs) Handles bcOptions.Click
        ShowOptions()
    End Sub


    Private Sub bcHelp_Click(sender As Object, e As CommandEventArgs) Handles bcHelp.Click
        Try
            Dim helpUrl = "https://www.vendor-support.example/support/de/galveno-oof/"

            Dim myProcess As New System.Diagnostics.Process
            ' The help address is opened through the shell, so the system's default handler for
            ' web links opens it.
            myProcess.StartInfo.FileName = helpUrl
            myProcess.Start()
        Catch ex As Exception
            MessageBox.Show(ex.ToString)
        End Try
    End Sub


    Private Sub bcIgnoreAbsenceUsers_Click(sender As Object, e As CommandEventArgs) Handles bcIgnoreAbsenceUsers.Click
        ' Only the flag is updated here. The tree is not rebuilt until the next Init.
        IgnoreAbsenceUsers = bcIgnoreAbsenceUsers.Checked
    End Sub


    Private Sub bcViewJustGroupsWithTemplates_Click(sender As Object, e As CommandEventArgs) Handles bcViewJustGroupsWithOutTemplates.Click
        ' The checked state is flipped here, and Init rebuilds under Freeze with the ribbon
        ' disabled so no command can run in between.
        bcViewJustGroupsWithOutTemplates.Checked = Not bcViewJustGroupsWithOutTemplates.Checked

        Ribbon1.Enabled = False
        Freeze()

        Init()

        Unfreeze()
        Ribbon1.Enabled = True
    End Sub


    Private Sub ddcMultiSelect_Click(sender As Object, e As CommandEventArgs) Handles ddcMultiSelect.Click
        ' Toggles tree check boxes without changing SetJustSelectedGroups. bcJustSelected_Click
        ' sets both from its checked state.
        TreeView1.CheckBoxes = Not TreeView1.CheckBoxes
    End Sub


    Private Sub bcJustSelected_Click(sender As Object, e As CommandEventArgs) Handles bcJustSelected.Click
        SetJustSelectedGroups = bcJustSelected.Checked
        TreeView1.CheckBoxes = bcJustSelected.Checked
    End Sub

#End Region


#Region "Document Handler"

    Private Sub ebTemplate_ButtonClick(sender As Object, e As EventArgs) Handles ebTemplate.ButtonClick
        Using f As New frmHandleTemplates
            If f.ShowDialog = Windows.Forms.DialogResult.OK Then
                ' The template text box changes only when the template dialog returns OK.
                ebTemplate.TextBox.Text = f.SelectedTemplate
            End If
        End Using
    End Sub

#End Region

#Region "Exchange-account"

    Private Sub bcLogon_Click(sender As Object, e As CommandEventArgs) Handles bcLogon.Click
        Using f As New frmAuthenticateExternal
            If f.ShowDialog = Windows.Forms.DialogResult.OK Then
                ' The view is rebuilt only after a successful external logon.
                Init()
            End If
        End Using
    End Sub
#End Region

    Private Sub bcAD2Contact_Click(sender As Object, e As CommandEventArgs) Handles bcAD2Contact.Click

        ' The button stays disabled while AD2Contact runs, which blocks a second run from a
        ' repeated click.
        bcAD2Contact.Enabled = False

        Dim Result = AD2Contact()

        If Result Then
            Dim dt As Date = Today
            Dim StrYear As String = dt.ToString("yyyy")
            Dim StrMon As String = dt.ToString("MM")
            Dim StrDay As String = dt.ToString("dd")
            ' Stored as two-digit day, two-digit month and four-digit year joined by dots.
            gSettings.hk.AD2ContactLastSyncDate = StrDay & "." & StrMon & "." & StrYear

            ' Settings are created for two fixed service mailboxes, only after a successful run.
            gSettings.cWS.Service_Settings_Create("_ci-oof-service_backup@defaultdomain.com")
            gSettings.cWS.Service_Settings_Create("_ci-oof-service@defaultdomain.com")
        End If

        bcAD2Contact.Enabled = True

    End Sub

    Private Sub bcSyncAD2Contact_Click(sender As Object, e As CommandEventArgs) Handles bcSyncAD2Contact.Click
        bcSyncAD2Contact.Enabled = False
        ' A startup language starting with "en" (any case) shows the English wait text. Every
        ' other language shows the German text.
        If mySettingsOof.INI_StartUpLanguage.StartsWith("en", StringComparison.InvariantCultureIgnoreCase) Then
            ShowSplasher("Syncronize AD User -> Contact - Please wait...", "")
        Else
            ShowSplasher("Synchroniere AD Benutzer -> Kontakt - Bitte warten...", "")

        End If
        ' The sync starts from the date chosen in DateTimePicker1.
        SyncAD2ContactFromSpecDate(DateTimePicker1.Value)
        Splasher.Close()
        bcSyncAD2Contact.Enabled = True
    End Sub


    Private Sub bcSetCategoryState_Click(sender As Object, e As CommandEventArgs) Handles bcSetCategoryState.Click
        SetCategoryState = bcSetCategoryState.Checked
    End Sub


    Private Sub cbEverInUserdialog_Click(sender As Object, e As EventArgs) Handles cbAutoUpdateOOFStateInTree.Click
        ' The checked state is stored as "True" or "False" under the key "StartInUserdialog".
        SaveSetting(My.Application.Info.AssemblyName, "Optionen", "StartInUserdialog", cbAutoUpdateOOFStateInTree.Checked.ToString)
    End Sub

#Region "Address-List"


    Private Sub Gallery1_SelectedItemChanged(sender As Object, e As EventArgs) Handles Gallery1.SelectedItemChanged
        Dim mySender As GalleryItem = Gallery1.SelectedItem
        Me.Cursor = Cursors.WaitCursor
        Application.DoEvents()

        ShowOnlyUserdialog = True

        Dim selOofUser As OofUser = Nothing
        ' Without a directory connection, the tree is replaced by a single node for the chosen
        ' user, and Init is not called.
        If ADConnected = False Then
            selOofUser = UserFromAnyWhere.Instance.GetUserBysAmAccountName(mySender.Text)
            gSettings.mySelected_user = selOofUser
            If Not selOofUser Is Nothing Then UserDialog_User = gSettings.mySelected_user.Mail

            If Not selOofUser Is Nothing Then
                TreeView1.Nodes.Clear()

                ' The key has the "[usr-][" form that the search and reset helpers look for. It
                ' uses the login when the mail address is empty, e.g. "[usr-][jdoe]".
                Dim nodekey As String = "[usr-][" & selOofUser.Mail & "]"

                If String.IsNullOrEmpty(selOofUser.Mail) Then
                    nodekey = "[usr-][" & selOofUser.Login & "]"
                End If

                TreeView1.Nodes.Add(nodekey, selOofUser.OurDisplayName, 1, 1)
                gSettings.mySelected_user = selOofUser
            Else
                Log.Debug("BindActiveDirectoryUser: user is nothing: " & mySender.Text)
            End If

            If TreeView1.Nodes.Count > 0 Then TreeView1.SelectedNode = TreeView1.Nodes(0)

            ShowOnlyUserdialog = False
            Me.Cursor = Cursors.Default
            Application.DoEvents()
        Else
            ' With a directory connection, the user is treated as a delegate selection, and the
            ' view is rebuilt only if the lookup finds them.
            selOofUser = UserFromAnyWhere.Instance.GetUserBysAmAccountName(mySender.Text)
            If Not selOofUser Is Nothing Then
                gSettings.mySelected_user = selOofUser
                UserDialog_User = gSettings.mySelected_user.Login
                DelegateSelected = True
                Init()
            End If

            ShowOnlyUserdialog = False
            Me.Cursor = Cursors.Default
            Application.DoEvents()
        End If
    End Sub

    Private Sub bcShowMe_Click(sender As Object, e As CommandEventArgs) Handles bcShowMe.Click
        ' Clears the selected user name and the delegate flag before Init, so the rebuild does not
        ' use the earlier selection.
        UserDialog_User = String.Empty
        JustShowUserdialog()
        DelegateSelected = False
        Init()
    End Sub

    Private Sub bcViewUsers_Click(sender As Object, e As CommandEventArgs) Handles bcViewUsers.Click
        Try
            Dim frmContact As New frmContact
            frmContact.ShowDialog()
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub

#End Region

End Class
