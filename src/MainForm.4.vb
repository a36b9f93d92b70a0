' Drives the main window's tree navigation and the item view shown beside it. Assigning
' CurrentItem raises CurrentItemChanged, and the form's own handler then calls LoadCurrentItem.
' That builds a user or group view through CreateItemView and loads it either inline or on
' itemLoadWorker. The load-finished handler assigns CurrentView, which swaps the control in the
' container and merges its ribbon. Saving runs back along the same route: the view's ItemSave
' event reaches SaveCurrentItem, and a successful save reassigns CurrentItem to reload it. Each
' load and save is bracketed by Freeze/Unfreeze and the _isLoading flag, while ribbon handlers set
' parameter flags, language, update, search and filter state.
Imports System.ComponentModel
Imports System.Windows.Forms

Imports OOFManager.clsLanguageStringContainer
Imports NLog

Partial Public Class MainForm

    ''' <summary>
    ''' In user-dialog mode, or when the tree is not read on startup, this only reselects the first
    ''' node. Otherwise it rebuilds the tree with the ribbon disabled and a splash screen shown,
    ''' then optionally starts the background marking of OOF users.
    ''' </summary>
    Public Sub RefreshTree()
        'Hauptform-Tree
        If GlobalShowOnlyUserdialog Then
            ' Clearing the selection first makes the reassignment to Nodes(0) a real change, so
            ' the selection handlers run again even when that node was already selected.
            TreeView1.SelectedNode = Nothing
            Application.DoEvents()
            If TreeView1.Nodes.Count > 0 Then TreeView1.SelectedNode = TreeView1.Nodes(0)
            Exit Sub
        End If

        ' Same reselect-only path as above; nothing is reloaded when ReadOnStartup is false.
        If Not ReadOnStartup Then
            TreeView1.SelectedNode = Nothing
            Application.DoEvents()
            If TreeView1.Nodes.Count > 0 Then TreeView1.SelectedNode = TreeView1.Nodes(0)
            Exit Sub
        End If

        ShowSplasher(clr(gSettings.UserLanguage).ReturnLngString(LngString.ReadUsers), "")

        ' The ribbon stays disabled and the form frozen for the whole of Init, so no other command
        ' can start a second rebuild meanwhile.
        Ribbon1.Enabled = False
        Freeze()
        CreateNewXMLTree = True
        Init()
        Unfreeze()
        Ribbon1.Enabled = True
        Splasher.Close()

        If gSettings.hk.ShowOOFUsersInTree Then
            ' RunWorkerAsync throws InvalidOperationException on a BackgroundWorker that is still
            ' running, so an active marking pass is left to finish instead.
            If Not BGWOOFUsersInTree.IsBusy Then
                BGWOOFUsersInTree.RunWorkerAsync()
            End If
        End If
    End Sub

    Private Sub bcParamOoF_Click(sender As Object, e As Janus.Windows.Ribbon.CommandEventArgs) Handles bcParamOoF.Click
        ' Each parameter button only copies its checked state into a flag; nothing is sent until
        ' other code reads the flag.
        SetOOFState = bcParamOoF.Checked
    End Sub

    Private Sub bcParamOoFreset_Click(sender As Object, e As Janus.Windows.Ribbon.CommandEventArgs) Handles bcParamOoFReset.Click
        ResetOOFState = bcParamOoFReset.Checked
    End Sub

    Private Sub ddcLngGerman_Click(sender As Object, e As Janus.Windows.Ribbon.CommandEventArgs) Handles ddcLngGerman.Click
        ' The new language is stored in the settings file and separately in the registry section
        ' "Optionen". It takes effect only after a restart, as the message says. A failed XML
        ' write is shown, but the registry value is still saved.
        mySettingsOof.INI_StartUpLanguage = "de"
        Log.Debug("MBox 130")
        MessageBox.Show("Starten Sie die Software neu!" & Environment.NewLine & "Restart Software!", "Information", MessageBoxButtons.OK, MessageBoxIcon.Information)
        Try
            clsOoFXML.XMLWriterOof(IniFile, mySettingsOof)
        Catch ex As Exception
            MessageBox.Show(ex.ToString, clr(gSettings.UserLanguage).ReturnLngString(LngString.ErrorInfo), MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
        SaveSetting(My.Application.Info.AssemblyName, "Optionen", "StartLanguage", mySettingsOof.INI_StartUpLanguage)
    End Sub

    Private Sub ddcLngEnglish_Click(sender As Object, e As Janus.Windows.Ribbon.CommandEventArgs) Handles ddcLngEnglish.Click
        ' Same sequence as the German button, storing "en" instead.
        mySettingsOof.INI_StartUpLanguage = "en"
        Log.Debug("MBox 131")
        MessageBox.Show("Starten Sie die Software neu!" & Environment.NewLine & "Restart Software!", "Information", MessageBoxButtons.OK, MessageBoxIcon.Information)
        Try
            clsOoFXML.XMLWriterOof(IniFile, mySettingsOof)
        Catch ex As Exception
            MessageBox.Show(ex.ToString, clr(gSettings.UserLanguage).ReturnLngString(LngString.ErrorInfo), MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
        SaveSetting(My.Application.Info.AssemblyName, "Optionen", "StartLanguage", mySettingsOof.INI_StartUpLanguage)
    End Sub

    Private Sub bcShowAllAbsentees_Click(sender As Object, e As Janus.Windows.Ribbon.CommandEventArgs) Handles bcShowAllAbsentees.Click
        ' myAppShowUsersOOF is true only while Init runs, so any later Init call sees it false
        ' again.
        myAppShowUsersOOF = True
        Ribbon1.Enabled = False
        Freeze()
        Init()
        myAppShowUsersOOF = False
        ' The form is unfrozen and the ribbon enabled again once Init has run.
        Unfreeze()
        Ribbon1.Enabled = True
    End Sub

    Private Sub ddcCloseAll_Click(sender As Object, e As Janus.Windows.Ribbon.CommandEventArgs) Handles ddcCloseAll.Click
        Try
            ' On an empty tree, Nodes(0) throws; the exception is caught and only written to the
            ' debug output.
            TreeView1.CollapseAll()
            TreeView1.SelectedNode = TreeView1.Nodes(0)
        Catch ex As Exception
            Debug.Print("ddcCloseAll_Click() Error")
        End Try
    End Sub

    Private Sub bcParamOoFInit_Click(sender As Object, e As Janus.Windows.Ribbon.CommandEventArgs) Handles bcParamOoFInit.Click
        InitOOFState = bcParamOoFInit.Checked
    End Sub

    Private Sub bcParamSetAllOff_Click(sender As Object, e As Janus.Windows.Ribbon.CommandEventArgs) Handles bcParamSetAllOff.Click
        ' Set-all-off and set-all-on exclude each other. Checking one unchecks the other button
        ' and clears its flag, but both may end up unchecked.
        OofStateAllOff = bcParamSetAllOff.Checked
        bcParamSetAllOn.Checked = False
        OofStateAllOn = False
    End Sub

    Private Sub bcParamSetAllOn_Click(sender As Object, e As Janus.Windows.Ribbon.CommandEventArgs) Handles bcParamSetAllOn.Click
        OofStateAllOn = bcParamSetAllOn.Checked
        bcParamSetAllOff.Checked = False
        OofStateAllOff = False
    End Sub

    Public Event BeforeCurrentItemChanged As EventHandler
    Public Event CurrentItemChanged As EventHandler
    Public Event CurrentItemLoadFinished As AsyncCompletedEventHandler
    Public Event CurrentItemSaveFinished As AsyncCompletedEventHandler

    ''' <summary>
    ''' The setter runs every step even when the same object is assigned again; the save-finished
    ''' handler relies on this to force a reload.
    ''' </summary>
    Public Property CurrentItem() As Object
        Get
            Return _currentItem
        End Get
        Set(ByVal value As Object)
            ' BeforeCurrentItemChanged fires while the old item is still current. The ribbon is
            ' unmerged and the header cleared before CurrentItemChanged, whose handler starts
            ' loading the new item.
            RaiseEvent BeforeCurrentItemChanged(Me, EventArgs.Empty)
            _currentItem = value
            Ribbon1.UnmergeRibbon()
            uipContentView.Text = String.Empty
            uipContentView.Image = Nothing
            RaiseEvent CurrentItemChanged(Me, EventArgs.Empty)
        End Set
    End Property

    ''' <summary>
    ''' For a different view, the setter detaches the save handler from the old view and saves its
    ''' layout. It then adds, docks and fills the new view and merges its ribbon. The old view
    ''' leaves the container only after the new one is in place.
    ''' </summary>
    Public Property CurrentView() As ItemView
        Get
            Return _currentView
        End Get
        Set(ByVal value As ItemView)
            Dim oldView As ItemView = Nothing
            If CurrentView IsNot value Then
                If CurrentView IsNot Nothing Then
                    RemoveHandler CurrentView.ItemSave, AddressOf OnCurrentViewOnSave
                End If
                oldView = CurrentView
                If oldView IsNot Nothing Then
                    oldView.SaveLayout()
                End If
                _currentView = value
            End If

            If CurrentView IsNot Nothing Then
                uipContentViewContainer.Controls.Add(CurrentView)
                uipContentView.Text = CurrentView.Text
                uipContentView.Image = CurrentView.ItemImage

                Ribbon1.MergeRibbon(CurrentView.Ribbon)
                CurrentView.Dock = DockStyle.Fill
                ' LoadLayout runs after Dock is set, so the view restores its layout at its final
                ' docked size.
                CurrentView.LoadLayout()
            End If

            If uipContentViewContainer.Controls.Contains(oldView) Then
                uipContentViewContainer.Controls.Remove(oldView)
            End If

            ' Attaching ItemSave here is what routes a view's save request to SaveCurrentItem.
            AddHandler CurrentView.ItemSave, AddressOf OnCurrentViewOnSave

        End Set
    End Property

    Public Sub OnCurrentViewOnSave(sender As Object, e As EventArgs)
        SaveCurrentItem()
    End Sub

    Private Sub MainForm_CurrentItemChanged(sender As Object, e As EventArgs) Handles Me.CurrentItemChanged
        LoadCurrentItem(True)
    End Sub

    ''' <summary>
    ''' Returns without any event when there is no item or CreateItemView yields Nothing. Both
    ''' branches end in CurrentItemLoadFinished: on success the view travels as UserState, on
    ''' failure the exception with a Nothing state.
    ''' </summary>
    Public Sub LoadCurrentItem(ShowPreWindows As Boolean)
        If CurrentItem Is Nothing Then
            Return
        End If
        Dim view As ItemView = CreateItemView(ShowPreWindows)
        If view Is Nothing Then
            Return
        End If
        If view.AsyncLoad Then
            ' In the async path the form stays frozen and the process overlay visible until
            ' MainForm_CurrentItemLoadFinished unfreezes it.
            Freeze()
            ShowProcess()
            _isLoading = True
            itemLoadWorker.RunWorkerAsync(view)
        Else
            Try
                _isLoading = True
                view.LoadData(New BackgroundWorkerNotifier(Nothing))
                view.FillView()
                RaiseEvent CurrentItemLoadFinished(Me, New AsyncCompletedEventArgs(Nothing, False, view))
            Catch ex As Exception
                RaiseEvent CurrentItemLoadFinished(Me, New AsyncCompletedEventArgs(ex, False, Nothing))
            Finally
                _isLoading = False
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Nothing is saved while the current view reports validation errors. The view is frozen here
    ''' and unfrozen in MainForm_CurrentItemSaveFinished on both success and failure.
    ''' </summary>
    Private Sub SaveCurrentItem()
        If CurrentItem Is Nothing OrElse CurrentView.GetErrors().Count > 0 Then
            Return
        End If

        CurrentView.Freeze()

        ' AsyncLoad decides the threading of saving as well as loading.
        If CurrentView.AsyncLoad Then
            Freeze()
            ShowProcess()
            _isLoading = True
            ' No argument is passed; the worker saves whatever CurrentView holds when DoWork runs.
            itemSaveWorker.RunWorkerAsync()
        Else
            Try
                CurrentView.SaveData(New BackgroundWorkerNotifier(Nothing))
                RaiseEvent CurrentItemSaveFinished(Me, New AsyncCompletedEventArgs(Nothing, False, Nothing))
            Catch ex As Exception
                Log.Debug(String.Format("ERROR SaveCurrentItem ex: {0}", ex.ToString))
                RaiseEvent CurrentItemSaveFinished(Me, New AsyncCompletedEventArgs(ex, False, Nothing))
            End Try
        End If
    End Sub

#Region "Process View"

    ' Initial the process view

    Private Sub ShowProcess()
        ' Old process text is cleared first. The overlay is added to the container only once and
        ' then reused, brought in front of the item view each time.
        _processView.SetProcess(String.Empty, String.Empty)
        If Not uipContentViewContainer.Controls.Contains(_processView) Then
            uipContentViewContainer.Controls.Add(_processView)
        End If
        _processView.Dock = DockStyle.Fill
        _processView.BringToFront()
        _processView.Visible = True
    End Sub

    Private Sub HideProcess()
        ' Hiding leaves the overlay in the container for the next ShowProcess call.
        _processView.Visible = False
    End Sub

#End Region

#Region "Methods related to item view"

    ''' <summary>
    ''' The view type comes from the selected node's Name prefix, "[usr-][" for users and "[grp-]["
    ''' for groups. Any other prefix, or a hidden tree, returns Nothing, which LoadCurrentItem
    ''' treats as nothing to show.
    ''' </summary>
    Public Function CreateItemView(ShowPreform As Boolean) As ItemView
        Dim view As ItemView = Nothing
        Dim UserPrev As UserPreView = Nothing

        Log.Debug("Create ItemView")
        ' The EWS info group is hidden on every call and shown again only by the non-AD user
        ' branch below.
        rgEWSInfo.Visible = False

        If Me.TreeView1.Visible Then

            'if node in TreeView1 happens than write

            If TreeView1.SelectedNode.Name.StartsWith("[usr-][") Then

                If ADConnected Then
                    Log.Debug("Create ItemView 1")
                    gSettings.mySelected_user = UserFromAnyWhere.Instance().GetUserBysAmAccountName(TreeView1.SelectedNode.Text)
                    ' ForwardRequired starts from the global default and is forced to True when
                    ' the user's configured extension attribute reads "f" in any case. For
                    ' example, "F" gives True, and "x" keeps the default.
                    ForwardRequired = GlobalForwardRequired
                    Log.Debug("Create ItemView 2")
                    If gSettings.mySelected_user IsNot Nothing Then
                        Log.Debug("Create ItemView 3")
                        If gSettings.mySelected_user.xData(gSettings.hk.xtensionAttribut).ToLower = "f" Then
                            ForwardRequired = True
                        End If
                    End If
                Else
                    Log.Debug("Create ItemView X1")
                    ' The web service object is created on first use, after copying the
                    ' authenticated EWS user into the session globals.
                    If gSettings.cWS Is Nothing Then
                        Call InitGlobaalsAfterFirstLoginOkay()
                        gSettings.cWS = New clsWebService(gSettings.hk, False)
                    End If

                    If Not gSettings.cWS.InitSession2010(gSettings.hk.EWSMail) Then
                        ' A failed session returns the still-empty view, so no user view is
                        ' loaded.
                        Exit Function
                    End If

                    gSettings.mySelected_user = UserFromAnyWhere.Instance().GetUserBysAmAccountName(TreeView1.SelectedNode.Text)
                    ForwardRequired = GlobalForwardRequired
                    If gSettings.mySelected_user.xData(gSettings.hk.xtensionAttribut).ToLower = "f" Then
                        ForwardRequired = True
                    End If

                    'Infobox if only Office365/EWS 
                    If Not mySettingsOof.INI_CloudAIC AndAlso String.IsNullOrEmpty(gSettings.mySelected_user.ExchangeID) Then
                        ' The info box appears only outside cloud mode and only when the user has
                        ' no ExchangeID, naming the user's mail address.
                        LabelCommand2.Text = clr(gSettings.UserLanguage).ReturnLngString(LngString.UserNotFoundinContact)
                        LabelCommand4.Text = clr(gSettings.UserLanguage).ReturnLngString(LngString.ContactServiceDesk)
                        LabelCommand5.Text = clr(gSettings.UserLanguage).ReturnLngString(LngString.xtnUserNode) & ": " & gSettings.mySelected_user.Mail
                        rgEWSInfo.Visible = True
                    End If

                End If

                ' HideUserPreview overrides the caller, so the HTML view is used even when a
                ' preview was requested.
                If gSettings.hk.HideUserPreview Then ShowPreform = False

                If ShowPreform Then
                    UserPrev = New UserPreView()
                    ' The "PRE" or "HTM" prefix in the status bar shows which of the two user
                    ' views was built.
                    sbPanelLogin.Text = "PRE " & clr(gSettings.UserLanguage).ReturnLngString(LngString.xtnUserNode) & " " & gSettings.mySelected_user.Login
                Else
                    UserPrev = New UserViewHTM()
                    sbPanelLogin.Text = "HTM " & clr(gSettings.UserLanguage).ReturnLngString(LngString.xtnUserNode) & " " & gSettings.mySelected_user.Login
                End If
                UserPrev.Item = gSettings.mySelected_user
                sbPanelAlias.Text = clr(gSettings.UserLanguage).ReturnLngString(LngString.Mailbox) & " " & gSettings.mySelected_user.Mail

                UserPrev.Enabled = True
                view = UserPrev

            ElseIf TreeView1.SelectedNode.Name.StartsWith("[grp-][") Then
                Dim grViewer As New GroupView
                ' Groups match on Id against the CurrentItem text, case-insensitively. CurrentItem
                ' must therefore be a TreeNode whenever a group node is selected.
                Dim group As GroupModel = gSettings.hk.GroupInfoList.Find(Function(_group As GroupModel)
                                                                              Return _group.Id.ToLower() = CType(CurrentItem, TreeNode).Text.ToLower()
                                                                          End Function)
                If group Is Nothing Then
                    ' An unknown group still gets a view, backed by a new model named after the
                    ' node. The status bar then shows generic group and no-mailbox texts.
                    group = New GroupModel
                    group.Groupname = CType(CurrentItem, TreeNode).Text
                    sbPanelLogin.Text = clr(gSettings.UserLanguage).ReturnLngString(LngString.sGroup)
                    sbPanelAlias.Text = clr(gSettings.UserLanguage).ReturnLngString(LngString.MailboxWithout)
                    ' The server shown falls back to the configured ExchangeServer when
                    ' lastSIEServer is empty. IIf evaluates both arguments before choosing.
                    sbPanelServer.Text = "Server: " & IIf(String.IsNullOrEmpty(lastSIEServer), gSettings.hk.ExchangeServer, lastSIEServer)
                End If

                grViewer.Item = group
                mySelected_group = group

                ' Only administrators get an editable group view; everyone else sees it disabled.
                If bUsrAdmin Then
                    grViewer.Enabled = True
                Else
                    grViewer.Enabled = False
                End If

                view = grViewer

            End If
        End If

        Return view
    End Function

    ''' <summary>
    ''' After the first successful Exchange login (CheckSettings) the authenticated mailbox is the
    ''' logged-in user of this session.
    ''' </summary>
    Private Sub InitGlobaalsAfterFirstLoginOkay()
        ' Does nothing until an EWS user has been authenticated. After that, the session treats
        ' that account as the logged-in user.
        If String.IsNullOrEmpty(WorkModeEWSAuthenticatedUser) Then Exit Sub
        strLoggedInUser = WorkModeEWSAuthenticatedUser
        blnAuthenticated = True
    End Sub

