' Builds and refreshes the main window's ribbon, tree and status bar, and handles a few of its
' commands. Init reads stored options and the shared gSettings, then takes one of three startup
' paths: a single-user dialog that fills a delegate gallery, a list of users who are out of office
' today, or loading the directory tree from a cached XML file or from Active Directory.
' ShowOptions calls Init again after the options dialog closes with OK, so each step in Init
' clears what it fills. SetManualData writes out-of-office settings for gSettings.mySelected_user,
' using a template and variable replacement.
Option Strict On
Imports System.ComponentModel
Imports Independentsoft.Exchange
Imports Janus.Windows.GridEX
Imports Janus.Windows.Ribbon
Imports uiPanel = Janus.Windows.UI.Dock.UIPanel
Imports Newtonsoft.Json
Imports OOFManager.clsWebService
Imports System.IO
Imports System.Net.Mail
Imports Framework

Partial Public Class MainForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Runs at startup and again after the options dialog is confirmed. Many steps below depend on
    ''' this order: controls are shown first, then hidden for the chosen mode, and SetLanguage runs
    ''' after the tree is filled.
    ''' </summary>
    Sub Init()
        Log.Debug("Init1")
        bcReplacements.Visible = True

        ' The stored window state is applied only during the first load. Only the stored value "0"
        ' restores a normal window; any other value leaves the current state as it is.
        If _isLoading Then
            Dim sVal As String = GetSetting(My.Application.Info.AssemblyName, "Optionen", "MainState", "2")
            If sVal = "0" Then
                WindowState = FormWindowState.Normal
            End If
        End If

        rgEWSInfo.Visible = False
        cbDoNotShowUsers.Visible = False
        If bUsrAdmin Then
            cbDoNotShowUsers.Visible = True
        End If
        lblLngInfo.Text = mySettingsOof.INI_StartUpLanguage
        lblLanguages.Text = mySettingsOof.INI_Languageselection
        If String.IsNullOrEmpty(lblLanguages.Text) Then
            lblLanguages.Text = "Sprache/Language"
        End If
        ' The items are cleared first because Init can run more than once. Each entry reads
        ' "Description [Recognition]", and no entry is preselected.
        cboLanguages.Items.Clear()
        For x As Integer = 0 To mySettingsOof.INI_DefineLanguage.Count - 1
            cboLanguages.Items.Add(mySettingsOof.INI_DefineLanguage(x).Description & " [" & mySettingsOof.INI_DefineLanguage(x).Recognition & "]")
        Next
        cboLanguages.SelectedIndex = -1
        gbLanguages.Visible = mySettingsOof.INI_DefineLanguage.Count > 0

        RGLogon.Visible = False
        ' Each selector button's visibility comes from gSettings.hk. The single-user path further
        ' down may hide these buttons again.
        With gSettings.hk
            bcADUserSelector.Visible = .ShowADPickerBn
            bcCNOUSelector.Visible = .ShowCNOUSelector
            bcADGroupSelector.Visible = .ShowADGroupSelector
            bcOUSelector.Visible = .ShowOUSelector
        End With
        Gallery1.Visible = False
        bcShowMe.Visible = False
        ebTemplate.Text = SelectedTemplate_in_Mainform
        Log.Debug("Init2")
        cbcState.ComboBox.Items.Clear()
        ' The three busy states are labelled in German when UserLanguage starts with "de" and in
        ' English otherwise. The values are the same in both cases, so callers that read
        ' SelectedValue work in either language.
        If gSettings.UserLanguage.ToLower.StartsWith("de") Then
            cbcState.ComboBox.Items.Add("Frei", BusyStatus.Free)
            cbcState.ComboBox.Items.Add("Gebucht", BusyStatus.Tentative)
            cbcState.ComboBox.Items.Add("Abwesend", BusyStatus.OutOfOffice)
        Else
            cbcState.ComboBox.Items.Add("Free", BusyStatus.Free)
            cbcState.ComboBox.Items.Add("Tenative", BusyStatus.Tentative)
            cbcState.ComboBox.Items.Add("Out-of-Office", BusyStatus.OutOfOffice)
        End If

        Dim useud As Boolean
        Try
            ' CBool throws on stored text that is not a boolean, so such a value, like a missing
            ' one, counts as False.
            useud = CBool(GetSetting(My.Application.Info.AssemblyName, "Optionen", "StartInUserdialog", "False"))
        Catch ex As Exception
            useud = False
        End Try
        cbAutoUpdateOOFStateInTree.Checked = useud
        ' Index 0 is the Free entry, because the combo was refilled just above.
        cbcState.ComboBox.SelectedIndex = 0
        If RibbonGroupMinimized Then
            Ribbon1.Minimized = True
        End If
        ' ShowUsersOOF overwrites this label with a count when that startup path runs.
        LabelCommand1.Text = clr(gSettings.UserLanguage).ReturnLngString(clsLanguageStringContainer.LngString.OutOfOffice) & ": <%%%>"
        bcParamOoF.Checked = SetOOFState
        bcParamOoFReset.Checked = ResetOOFState
        bcIgnoreAbsenceUsers.Checked = IgnoreAbsenceUsers

        bcParamOoFReset.Checked = ResetOOFState

        ' Non-admins get restricted controls. SetControlState still keeps options and the task tab
        ' available to admins.
        If Not bUsrAdmin Then
            Call SetControlState(False)
        Else
            Call SetControlState(True)
        End If

        Log.Debug("Init3")
        ' Suche
        bcSearch.Checked = False
        ' Treeview
        Panel1.Visible = False
        TreeView1.CheckBoxes = False
        TreeView1.Nodes.Clear()
        bcShowMe.Visible = gSettings.hk.showMeButton

        ' The stored temporary OOF users are read once here, before any action, and kept in
        ' DBTempBevoreAction.
        DBTempBevoreAction = gSettings.cWS.Service_TempOofUsers_Read_All

        Log.Debug("Init4")
        ' To Show only the Single User Dialog
        Try
            ' Single-user mode. When GlobalShowOnlyUserdialog is also set, search, navigation and
            ' selector buttons are hidden and the tree is not read on startup.
            If ShowOnlyUserdialog Then
                If GlobalShowOnlyUserdialog Then
                    ReadOnStartup = False
                    bcSearch.Visible = False
                    bclastview.Visible = False
                    bcShowAllAbsentees.Visible = False
                    SeparatorCommand5.Visible = False
                    SeparatorCommand6.Visible = False
                    LabelCommand1.Visible = False
                    bcADUserSelector.Visible = False
                    If gSettings.hk.allowAccessToFAUser Then
                        If NoReadDelegate Then
                            bcShowMe.Visible = False
                        End If
                    End If
                    bcCNOUSelector.Visible = False
                    bcADGroupSelector.Visible = False
                    bcOUSelector.Visible = False
                    rgMainFunctions.Visible = True
                    ' The main-functions group stays hidden when none of its buttons is visible.
                    ' Further down it is shown again if the delegate gallery gets items.
                    If Not bcADUserSelector.Visible And Not bcShowMe.Visible And Not bcCNOUSelector.Visible And Not bcADGroupSelector.Visible And Not bcOUSelector.Visible Then
                        rgMainFunctions.Visible = False
                    End If

                    ' Timeline
                    If gSettings.hk.AllowTimeLine Then
                        btTimeline.Enabled = True
                    Else
                        btTimeline.Visible = False
                    End If
                End If
                ' The logon group is offered only when no AD connection exists.
                RGLogon.Visible = Not ADConnected

                ' The read flags are first turned on by the hk permissions. DelegateSelected or
                ' NoReadDelegate then turns them off, and both flags are reset to False right
                ' after the BindActiveDirectoryUser call below.
                If gSettings.hk.allowAccessToFAUser Then
                    ReadDelegateBL = True
                End If
                If gSettings.hk.allowAccessToDelegate Then
                    ReadPublicDelegatesBL = True
                End If
                If DelegateSelected Then
                    ReadDelegateBL = False
                End If
                If NoReadDelegate Then
                    ReadDelegateBL = False
                End If

                If DelegateSelected Then
                    ReadPublicDelegatesBL = False
                End If
                If NoReadDelegate Then
                    ReadPublicDelegatesBL = False
                End If
                Log.Debug("Init5")
                BindActiveDirectoryUser(UserDialog_User, False)
                Log.Debug("Init6")
                ReadDelegateBL = False
                ReadPublicDelegatesBL = False
                ' The gallery is rebuilt from the selected user's delegate lists. Without AD, the
                ' lookup goes through the web service by the text in brackets, and the item shows
                ' the raw entry with image 2. With AD, the lookup is by distinguished name, and
                ' the item shows the display name with image 0, but only if the user has a mail
                ' address.
                Gallery1.GalleryItems.Clear()
                If Not gSettings.mySelected_user.delegateBL Is Nothing Then
                    Log.Debug("DelegateBL Count: " & CStr(gSettings.mySelected_user.delegateBL.Count - 1))
                    For x As Integer = 0 To gSettings.mySelected_user.delegateBL.Count - 1
                        Try
                            Dim tmPUser As OofUser = Nothing
                            If Not ADConnected Then

                                Try
                                    ' Takes the text between the first "[" and the next "]" as the
                                    ' lookup key, for example "Display Name [abc]" gives "abc". An
                                    ' entry with no "[" is looked up in full. If "]" is missing,
                                    ' Substring throws, the inner Catch swallows it, and the entry
                                    ' is still added below.
                                    Dim filtered As String = gSettings.mySelected_user.delegateBL(x)
                                    Dim filtered2 As String = filtered
                                    If filtered2.IndexOf("[") > -1 Then
                                        filtered = filtered2.Substring(filtered2.IndexOf("[") + 1)
                                        filtered = filtered.Substring(0, filtered.IndexOf("]"))
                                    Else
                                        filtered = String.Empty
                                    End If
                                    If Not String.IsNullOrEmpty(filtered) Then
                                        filtered2 = filtered
                                    End If

                                    tmPUser = gSettings.cWS.Service_Contact_Read(filtered2)
                                    ' Continue For skips the entry when the contact is not found
                                    ' or CheckForAddUser rejects it. An exception from either call
                                    ' is swallowed and the item is still added.
                                    If tmPUser Is Nothing Then Continue For
                                    If Not CheckForAddUser(tmPUser) Then Continue For
                                Catch ex As Exception

                                End Try
                                Dim myItem As New GalleryItem
                                myItem.Text = gSettings.mySelected_user.delegateBL(x)
                                myItem.ImageIndex = 2
                                Gallery1.GalleryItems.Add(myItem)
                            Else
                                tmPUser = myADcontroller.GetUserByDistinguishedName(gSettings.mySelected_user.delegateBL(x))
                                Try
                                    ' A user not found by distinguished name is skipped. An
                                    ' exception from CheckForAddUser is swallowed, and the mail
                                    ' check below then decides.
                                    If tmPUser Is Nothing Then Continue For
                                    If Not CheckForAddUser(tmPUser) Then Continue For
                                Catch ex As Exception

                                End Try
                                If Not String.IsNullOrEmpty(tmPUser.Mail) Then
                                    Dim myItem As New GalleryItem
                                    myItem.Text = tmPUser.OurDisplayName
                                    myItem.ImageIndex = 0
                                    Gallery1.GalleryItems.Add(myItem)
                                Else
                                    Log.Debug("Not Added while empty E-Mail: " & gSettings.mySelected_user.delegateBL(x))
                                End If
                            End If
                        Catch ex As Exception
                            ' A failure on one entry is only logged, so the remaining delegates
                            ' are still processed.
                            Log.Debug(gSettings.mySelected_user.delegateBL(x) & " Ex: " & ex.Message)
                        End Try
                    Next
                Else
                    Log.Debug("DelegateBL xL is nothing!")
                End If

                ' Same handling as the delegate list above, applied to the public delegates. Items
                ' from both lists go into the same gallery.
                If Not gSettings.mySelected_user.publicDelegatesBL Is Nothing Then
                    Log.Debug("DelegateBL Count: " & CStr(gSettings.mySelected_user.publicDelegatesBL.Count - 1))
                    For x As Integer = 0 To gSettings.mySelected_user.publicDelegatesBL.Count - 1
                        Try
                            Dim tmPUser As OofUser = Nothing
                            If Not ADConnected Then
                                Try
                                    Dim filtered As String = gSettings.mySelected_user.publicDelegatesBL(x)
                                    Dim filtered2 As String = filtered
                                    If filtered2.IndexOf("[") > -1 Then
                                        filtered = filtered2.Substring(filtered2.IndexOf("[") + 1)
                                        filtered = filtered.Substring(0, filtered.IndexOf("]"))
                                    Else
                                        filtered = String.Empty
                                    End If
                                    If Not String.IsNullOrEmpty(filtered) Then
                                        filtered2 = filtered
                                    End If

                                    tmPUser = gSettings.cWS.Service_Contact_Read(filtered2)
                                    If tmPUser Is Nothing Then Continue For
                                    If Not CheckForAddUser(tmPUser) Then Continue For
                                Catch ex As Exception

                                End Try
                                Dim myItem As New GalleryItem
                                myItem.Text = gSettings.mySelected_user.publicDelegatesBL(x)
                                myItem.ImageIndex = 2
                                Gallery1.GalleryItems.Add(myItem)
                            Else
                                tmPUser = myADcontroller.GetUserByDistinguishedName(gSettings.mySelected_user.publicDelegatesBL(x))
                                Try
                                    If tmPUser Is Nothing Then Continue For
                                    If Not CheckForAddUser(tmPUser) Then Continue For
                                Catch ex As Exception

                                End Try
                                If Not String.IsNullOrEmpty(tmPUser.Mail) Then
                                    Dim myItem As New GalleryItem
                                    myItem.Text = tmPUser.OurDisplayName
                                    myItem.ImageIndex = 0
                                    Gallery1.GalleryItems.Add(myItem)
                                Else
                                    Log.Debug("Not Added while empty E-Mail: " & gSettings.mySelected_user.publicDelegatesBL(x))
                                End If
                            End If
                        Catch ex As Exception
                            Log.Debug(gSettings.mySelected_user.publicDelegatesBL(x) & " Ex: " & ex.Message)
                        End Try
                    Next
                Else
                    Log.Debug("publicDelegatesBL xL is nothing!")
                End If


                ' The gallery is shown only when it holds at least one item. It can also make the
                ' main-functions group visible again after that group was hidden above.
                Gallery1.Visible = Gallery1.GalleryItems.Count > 0
                If Not rgMainFunctions.Visible Then
                    rgMainFunctions.Visible = Gallery1.Visible
                End If

                If ReadOnStartup = False Then HideReadOnStartUpButtons()
            Else
                ' Outside single-user mode, either today's absentees are listed or the directory
                ' tree is loaded.
                If myAppShowUsersOOF Then
                    ShowUsersOOF()
                Else

                    ' Timeline
                    If DisableTimeLineButton Then btTimeline.Enabled = False

                    If ReadOnStartup Then
                        ' An alternative LDAP root starting with "cn=" always forces a fresh tree,
                        ' so the cached XML file is not used.
                        If UseOtherLdap.ToLower.StartsWith("cn=") Then
                            ' Create new UserTree because this breaks the whole XML logic!
                            CreateNewXMLTree = True
                        End If
                        ' The cached tree is loaded when the file exists and no rebuild is forced.
                        ' If the file is missing and no rebuild is forced, the tree stays empty.
                        If File.Exists(XMLTreeFile) And CreateNewXMLTree = False Then
                            Call kcXML2Tree(XMLTreeFile, TreeView1, bcViewJustGroupsWithOutTemplates.Checked)
                        Else
                            If CreateNewXMLTree Then
                                BindActiveDirectory(bcViewJustGroupsWithOutTemplates.Checked, Not cbDoNotShowUsers.Checked)
                            End If

                        End If
                    Else
                        HideReadOnStartUpButtons()
                    End If
                End If
            End If
        Catch ex As Exception
            ' Any exception from the startup paths is only logged, so the language, status bar and
            ' cleanup steps below still run.
            Log.Debug("ERROR MAIN INIT:" & ex.ToString)
        End Try
        Call SetLanguage()
        ' The first root node is selected only when the tree has nodes, because Nodes(0) throws on
        ' an empty tree.
        If TreeView1.Nodes.Count > 0 Then
            TreeView1.SelectedNode = TreeView1.Nodes(0)
        End If

        sbPanelMailboxes.Text = clr(gSettings.UserLanguage).ReturnLngString(clsLanguageStringContainer.LngString.Mailboxes) & " " & TotalMailboxesNames.Count
        sbPanelLicense.Text = clr(gSettings.UserLanguage).ReturnLngString(clsLanguageStringContainer.LngString.Lizences) & " " & gSettings.hk.INI_Quantity
        sbPanelVersion.Text = "Version: " & Application.ProductVersion
        uipDomain.Text = gSettings.hk.Domain
        uiPanelht.Text = gSettings.hk.Domain
        Splasher.Hide()
        Try
            Ribbon1.SelectedTab = Ribbon1.Tabs(0)
            Me.Focus()
        Catch
        End Try
        ' Files matching *.v3.dll and *.v3.xml, and the "en" subfolder, are deleted from the
        ' startup path. Errors such as locked files are ignored.
        Dim tmPAth As String = System.Windows.Forms.Application.StartupPath
        Try
            Dim sp As String() = Directory.GetFiles(tmPAth, "*.v3.dll")
            For Each fi As String In sp
                File.Delete(fi)
            Next
            Dim sp2 As String() = Directory.GetFiles(tmPAth, "*.v3.xml")
            For Each fi As String In sp2
                File.Delete(fi)
            Next
            If Directory.Exists(tmPAth & "\en") Then
                Directory.Delete(tmPAth & "\en", True)
            End If
        Catch
        End Try

        ' Check for errors on startup
        Call CheckSystemStatus()
        ' The error panel is closed when CheckSystemStatus leaves ErrorList empty, and shown
        ' otherwise.
        uiPanelErr.Closed = ErrorList.Count = 0

        ' BackgroundWorker starten!
        If gSettings.hk.ShowOOFUsersInTree Then
            ' RunWorkerAsync throws while the worker is busy. Because Init can run again from the
            ' options dialog, the IsBusy guard is needed.
            If Not BGWOOFUsersInTree.IsBusy Then
                BGWOOFUsersInTree.RunWorkerAsync()
            End If
        End If

        If ShowTimeLineDirect Then
            ShowTimeline()
        End If

    End Sub

    ''' <summary>
    ''' Lists users who are out of office today in two passes. First come users from today's
    ''' web-service appointments that pass the end-time check, each bound once by SAMAccountName.
    ''' Then come names from the stored CUS list that the first pass did not bind, compared
    ''' case-insensitively and bound with True. For example, 3 appointment users plus a stored list
    ''' of 4 names, one of them already bound, gives a label count of 3 + 3 = 6.
    ''' </summary>
    Private Sub ShowUsersOOF()
        Log.Debug("Prepare ShowUsersOOF: " & Now.ToString)
        Dim DateStart As Date = Today
        DateStart = DateSerial(DateStart.Year, DateStart.Month, DateStart.Day)
        Log.Debug("Datestart: " & DateStart.ToString)
        Dim DateBack As Date = AddWorkingDays(DateStart, 1)
        Log.Debug("Dateback: " & DateBack.ToString)
        ' The web service client is created on demand when none exists yet.
        If gSettings.cWS Is Nothing Then gSettings.cWS = New OOFManager.clsWebService(gSettings.hk, False)
        Dim allAppintments As List(Of UserPropertiesInfo) = gSettings.cWS.Service_Appointments_Get_DayView(Now, Now)
        Dim checkedSAMAccountName As New List(Of String)

        For i As Integer = 0 To allAppintments.Count - 1
            Dim appiEntry As UserPropertiesInfo = allAppintments(i)
            Try
                ' This Contains check is case-sensitive, so several appointments of the same
                ' account bind that account only once.
                If checkedSAMAccountName.Contains(appiEntry.SAMAccountName) Then
                    Continue For
                End If
                If Not clsCheckAppointment.CheckIf_Appointment_EndTime_IsInCurrentDay(appiEntry, Now) Then
                    Continue For
                End If

                ' An account is recorded as checked only after its bind succeeds. A failed bind is
                ' logged and the account can still be added later from the stored list.
                BindActiveDirectoryUser(appiEntry.SAMAccountName, False)
                checkedSAMAccountName.Add(appiEntry.SAMAccountName)

            Catch ex As Exception
                Log.Error("ERROR ShowUsersOOF:" & appiEntry.eMail & "... " & ex.ToString)
            End Try

        Next
        LabelCommand1.Text = clr(gSettings.UserLanguage).ReturnLngString(clsLanguageStringContainer.LngString.OutOfOffice) & ": " & checkedSAMAccountName.Count
        Dim added As Integer = 0
        Dim myList As List(Of String) = gSettings.cWS.Service_CUS_Read(SaveOOFStateName)
        Log.Debug("Read CUS File...: " & SaveOOFStateName)
        For x As Integer = 0 To myList.Count - 1
            Dim myStr As String = myList.Item(x)
            If Not String.IsNullOrEmpty(myStr) Then
                ' When no appointment user was bound, every non-empty stored name is bound without
                ' a comparison.
                If checkedSAMAccountName.Count = 0 Then
                    BindActiveDirectoryUser(myStr, True)
                    added += 1
                Else
                    Dim dontAdd As Boolean = False
                    For y As Integer = 0 To checkedSAMAccountName.Count - 1
                        If myStr.ToLower = checkedSAMAccountName(y).ToLower Then
                            dontAdd = True
                            Exit For
                        End If
                    Next
                    If Not dontAdd Then
                        BindActiveDirectoryUser(myStr, True)
                        added += 1
                    End If
                End If
            End If
        Next
        LabelCommand1.Text = clr(gSettings.UserLanguage).ReturnLngString(clsLanguageStringContainer.LngString.OutOfOffice) & ": " & CStr(checkedSAMAccountName.Count + added)

    End Sub

    ''' <summary>
    ''' Enables or disables the admin-related ribbon parts. bUsrAdmin always keeps options and the
    ''' task tab available. In WorkModeEWSOnly mode the admin tab stays visible and only the migrate
    ''' group follows blnVal.
    ''' </summary>
    Private Sub SetControlState(ByVal blnVal As Boolean)
        ddcProperties.Enabled = blnVal
        If bUsrAdmin Then
            bcOptions.Enabled = True
        Else
            bcOptions.Enabled = blnVal
        End If
        If WorkModeEWSOnly Then
            rtAdmin.Visible = True
            rgMigrate.Visible = blnVal
        Else
            rtAdmin.Visible = blnVal
        End If
        SeparatorCommand5.Visible = blnVal
        bcViewJustGroupsWithOutTemplates.Visible = blnVal
        If bUsrAdmin Then
            rtTask.Visible = True
        Else
            rtTask.Visible = blnVal
        End If

    End Sub
    ''' <summary>
    ''' Disables the tree and ribbon as a pair; Unfreeze enables both again.
    ''' </summary>
    Private Sub Freeze()
        TreeView1.Enabled = False
        Ribbon1.Enabled = False
    End Sub
    Private Sub Unfreeze()
        TreeView1.Enabled = True
        Ribbon1.Enabled = True
    End Sub


    Private Sub ddcExit_Click(sender As Object, e As CommandEventArgs) Handles ddcExit.Click
        Me.Close()
    End Sub

    Private Sub ddcProperties_Click(sender As Object, e As CommandEventArgs) Handles ddcProperties.Click
        ShowOptions()
    End Sub

    ''' <summary>
    ''' The Using block disposes the options form. Only an OK result reloads the settings and reruns
    ''' Init, so cancelling leaves the window unchanged.
    ''' </summary>
    Private Sub ShowOptions()
        Using frm As New frmOptions
            frm.Init()
            If frm.ShowDialog = DialogResult.OK Then
                Settings.Reload()
                Me.Init()

            End If
        End Using
    End Sub

    ''' <summary>
    ''' Passes a node's check state down to its children. Setting a child's Checked raises
    ''' AfterCheck with Action Unknown, so the full subtree walk by CheckAllChildNodes runs only for
    ''' changes made by the user.
    ''' </summary>
    Private Sub adTree_AfterCheck(sender As Object, e As TreeViewEventArgs)
        'apply the check state to the direct child nodes
        For Each n As TreeNode In e.Node.Nodes
            n.Checked = e.Node.Checked
        Next

        'apply the check state to all nodes below
        If e.Action <> TreeViewAction.Unknown AndAlso e.Node.Nodes.Count > 0 Then
            CheckAllChildNodes(e.Node, e.Node.Checked)
        End If
    End Sub
    ''' <summary>
    ''' Walks depth-first and sets every descendant of treeNode to nodeChecked.
    ''' </summary>
    Private Sub CheckAllChildNodes(ByVal treeNode As TreeNode, ByVal nodeChecked As Boolean)
        For Each tmpNode As TreeNode In treeNode.Nodes

            tmpNode.Checked = nodeChecked

            If tmpNode.Nodes.Count > 0 Then
                Me.CheckAllChildNodes(tmpNode, nodeChecked)
            End If
        Next
    End Sub


    Private Sub ddcExpAll_Click(sender As Object, e As CommandEventArgs) Handles ddcExpAll.Click
        ' The Catch covers an empty tree, where Nodes(0) throws after the expand.
        Try
            TreeView1.ExpandAll()
            TreeView1.SelectedNode = TreeView1.Nodes(0)
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Builds manual out-of-office settings for the selected user and saves them. The current
    ''' settings are fetched first and replace OofSettings, and only then are the state, dates and
    ''' replies changed. SetOofSettings at the end writes the result back.
    ''' </summary>
    Public Sub SetManualData()
        Dim myOOFResource As New UserResource(gSettings.mySelected_user)
        gSettings.mySelected_user.OofSettings = myOOFResource.GetOofSettings(True, gSettings.hk)
        If SetManualOoFState Then
            gSettings.mySelected_user.OofSettings.State = OutOfOfficeState.Enabled
        Else
            gSettings.mySelected_user.OofSettings.State = OutOfOfficeState.Disabled
        End If
        gSettings.mySelected_user.oofFrom = SetManualStartDate.ToString
        gSettings.mySelected_user.oofTo = SetManualEndDate.ToString

        Dim htmlContext As String = String.Empty
        ' Uses the template chosen in the main form. If none is chosen, or the chosen one reads as
        ' empty, the template comes from CheckforOtherTemplate, based on the user's group
        ' information.
        If Not String.IsNullOrEmpty(SelectedTemplate_in_Mainform) Then
            htmlContext = gSettings.cWS.Service_Template_Read(SelectedTemplate_in_Mainform)
            Log.Debug(String.Format("Template-loaded: {0}", SelectedTemplate_in_Mainform))
            If String.IsNullOrEmpty(htmlContext) Then
                Log.Debug(String.Format("ERROR EMPTY Template-loaded: {0}", SelectedTemplate_in_Mainform))
                Dim templateName As String = CheckforOtherTemplate(gSettings.mySelected_user, gSettings.hk.GroupInfoList)
                htmlContext = gSettings.cWS.Service_Template_Read(templateName)
                Log.Debug(String.Format("Template-loaded: {0}", templateName))
            End If
        Else
            Dim templateName As String = CheckforOtherTemplate(gSettings.mySelected_user, gSettings.hk.GroupInfoList)
            htmlContext = gSettings.cWS.Service_Template_Read(templateName)
            Log.Debug(String.Format("Template-loaded: {0}", templateName))
        End If

        Dim sReplyOoFExt As String = String.Empty
        Dim sReplyOoFInt As String = String.Empty

        ' Fresh reply bodies are created, so the Message assignments below replace any replies
        ' fetched above.
        gSettings.mySelected_user.OofSettings.ExternalReply = New Independentsoft.Exchange.ReplyBody
        gSettings.mySelected_user.OofSettings.InternalReply = New Independentsoft.Exchange.ReplyBody

        ' The same HTML is filled twice: True produces the external reply and False the internal
        ' one.
        sReplyOoFExt = (New clsOoFReplacement).ReplaceHTMVariable(gSettings.mySelected_user, htmlContext, True, gSettings.hk)
        sReplyOoFInt = (New clsOoFReplacement).ReplaceHTMVariable(gSettings.mySelected_user, htmlContext, False, gSettings.hk)


        gSettings.mySelected_user.OofSettings.ExternalReply.Message = sReplyOoFExt
        gSettings.mySelected_user.OofSettings.InternalReply.Message = sReplyOoFInt
        myOOFResource.SetOofSettings(gSettings.mySelected_user.OofSettings, gSettings.hk)

    End Sub

    ''' <summary>
    ''' Waits by polling the clock while pumping messages with DoEvents, so the UI keeps redrawing.
    ''' For example, Delay(3) returns after at least 3 seconds. A value of zero or less returns
    ''' after one pass. The return value is always the input.
    ''' </summary>
    Public Function Delay(ByVal seconds As Integer) As Integer
        Dim time1 As DateTime = DateTime.Now
        Dim timeSpan As TimeSpan
        Do
            Application.DoEvents()
            Dim time2 As DateTime = DateTime.Now
            timeSpan = time2.Subtract(time1)
        Loop Until timeSpan.TotalSeconds >= seconds

        Return seconds
    End Function


    ''' <summary>
    ''' Copies the template, category and busy state from the ribbon into the form fields before
    ''' BatchFormNew opens modally. The reorganisation button is shown only when
    ''' myAppRunReorganisation is set.
    ''' </summary>
    Private Sub bcGroupSet_Click(sender As Object, e As CommandEventArgs) Handles bcGroupSet.Click
        SelectedTemplate_in_Mainform = ebTemplate.Text
        SelectedCategory_in_Mainform = tbcCategory.TextBox.Text
        ChangeCategory_to_in_Mainform = CType(cbcState.ComboBox.SelectedValue, BusyStatus)

        Using frm As New BatchFormNew
            frm.bnReorg.Visible = myAppRunReorganisation
            frm.ShowDialog()
        End Using

    End Sub


    ''' <summary>
    ''' Rebuilds the tree through RefreshTree.
    ''' </summary>
    Private Sub bcRefresh_Click(ByVal sender As Object, ByVal e As Janus.Windows.Ribbon.CommandEventArgs) Handles bcRefresh.Click

        RefreshTree()
    End Sub


End Class
