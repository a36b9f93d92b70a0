' The ribbon handlers here save a language choice, open the log and dialogs, and check for updates
' on BGWUpdater after load, while the other methods fill TreeView1 with directory groups and
' users. BindActiveDirectory builds TreeView1 and a hidden temporary tree side by side; kcTree2XML
' saves the temporary tree as nested XML, and kcXML2Tree with AddChildNodes later rebuilds
' TreeView1 from that file. Node keys follow "[grp-][name]" and "[usr-][mail or login]", and
' UpdateUserInTree searches for those keys to switch user icons. All of these methods share
' TotalMailboxesNames, iSymbolindex, the StrShowOnlyThisGrp filter and gSettings.
Imports System.ComponentModel
Imports System.IO
Imports System.Xml
Imports Independentsoft.Exchange
Imports System.Reflection
Imports NLog
Imports System.Text
Imports DevComponents.DotNetBar
Imports Janus.Windows.Ribbon
Imports System.Runtime.InteropServices

Partial Public Class MainForm
    Inherits System.Windows.Forms.Form

#Region "Class level Declarations"

    ''' <summary>
    ''' Image index for the user node being added; AddGroupUsers2Tree sets it to 0 and AddChildNodes
    ''' to 2 just before each Add, so every writer must set it before use.
    ''' </summary>
    Private iSymbolindex As Integer

    Public Event SelectedUserChanged As SelectedUserChangedEventHandler

#End Region

#Region "Ribbon"

    ''' <summary>
    ''' Takes the language code from the combo text between the first "[" and the next "]", so
    ''' "Deutsch [DE]" gives "de". It stores the code in the INI XML and the registry, then swaps
    ''' the language files.
    ''' </summary>
    Private Sub uibAcceptOther_Click(sender As Object, e As EventArgs) Handles uibAcceptOther.Click
        Try
            Dim sLanguageAb As String

            '---GET STARTUPLANGUAGE AND SAVE IT TO SETTINGS----
            sLanguageAb = cboLanguages.Text.Substring(cboLanguages.Text.IndexOf("[") + 1)
            sLanguageAb = sLanguageAb.Substring(0, sLanguageAb.IndexOf("]"))

            mySettingsOof.INI_StartUpLanguage = sLanguageAb.ToLower
            Log.Debug("MBox 130")

            ' The prompt comes before the save, and the new language only applies after a restart.
            MessageBox.Show("Starten Sie die Software neu!" & System.Environment.NewLine & "Restart Software!", "Information", MessageBoxButtons.OK, MessageBoxIcon.Information)

            ' The inner Try lets a failed XML write still reach the registry save and
            ' SwapLanguageFiles below.
            Try
                clsOoFXML.XMLWriterOof(IniFile, mySettingsOof)                                   '5
            Catch myException As Exception
                MessageBox.Show(myException.ToString, clr(gSettings.UserLanguage).ReturnLngString(clsLanguageStringContainer.LngString.ErrorInfo),
                                MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
            ' Written to the VB registry store under the assembly name and section "Optionen",
            ' next to the other settings this form reads back with GetSetting.
            SaveSetting(My.Application.Info.AssemblyName, "Optionen", "StartLanguage", mySettingsOof.INI_StartUpLanguage)
            SwapLanguageFiles(mySettingsOof.INI_StartUpLanguage)
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub

    Private Sub bcGroupEdit_Click(sender As Object, e As Janus.Windows.Ribbon.CommandEventArgs) Handles bcGroupEdit.Click
        Try
            ' Shown modally, so the call returns only after the groups dialog closes.
            Dim X As New frmGroups
            X.ShowDialog()
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try


    End Sub

    Private Sub sbPanelServer_Click(sender As Object, e As Janus.Windows.Ribbon.CommandEventArgs) Handles sbPanelServer.Click
        ' Process.Start on a file path opens it with the program the shell associates with that
        ' file type.
        System.Diagnostics.Process.Start(LogFilePath)
    End Sub

    Private Sub bcParamReorg_Click(sender As Object, e As Janus.Windows.Ribbon.CommandEventArgs) Handles bcParamReorg.Click
        ' Copies the ribbon check state into the flag on each click.
        myAppRunReorganisation = bcParamReorg.Checked
    End Sub

    Private Sub MainForm_Disposed(sender As Object, e As EventArgs) Handles Me.Disposed
        ' Stores the WindowState enum as its integer value so it can be restored on the next
        ' start.
        SaveSetting(My.Application.Info.AssemblyName, "Optionen", "MainState", CInt(Me.WindowState).ToString())
    End Sub

    Private Sub bcUsers_Click(sender As Object, e As Janus.Windows.Ribbon.CommandEventArgs) Handles bcUsers.Click
        Dim UsersForm As New frmUsers
        UsersForm.ShowDialog()
    End Sub

#End Region

#Region "Update"

    ''' <summary>
    ''' MainForm_Load
    ''' </summary>
    Private Sub MainForm_Load(sender As Object, e As EventArgs) _
        Handles MyBase.Load

        ' Lets BGWUpdater's DoWork set ctUpdate and the update labels from its worker thread
        ' without the cross-thread exception.
        CheckForIllegalCrossThreadCalls = False

        bcReplacements.Visible = False
        ' The update check runs only when the admin ribbon tab is visible and automatic checks are
        ' enabled.
        If (rtAdmin.Visible = True AndAlso mySettingsOof.INI_UpdateCheckAuto = True) Then
            BGWUpdater.RunWorkerAsync()
        End If
    End Sub

    Private Sub BackgroundWorker1_DoWork(sender As Object, e As DoWorkEventArgs) _
        Handles BGWUpdater.DoWork

        ' Waits through Delay before the network check begins.
        Delay(3)

        ' Each check sets ctUpdate.Active either way, so a failed check (False) also turns it off.
        If CheckUpdateAvailable() = True Then
            ctUpdate.Active = True
        Else
            ctUpdate.Active = False
        End If
    End Sub