#Region "Methods related to item loading"

    Private Sub itemLoaderWorker_DoWork(sender As Object, e As DoWorkEventArgs) Handles itemLoadWorker.DoWork
        _isLoading = True
        ' The view arrives as the worker argument and leaves as e.Result, so the completion
        ' handler receives the same instance.
        Dim view As ItemView = DirectCast(e.Argument, ItemView)
        view.LoadData(New BackgroundWorkerNotifier(itemLoadWorker))
        e.Result = view
    End Sub

    Private Sub itemLoaderWorker_ProgressChanged(sender As Object, e As ProgressChangedEventArgs) Handles itemLoadWorker.ProgressChanged
        ' Progress state is read late-bound as two items; index 0 and index 1 go to the overlay's
        ' two text fields.
        _processView.SetProcess(e.UserState(0), e.UserState(1))
    End Sub

    Private Sub itemLoaderWorker_RunWorkerCompleted(sender As Object, e As RunWorkerCompletedEventArgs) Handles itemLoadWorker.RunWorkerCompleted
        _isLoading = False
        ' On failure the error is written to the overlay and only this form's handler is called
        ' directly. Success raises the event, so every subscriber sees it.
        If e.Error IsNot Nothing Then
            _processView.SetError("Error", e.Error.Message)
            MainForm_CurrentItemLoadFinished(Me, New AsyncCompletedEventArgs(e.Error, e.Cancelled, Nothing))
        Else
            RaiseEvent CurrentItemLoadFinished(Me, New AsyncCompletedEventArgs(e.Error, e.Cancelled, e.Result))
        End If
    End Sub

    Private Sub MainForm_CurrentItemLoadFinished(sender As Object, e As AsyncCompletedEventArgs) Handles Me.CurrentItemLoadFinished
        If e.Error Is Nothing Then
            Dim view As ItemView = DirectCast(e.UserState, ItemView)
            CurrentView = view
            ' DoEvents lets the newly swapped-in view process pending messages before the overlay
            ' is hidden.
            Application.DoEvents()
            HideProcess()
        Else
            Dim LastEntry As String = String.Empty
            ' The error text language follows the startup language setting, English for any value
            ' starting with "en" and German otherwise.
            If mySettingsOof.INI_StartUpLanguage.StartsWith("en", StringComparison.InvariantCultureIgnoreCase) Then
                LastEntry = "Error. Check if Mailbox exist and credentials are ok"
            Else
                LastEntry = "Fehler. Prüfen Sie bitte ob eine Mailbox vorhanden ist und die Berechtigungen passen"
            End If
            MsgBox(LastEntry & Environment.NewLine & Environment.NewLine & e.Error.Message, MsgBoxStyle.OkOnly, clr(gSettings.UserLanguage).ReturnLngString(LngString.ErrorInfo))
        End If
        ' Focus and Unfreeze run on both outcomes, closing the Freeze begun in LoadCurrentItem.
        uipContentView.Focus()
        Unfreeze()
    End Sub

#End Region

#Region "Methods related to item saving"

    Private Sub itemSaveWorker_DoWork(sender As Object, e As DoWorkEventArgs) Handles itemSaveWorker.DoWork
        ' SaveData runs on the worker thread against CurrentView; no Result is set, so completion
        ' passes Nothing as state.
        CurrentView.SaveData(New BackgroundWorkerNotifier(itemSaveWorker))
    End Sub

    Private Sub itemSaveWorker_ProgressChanged(sender As Object, e As ProgressChangedEventArgs) Handles itemSaveWorker.ProgressChanged
        _processView.SetProcess(e.UserState(0), e.UserState(1))
    End Sub

    Private Sub itemSaveWorker_RunWorkerCompleted(sender As Object, e As RunWorkerCompletedEventArgs) Handles itemSaveWorker.RunWorkerCompleted
        _isLoading = False
        ' Same split as loading: errors go straight to this form's handler, while success raises
        ' CurrentItemSaveFinished for all subscribers.
        If e.Error IsNot Nothing Then
            _processView.SetError("Error", e.Error.Message)
            MainForm_CurrentItemSaveFinished(Me, New AsyncCompletedEventArgs(e.Error, e.Cancelled, Nothing))
        Else
            RaiseEvent CurrentItemSaveFinished(Me, New AsyncCompletedEventArgs(e.Error, e.Cancelled, e.Result))
        End If
    End Sub

    Private Sub MainForm_CurrentItemSaveFinished(sender As Object, e As AsyncCompletedEventArgs) Handles Me.CurrentItemSaveFinished
        ' The view was frozen in SaveCurrentItem. It is unfrozen whether or not the save
        ' succeeded.
        CurrentView.Unfreeze()
        If e.Error Is Nothing Then
            ' Reassigning the same item reruns the setter. That raises CurrentItemChanged and
            ' reloads the item, so the view shows the saved data.
            CurrentItem = CurrentItem
        End If
        Unfreeze()
    End Sub