#End Region

#Region "Functions"

    Private Function CheckUpdateAvailable() As Boolean

        Dim b As Boolean = False
        Try
            Dim DownloadPath As String = "Version6.txt"

            Dim webAddress As New Uri("http://downloads.example/fileadmin/downloads/oof/" & DownloadPath)

            WebClient1.Proxy = System.Net.WebRequest.GetSystemWebProxy()

            ' The async download is turned into a blocking one by pumping messages with DoEvents
            ' until WebClient1 is no longer busy.
            WebClient1.DownloadFileAsync(webAddress, Path.Combine(PathForOpen, DownloadPath))
            Do
                Windows.Forms.Application.DoEvents()
            Loop While WebClient1.IsBusy

            Dim strSavedLNGVersion As String = String.Empty
            ' If the download left no file the text stays empty, Convert.ToInt64 then throws, and
            ' the labels below are never set.
            If File.Exists(Path.Combine(PathForOpen, DownloadPath)) Then
                strSavedLNGVersion = File.ReadAllText(Path.Combine(PathForOpen, DownloadPath))
            End If

            Dim isAppVer As Int64 = Convert.ToInt64(Application.ProductVersion.Replace(".", ""))
            Dim isDownVer As Int64 = Convert.ToInt64(strSavedLNGVersion.Replace(".", ""))

            lblcmdUpdate1.Text = "Productversion:"
            lblcmdUpdate2.Text = Application.ProductVersion
            lblcmdUpdate3.Text = "Available:"
            lblcmdUpdate4.Text = strSavedLNGVersion

            ' German labels replace the English ones when UserLanguage starts with "de".
            If gSettings.UserLanguage.ToLower.StartsWith("de") Then
                lblcmdUpdate1.Text = "Produktversion:"
                lblcmdUpdate2.Text = Application.ProductVersion
                lblcmdUpdate3.Text = "Verfügbar:"
                lblcmdUpdate4.Text = strSavedLNGVersion
            End If

            ' Any difference counts, so a downloaded version lower than the installed one also
            ' reports an update.
            If Not isDownVer = isAppVer Then
                b = True
            End If
        Catch ex As Exception
            Log.Error("CheckUpdateAvailable: " & ex.ToString)

        End Try
        Return b
    End Function

#End Region