#End Region

#End Region


#Region "Update"

    ''' <summary>
    ''' Both ribbon buttons open the same modal update-path dialog.
    ''' </summary>
    Private Sub bcUpdatePath_Click(sender As Object, e As Janus.Windows.Ribbon.CommandEventArgs) Handles _
        bcUpdatePath.Click,
        bcUpdatePath2.Click

        Dim dlg As New frmUpdatePath()
        dlg.ShowDialog()
    End Sub

    Private Sub bcInternetUpdate_Click(sender As Object, e As Janus.Windows.Ribbon.CommandEventArgs) Handles _
        bcInternetUpdate.Click,
        rcmdUpdate2.Click

        StartInternetUpdate()
    End Sub

    Sub StartInternetUpdate()
        ' Without a configured server executable path, the path dialog is shown first. The update
        ' dialog opens afterwards either way.
        If String.IsNullOrEmpty(mySettingsOof.INI_PathToServerExecutable) Then
            Dim dlg As New frmUpdatePath
            dlg.ShowDialog()
            Dim myupdatedlg = New IUpdate()
            myupdatedlg.ShowDialog()
        Else
            Dim myupdatedlg = New IUpdate()
            myupdatedlg.ShowDialog()
        End If
    End Sub

#End Region

#Region "Search Treeview in Form1"

    Private Sub BTN_Search_Click(sender As Object, e As EventArgs) Handles BTN_Search.Click
        StartSearch()
    End Sub

    Private Sub StartSearch()

        ' The search button toggles. While a search is active, the next click resets the tree,
        ' restores the find icon and restarts OOF marking; otherwise a non-empty search text is
        ' required.
        If bSearchDelete Then

            bSearchDelete = False
            BTN_Search.Image = My.Resources.find
            ResetTreeNode(TreeView1)

            If Not BGWOOFUsersInTree.IsBusy Then
                BGWOOFUsersInTree.RunWorkerAsync()
            End If

        Else

            Try
                If tbsearch.Text = String.Empty Then
                    Log.Debug("MBox 134")
                    MessageBox.Show(clr(gSettings.UserLanguage).ReturnLngString(LngString.Insert1Char), clr(gSettings.UserLanguage).ReturnLngString(LngString.Info), MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Exit Sub
                Else
                    ' The flag and delete icon are set before SearchTreeNode runs, so an exception
                    ' from the search still leaves the button in its delete state.
                    bSearchDelete = True
                    BTN_Search.Image = My.Resources.find_delete
                    SearchTreeNode(tbsearch.Text, MainForm.NodeSearch.ByText, TreeView1)
                End If
            Catch ex As Exception
                Log.Debug("MBox 135")
                MessageBox.Show(ex.Message.ToString)
            End Try

        End If

    End Sub

#End Region

#Region "Filter Treeview in Form1"

    Private Sub StartFilter()

        ' The filter button toggles the same way as search. Clearing it restores the previous view
        ' through ShowLastView instead of resetting the tree.
        If bFilterDelete Then

            bFilterDelete = False
            BTN_Filter.Image = My.Resources.funnel
            ShowLastView()

        Else

            Try
                If tbsearch.Text = String.Empty Then
                    Log.Debug("MBox 134")
                    MessageBox.Show(clr(gSettings.UserLanguage).ReturnLngString(LngString.Insert1Char), clr(gSettings.UserLanguage).ReturnLngString(LngString.Info), MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Exit Sub
                Else
                    bFilterDelete = True
                    BTN_Filter.Image = My.Resources.funnel_delete
                    ' FillTreeNode is called with the search text, and the nodes it leaves in tns
                    ' are then removed one by one.
                    FillTreeNode(tbsearch.Text, TreeView1)

                    ' Each node collected in tns is removed from its group.
                    ' DoEvents keeps the window responsive during long removals.
                    For i As Integer = 0 To tns.Count - 1
                        tns.Item(i).Remove()
                        Application.DoEvents()
                    Next
                End If
            Catch ex As Exception
                Log.Debug("StartFilter: " & ex.Message)
                MessageBox.Show(ex.Message.ToString)
            End Try

        End If

    End Sub

#End Region


End Class