#Region "OOF"

    ''' <summary>
    ''' Runs only when ShowOOFUsersInTree is on and the tree has nodes. It rebuilds
    ''' currentOofUserProperties from two sources: the names stored under SaveOOFStateName, and
    ''' today's appointments whose time window covers now. It then sets icon 5 on every matching
    ''' user node and only switches icons to 5, never back.
    ''' </summary>
    Private Sub UpdateUserInTree()

        Dim strResults As String
        Dim arrResults As List(Of UserPropertiesInfo)
        strResults = String.Empty
        arrResults = New List(Of UserPropertiesInfo)

        If gSettings.hk.ShowOOFUsersInTree Then
            If Not TreeView1.Nodes.Count = 0 Then '1

                sbPanelServer.Text = "Update..." '1
                Application.DoEvents()
                ' Cleared so the shared list holds only the current out-of-office users after this
                ' pass.
                currentOofUserProperties.Clear() '2

                Try
                    Dim currentOOFUsers As List(Of String) = gSettings.cWS.Service_CUS_Read(SaveOOFStateName) '3
                    For i As Integer = 0 To currentOOFUsers.Count - 1 'ADD ALL USERS FORM CUSTOMPROPERTIESTO DATABASE
                        Dim x As String
                        If Not String.IsNullOrEmpty(currentOOFUsers(i)) Then '3a
                            x = currentOOFUsers(i)
                            ' Users are deduplicated by SAMAccountName, so a user found in both
                            ' sources keeps the entry from the stored names with placeholder
                            ' dates, not the appointment data.
                            If currentOofUserProperties.Find(Function(z) z.SAMAccountName = x) Is Nothing Then
                                Dim u As New UserPropertiesInfo
                                u.SAMAccountName = currentOOFUsers(i)

                                ' Entries from stored names have no real period, so both dates are
                                ' set to 1970-01-01 and both times are left empty.
                                u.From = DateSerial(1970, 1, 1)
                                u.TFrom = String.Empty
                                u.To = DateSerial(1970, 1, 1)
                                u.TTo = String.Empty
                                currentOofUserProperties.Add(u)
                            End If
                        End If
                    Next

                    Dim datDayView As Date
                    datDayView = Now()
                    Dim DayView As List(Of UserPropertiesInfo)
                    ' The same timestamp is passed as start and end, so the day view covers only
                    ' today.
                    DayView = gSettings.cWS.Service_Appointments_Get_DayView(datDayView, datDayView)
                    For i As Integer = 0 To DayView.Count - 1

                        Dim x As String = DayView(i).SAMAccountName

                        'ONLY ADD AN USER IF NOT ALREADY IN THE LIST AND HIS timeframe is ok
                        If clsCheckAppointment.CheckIf_Appointment_IsInTime_WithDateTime(DayView(i), Now, True) Then
                            If currentOofUserProperties.Find(Function(z) z.SAMAccountName = x) Is Nothing Then
                                currentOofUserProperties.Add(DayView(i))

                            End If
                        End If
                    Next

                    If currentOofUserProperties IsNot Nothing Then
                        If currentOofUserProperties.Count > 0 Then '4

                            For Each user As UserPropertiesInfo In currentOofUserProperties
                                Dim nNode2() As TreeNode
                                Dim memail As String = user.eMail
                                ' Falls back to the account name when eMail is empty, matching the
                                ' mail-or-login fallback used when user nodes are keyed.
                                If String.IsNullOrEmpty(user.eMail) = True Then
                                    memail = user.SAMAccountName
                                End If
                                ' Searches all child levels, so a user who sits in several groups
                                ' has every one of those nodes updated.
                                nNode2 = TreeView1.Nodes.Find("[usr-][" & memail & "]", True)

                                For i As Integer = 0 To nNode2.Length - 1
                                    Dim myTN As TreeNode = nNode2(i)
                                    myTN.ImageIndex = 5
                                    myTN.SelectedImageIndex = 5

                                    ' Pumps messages every 20th node and on the last one, which
                                    ' keeps the UI responsive without a DoEvents call per node.
                                    If i Mod 20 = 0 OrElse i = nNode2.Length - 1 Then
                                        Application.DoEvents()
                                    End If
                                Next
                            Next

                        End If
                    End If

                Catch ex As Exception
                    Log.Error("UpdateUserInTree: " & ex.ToString) '7
                End Try
                sbPanelServer.Text = "Update. Done." '8
            End If '1
        End If

    End Sub

    ''' <summary>
    ''' RunWorkerCompleted fires on the UI thread, so UpdateUserInTree can touch TreeView1 directly.
    ''' </summary>
    Private Sub BGWOOFUsersInTree_RunWorkerCompleted(ByVal sender As System.Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) _
    Handles BGWOOFUsersInTree.RunWorkerCompleted

        UpdateUserInTree()

    End Sub

#End Region

#Region "Userfeil list"

    ''' <summary>
    ''' Loads groups from a CN-based LDAP path when UseOtherLdap starts with "cn=", otherwise from
    ''' the default source. Each shown group gets a node with icon 1 in both TreeView1 and the
    ''' temporary tree. Hidden or filtered groups still add their users to the temporary tree, so
    ''' the XML snapshot holds all groups.
    ''' </summary>
    Public Sub BindActiveDirectory(ShowJustGroupswithOutTemplate As Boolean, ShowUsersinGroups As Boolean)

        Dim UserNumber As Integer = 0

        Dim MaxUsersVisibleInGroup As Integer = gSettings.hk.INI_Quantity

        ' Cleared here because AddGroupUsers2Tree refills it from every group, shown or not.
        TotalMailboxesNames.Clear()    '---
        If File.Exists(PathForOpen & "ci-oofad.xml") Then
            InputBox("Domain:", "Konfiguration", "")
        End If
        Dim myADgroups As List(Of CIGroup)

        ' Lowercasing first makes the "cn=" prefix test case-insensitive.
        If UseOtherLdap.ToLower.StartsWith("cn=") = True Then
            Log.Debug("BindActiveDirectory CN LDAP: " & UseOtherLdap)
            myADgroups = myADcontroller.GetAllCnGroupsNew(UseOtherLdap)
        Else
            myADgroups = myADcontroller.GetAllGroupsNew
        End If

        Dim nNode As System.Windows.Forms.TreeNode
        Dim ParentNode As System.Windows.Forms.TreeNode = Nothing

        'Fill the temporary Group Tree and get the Parent Nodes 
        Dim MyfrmTTree As New frmTTree

        For Each CIG As CIGroup In myADgroups

            If CheckDataBaseForIsGroupHidden(CIG.Name, ShowJustGroupswithOutTemplate) = False Then

                'GROUP IS NOT HIDDEN -->ADD TO TREE
                If GroupShowbyOptions(CIG.Name) = True Then

                    ' Both trees get the same "[grp-][name]" key, but only the TreeView1 node is
                    ' the one users see.
                    nNode = MyfrmTTree.tmpTree.Nodes.Add("[grp-][" & CIG.Name & "]", CIG.Name, 1, 1)
                    ParentNode = TreeView1.Nodes.Add("[grp-][" & CIG.Name & "]", CIG.Name, 1, 1)
                    Application.DoEvents()

                    ' Users go under visible groups unless only template groups are requested
                    ' without users.
                    If ShowJustGroupswithOutTemplate = False OrElse ShowUsersinGroups = True Then
                        AddGroupUsers2Tree(False, CIG, ParentNode, nNode, UserNumber)
                        MyfrmTTree.tmpTree.Sort()
                        UserNumber = UserNumber + 1
                        Application.DoEvents()
                    End If
                Else
                    ' Added by name only, without a key; kcTree2XML saves only node text, so the
                    ' key is never needed.
                    nNode = MyfrmTTree.tmpTree.Nodes.Add(CIG.Name)
                    ' AddOnlyToTemp is True, so the ParentNode argument (the last shown group's
                    ' node, or Nothing) is never written to.
                    AddGroupUsers2Tree(True, CIG, ParentNode, nNode, UserNumber)
                End If
            Else
                'GROUP IS HIDDEN
                nNode = MyfrmTTree.tmpTree.Nodes.Add(CIG.Name)
                AddGroupUsers2Tree(True, CIG, ParentNode, nNode, UserNumber)
            End If
        Next

        'Save Tree to XML
        Try
            ' The XML snapshot is written only for the default source; with a "cn=" path the
            ' existing file is left untouched.
            If Not (UseOtherLdap.ToLower.StartsWith("cn=")) Then
                kcTree2XML(XMLTreeFile, MyfrmTTree.tmpTree)
            End If
        Catch ex As Exception
        End Try

        ' Sorted once after all adds rather than after each group.
        TreeView1.Sort()
        Try
            ' The form is never shown; it only holds tmpTree while the snapshot is built.
            MyfrmTTree.Close()
            MyfrmTTree.Dispose()
        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Laden aller Benutzer aus einer Gruppe
    ''' </summary>
    ''' <param name="AddOnlyToTemp"></param>
    ''' <param name="group"></param>
    ''' <param name="groupnode"></param>
    ''' <param name="Parentnode"></param>
    ''' <param name="firstCount"></param>
    ''' <remarks>Benutzer hinzufügen oder in einer Liste (TotalMailBoxes) sammeln: Verwendet?</remarks>
    Private Sub AddGroupUsers2Tree(ByVal AddOnlyToTemp As Boolean, ByVal group As CIGroup, ByVal groupnode As System.Windows.Forms.TreeNode, ByVal Parentnode As System.Windows.Forms.TreeNode, ByVal firstCount As Integer)

        ' Counts users that pass CheckForAddUser, and only the first INI_Quantity get nodes. With
        ' a limit of 50 and 60 passing users, 50 nodes are added but all 60 mails go into
        ' TotalMailboxesNames. BindActiveDirectory passes the TreeView1 group node as groupnode
        ' and the temporary-tree node as Parentnode.
        Dim UserNuber As Integer = 0
        Dim MaxUsersVisibleInGroup As Integer = gSettings.hk.INI_Quantity

        For Each OofUser As OofUser In group.Users

            'ONLY ADD USER IF THE EMAIL IS FILLED BECAUSE OTHERWISE I WOULD NOT KNOW WHERE IM SUPPOSED TO PUT HIM
            If CheckForAddUser(OofUser) = True Then
                '----USER COUNT----
                UserNuber = UserNuber + 1
                If UserNuber <= MaxUsersVisibleInGroup Then
                    ' The temporary-tree node is keyed by mail and shows the display name; this
                    ' text is what AddChildNodes later parses from the XML.
                    Parentnode.Nodes.Add(OofUser.Mail, OofUser.OurDisplayName)      'temp tree
                    If AddOnlyToTemp = False Then
                        Dim aNode As New System.Windows.Forms.TreeNode(OofUser.OurDisplayName)
                        iSymbolindex = 0
                        ' The visible node uses the "[usr-][mail]" key that UpdateUserInTree
                        ' searches for.
                        groupnode.Nodes.Add("[usr-][" & OofUser.Mail & "]", OofUser.OurDisplayName, iSymbolindex, iSymbolindex)
                    End If
                End If
                ' Deduplicates by mail across groups, since the same user can belong to several.
                If Not TotalMailboxesNames.Contains(OofUser.Mail) Then
                    TotalMailboxesNames.Add(OofUser.Mail)
                End If
                Log.Debug("User {0} added", OofUser.Login)
            Else
                Log.Debug("User {0} not added", OofUser.Login)
            End If
        Next
    End Sub

#End Region

#Region "BindActiveDirectoryUser"

    ''' <summary>
    ''' Without a directory connection and without user-admin rights, it opens an EWS session from
    ''' the stored credentials and loads the authenticated user; the sAMAaccountname argument is
    ''' then not used for the lookup. Otherwise it looks the account up directly. The user is added
    ''' as a root node only if they pass the group filter, and the user also becomes
    ''' gSettings.mySelected_user.
    ''' </summary>
    Public Sub BindActiveDirectoryUser(sAMAaccountname As String, Temporary As Boolean)
        Dim MaxUsersVisibleInGroup As Integer = gSettings.hk.INI_Quantity
        Try
            Dim myUser As OofUser

            If ADConnected = False AndAlso bUsrAdmin = False Then
                Dim EMail As String = GetSetting(My.Application.Info.AssemblyName, "Optionen", "EWSMail", String.Empty)
                Dim sUser As String = GetSetting(My.Application.Info.AssemblyName, "Optionen", "EWSUser", String.Empty)
                Dim CEnc As New CryptEncrypt
                Dim sPass As String = GetSetting(My.Application.Info.AssemblyName, "Optionen", "EWSPass", String.Empty)
                Dim dPass As String = CEnc.PassWord_EnCrypt(sPass)
                Dim sDomain As String = GetSetting(My.Application.Info.AssemblyName, "Optionen", "EWSDomain", gSettings.hk.Domain)
                ' If the stored settings fail the check, the external login dialog is shown, and
                ' cancelling it ends the method.
                If CheckSettings(sUser, dPass, sDomain, EMail, False) = False Then

                    Dim ax As New frmAuthenticateExternal
                    If ax.ShowDialog = Windows.Forms.DialogResult.OK Then

                    Else
                        Exit Sub
                    End If
                End If

                ' The values are read again so the session uses what the registry holds after the
                ' dialog.
                EMail = GetSetting(My.Application.Info.AssemblyName, "Optionen", "EWSMail", String.Empty)
                sUser = GetSetting(My.Application.Info.AssemblyName, "Optionen", "EWSUser", String.Empty)
                sPass = GetSetting(My.Application.Info.AssemblyName, "Optionen", "EWSPass", String.Empty)
                dPass = CEnc.PassWord_EnCrypt(sPass)
                sDomain = GetSetting(My.Application.Info.AssemblyName, "Optionen", "EWSDomain", gSettings.hk.Domain)

                ' The web service object is created on first use and reused afterwards.
                If gSettings.cWS Is Nothing Then
                    gSettings.cWS = New clsWebService(gSettings.hk, False)
                End If
                ' If the session fails, the method returns without adding a node or showing a
                ' message.
                If gSettings.cWS.InitSession2010(EMail) = False Then
                    Exit Sub
                End If
                If Not String.IsNullOrEmpty(WorkModeEWSAuthenticatedUser) Then
                    myUser = gSettings.cWS.Get_GALUserBysAMAccountName(WorkModeEWSAuthenticatedUser)
                Else
                    MessageBox.Show("Nicht authentifiziert")
                    Exit Sub
                End If
            Else
                myUser = UserFromAnyWhere.Instance.GetUserBysAmAccountName(sAMAaccountname)
            End If

            If Not myUser Is Nothing Then
                Dim AddUser As Boolean = True
                If String.IsNullOrEmpty(StrShowOnlyThisGrp) = False Then
                    '---NUR WENN GRUPPE AUSGEWÄHLT-----
                    Log.Debug("BindActiveDirectoryUser G")

                    If Not mySelected_group Is Nothing Then
                        If Not String.IsNullOrEmpty(mySelected_group.Groupname) Then
                            Log.Debug("BindActiveDirectoryUser H")
                            '----DIESE GRUPPE SOLLTE NUR DER USER WÄHLEN? Schauen ob user in dieser gruppe ist---
                            Dim G_SelectedGroupname As String = mySelected_group.Groupname
                            Dim AllUserIsChecked As Boolean = False
                            Dim AllUsersGroup As String = mySettingsOof.INI_AllUsersGroup

                            '---SCHAUEN OB AKTUELLER USER IN DIESER GRUPPE IST-----
                            Dim Member As New List(Of String)
                            ' The configured all-users group and two fixed all-users names skip
                            ' the membership check; all comparisons ignore case.
                            If G_SelectedGroupname.ToLower = mySettingsOof.INI_AllUsersGroup.ToLower Then
                                AllUserIsChecked = True
                            End If
                            If G_SelectedGroupname.ToLower = "All Users (oof)".ToLower Then
                                AllUserIsChecked = True
                            End If
                            If G_SelectedGroupname.ToLower = "Alle Benutzer".ToLower Then
                                AllUserIsChecked = True
                            End If
                            If AllUserIsChecked = False Then

                                Member = myADcontroller.GetUserMemberOf(myUser.Login)

                                Member.Sort()

                                ' The lowercased group name is matched case-sensitively, so the
                                ' user is kept only if GetUserMemberOf returns the name in
                                ' lowercase.
                                If Member.Contains(G_SelectedGroupname.ToLower) = False Then
                                    AddUser = False
                                End If
                            End If
                        End If

                    Else
                        Log.Debug("ERROR BindActiveDirectoryUser MYSELECTED-GROUP IS NOTHING")
                    End If
                End If

                If AddUser = False Then
                    Log.Debug("BindActiveDirectoryUser: ADDUSER=FALSE user is not added: " & sAMAaccountname)
                    Exit Sub
                End If

                ' The key falls back to the login when Mail is empty, matching the key scheme used
                ' for nodes built from groups.
                Dim sMailAddr As String = "[usr-][" & myUser.Mail & "]"
                If String.IsNullOrEmpty(myUser.Mail) = True Then
                    sMailAddr = "[usr-][" & myUser.Login & "]"
                End If
                TreeView1.Nodes.Add(sMailAddr, myUser.OurDisplayName, 1, 1)
                Application.DoEvents()
                gSettings.mySelected_user = myUser
            Else
                Log.Debug("BindActiveDirectoryUser: user is nothing: " & sAMAaccountname)
            End If
        Catch ex As Exception
            Log.Debug("ERROR BindActiveDirectoryUser: " & ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Returns True for every group when no filter is set. Otherwise the filter is split on line
    ''' breaks and ";" and compared exactly, ignoring case. For example, "Sales;IT" yields "sales"
    ''' and "it", so "IT" returns True and "ITS" returns False.
    ''' </summary>
    Public Function GroupShowbyOptions(GroupName As String) As Boolean
        '-----RETURNS TRUE IF THE GROUP SHOULD BE SHOWN------

        If StrShowOnlyThisGrp = String.Empty Then
            Return True
        Else
            Dim strFilter As String()
            strFilter = Split(StrShowOnlyThisGrp.ToLower.Replace(Environment.NewLine, ";"), ";")

            For ix As Integer = 0 To strFilter.GetUpperBound(0)
                If GroupName.ToLower = strFilter(ix) Then
                    Return True
                End If
            Next
            Return False
        End If
    End Function

    ''' <summary>
    ''' Returns True when the group is hidden. The first case-insensitive name match in
    ''' GroupInfoList decides: it is hidden if its OOFTemplate is empty. A group not in the list is
    ''' hidden unless ShowJustGroupswithOutTemplate is True, and any exception also hides it.
    ''' </summary>
    Public Function CheckDataBaseForIsGroupHidden(GroupName As String, ShowJustGroupswithOutTemplate As Boolean) As Boolean
        Dim idx As Integer
        Try
            '---G0 COMPARE TO DATABASE-----
            For idx = 0 To gSettings.hk.GroupInfoList.Count - 1
                Dim PN As GroupModel = gSettings.hk.GroupInfoList(idx)
                If GroupName.ToLower = PN.Groupname.ToLower Then

                    'Exclude user-group etc...
                    If String.IsNullOrEmpty(PN.OOFTemplate) = True Then
                        Return True
                    Else
                        Return False
                    End If
                End If
            Next

            If ShowJustGroupswithOutTemplate = True Then
                Return False
            Else
                Return True
            End If
        Catch ex As Exception
            Log.Debug("ERROR in CheckDataBaseForIsGroupHidden: " & GroupName)
            Return True
        End Try

    End Function


    ''' <summary>
    ''' Rebuilds groups from the file written by kcTree2XML, using the same hidden and filter checks
    ''' as BindActiveDirectory but with icon 3. Nodes always go into TreeView1; kcTreeview is only
    ''' checked for Nothing.
    ''' </summary>
    Public Sub kcXML2Tree(XMLFilepath As String, kcTreeview As System.Windows.Forms.TreeView, ShowJustGroupswithtemplate As Boolean)
        Dim xmlDocument As New XmlDocument()
        ' A null resolver stops the load from fetching any external resources the file refers to.
        xmlDocument.XmlResolver = Nothing

        If kcTreeview Is Nothing Then
            Throw New System.ArgumentNullException("TreeView")
        End If

        'Load the xml to the XmlDocument 
        Try
            Dim s = File.ReadAllText(XMLFilepath, Encoding.Default)
            xmlDocument.Load(XMLFilepath)
        Catch ex As Exception
            ' Rethrown as a plain Exception with only the message, so callers lose the original
            ' exception type.
            Throw New Exception(ex.Message)
        End Try

        For Each XMLNode As XmlNode In xmlDocument.DocumentElement.ChildNodes
            Dim group As New CIGroup

            ' The first attribute is the "name" attribute, the only one kcTree2XML and
            ' SaveChildNodes write.
            group.Name = XMLNode.Attributes(0).Value
            If CheckDataBaseForIsGroupHidden(group.Name, ShowJustGroupswithtemplate) = False Then
                'BUILD GROUP IN TREE IS NOT HIDDEN
                If GroupShowbyOptions(group.Name) = True Then
                    Dim nNode As System.Windows.Forms.TreeNode
                    nNode = TreeView1.Nodes.Add("[grp-][" & group.Name & "]", group.Name, 3, 3)

                    Application.DoEvents()

                    '-----Check if subnodes exist--------
                    If XMLNode.ChildNodes.Count > 0 Then
                        AddChildNodes(XMLNode, nNode)
                    End If
                End If
            End If
        Next

    End Sub

    ''' <summary>
    ''' Parses each child's text as "display [login]": splitting on "[" and dropping the last
    ''' character of the second part turns "Display Name [login1]" into "Display Name" and "login1".
    ''' Text without a "[" makes xXX(1) throw, and that exception leaves the method. It recurses for
    ''' nested elements.
    ''' </summary>
    Private Sub AddChildNodes(XMLNode As XmlNode, ParentNode As TreeNode)

        For Each SelectedXMLNode As XmlNode In XMLNode.ChildNodes
            Dim xXX() As String = SelectedXMLNode.Attributes(0).Value.Split("["c)
            Dim xy1 As String = xXX(1).Substring(0, xXX(1).Length - 1)
            Dim User As New OofUser(xy1)

            User.DisplayName = xXX(0).Trim
            User.OurDisplayName = (SelectedXMLNode.Attributes(0).Value)

            Dim eNode As System.Windows.Forms.TreeNode
            Dim sMailAddr As String = "[usr-][" & User.Mail & "]"
            If String.IsNullOrEmpty(User.Mail) = True Then
                sMailAddr = "[usr-][" & User.Login & "]"
            End If

            ' User nodes restored from the XML get icon 2, which sets them apart from the icon-0
            ' nodes built live.
            iSymbolindex = 2

            eNode = ParentNode.Nodes.Add(sMailAddr, User.OurDisplayName, iSymbolindex, iSymbolindex)
            Application.DoEvents()

            ' Here the login is recorded, whereas AddGroupUsers2Tree records the mail.
            If Not TotalMailboxesNames.Contains(User.Login) Then
                TotalMailboxesNames.Add(User.Login)
            End If
            If SelectedXMLNode.ChildNodes.Count > 0 Then
                AddChildNodes(SelectedXMLNode, eNode)
            End If
        Next

    End Sub

    ''' <summary>
    ''' Deletes any existing file, then writes each tree node as a nested Node element whose name
    ''' attribute holds the node text. Keys and icons are not saved. A failed delete or save is
    ''' shown to the user rather than thrown.
    ''' </summary>
    Public Sub kcTree2XML(XMLFilePath As String, kcTreeview As System.Windows.Forms.TreeView)
        Dim xmlDocument As New XmlDocument()
        If File.Exists(XMLFilePath) = True Then
            Try
                File.Delete(XMLFilePath)
            Catch ex As Exception
                Log.Debug("MBox kcTree2XML 1")
                MessageBox.Show(ex.ToString, "Tree --> XML", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
        End If

        xmlDocument.LoadXml("<?xml version='1.0' ?><XMLTreeView></XMLTreeView>")

        ' Only the roots are written here; SaveChildNodes handles every deeper level recursively.
        For Each treeNode As TreeNode In kcTreeview.Nodes
            Dim nodeXml As XmlNode
            nodeXml = xmlDocument.CreateNode(XmlNodeType.Element, "Node", "Node", "")
            Dim xmlAttribute As XmlAttribute = xmlDocument.CreateAttribute("name")

            xmlAttribute.Value = treeNode.Text
            nodeXml.Attributes.Append(xmlAttribute)
            xmlDocument.DocumentElement.AppendChild(nodeXml)
            SaveChildNodes(nodeXml, treeNode, xmlDocument)
        Next
        Try
            xmlDocument.Save(XMLFilePath)
        Catch ex As Exception
            Log.Debug("MBox kcTree2XML 2")
            MessageBox.Show(ex.ToString, "XML-Datei erstellen", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub SaveChildNodes(ByVal XMLNode As XmlNode, ByVal ParentNode As TreeNode, XMLDoc As XmlDocument)
        For Each selectedTreeNode As TreeNode In ParentNode.Nodes
            Dim nodeXml As XmlNode
            nodeXml = XMLDoc.CreateNode(XmlNodeType.Element, "Node", "Node", "")
            Dim xmlAttribute As XmlAttribute = XMLDoc.CreateAttribute("name")
            xmlAttribute.Value = selectedTreeNode.Text
            nodeXml.Attributes.Append(xmlAttribute)
            XMLNode.AppendChild(nodeXml)
            SaveChildNodes(nodeXml, selectedTreeNode, XMLDoc)
        Next
    End Sub

#End Region

#Region "Tree"

#Region "Filter Checkboxes"

    ''' <summary>
    ''' Setting each child's Checked raises AfterCheck again for that child with Action Unknown, so
    ''' the loop alone cascades the state down through all descendants.
    ''' </summary>
    Private Sub TreeView1_AfterCheck(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles TreeView1.AfterCheck

        For Each node As TreeNode In e.Node.Nodes
            node.Checked = e.Node.Checked
        Next

        ' Only user clicks and key presses reach CheckAllChildNodes; the cascade raised by the
        ' code above has Action Unknown and skips it.
        If e.Action <> TreeViewAction.Unknown Then
            If e.Node.Nodes.Count > 0 Then
                CheckAllChildNodes(e.Node, e.Node.Checked)
            End If
        End If

    End Sub

#End Region

#Region "TV Select and Filter"

    ''' <summary>
    ''' Ignored while the tree is hidden. On success the handler leaves the ribbon disabled and the
    ''' form frozen; only the error path calls Unfreeze.
    ''' </summary>
    Private Sub TreeView1_AfterSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles TreeView1.AfterSelect
        Try
            If TreeView1.Visible = False Then
                Exit Sub
            End If
            Ribbon1.Enabled = False

            Freeze()

            CurrentItem = e.Node
            sbPanelCurrentItem.Text = e.Node.Text
            CurrentItemFullPath = e.Node.FullPath

        Catch ex As Exception

            ' The message depends on whether a user is selected; without one, the localized "user
            ' not found" text is shown.
            If gSettings.mySelected_user Is Nothing Then
                Log.Error("ERROR: USER is NOTHING - " & ex.Message)
                sbPanelCurrentItem.Text = "ERROR: USER is NOTHING - " & ex.Message
                MsgBox(clr(gSettings.UserLanguage).ReturnLngString(clsLanguageStringContainer.LngString.UserNotFoundCheckMail),
                       MsgBoxStyle.OkOnly,
                       clr(gSettings.UserLanguage).ReturnLngString(clsLanguageStringContainer.LngString.ErrorInfo))
            Else
                Log.Error("ERROR: " & ex.Message)
                sbPanelCurrentItem.Text = "ERROR: " & ex.Message
            End If

            Unfreeze()
        End Try
    End Sub

    ''' <summary>
    ''' All filtering is handed to StartFilter.
    ''' </summary>
    Private Sub BTN_Filter_Click(sender As Object, e As EventArgs) Handles BTN_Filter.Click

        StartFilter()
    End Sub

#End Region

#End Region

End Class
