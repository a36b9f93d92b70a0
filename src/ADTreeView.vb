' A WinForms TreeView fills itself with group nodes and user nodes, either from directory or
' web-service lookups or from an XML snapshot, and raises SelectedUserChanged when a user node is
' selected. BindActiveDirectory walks the group list and uses CheckDataBaseForIsGroupHidden and
' GroupShowbyOptions to decide which groups appear in this control. It also mirrors every group
' into a hidden helper tree, which kcTree2XML writes to XMLTreeFile. kcXML2Tree and AddChildNodes
' read that file back. Each node's Tag begins with a localized group or user prefix, and
' OnAfterSelect relies on that prefix, while TotalMailboxesNames is shared state filled during
' binding.
Imports System.Xml

Public Class ADTreeView


#Region "Data"

    ''' <summary>
    ''' Raised only from OnAfterSelect, carrying the User object of the selected ADUserTreeNode.
    ''' </summary>
    Public Event SelectedUserChanged As SelectedUserChangedEventHandler


#End Region
#Region "Constructors"

    Public Sub New()
        InitializeComponent()
    End Sub


#End Region
    ''' <summary>
    ''' The base call runs first so ordinary AfterSelect handlers still fire. A node counts as a
    ''' user node only when its Tag text starts with the localized user-node prefix, which every
    ''' user node created here receives. Group nodes carry a different prefix and raise nothing. The
    ''' cast to ADUserTreeNode depends on that prefix appearing only on such nodes.
    ''' </summary>
    Protected Overrides Sub OnAfterSelect(ByVal e As System.Windows.Forms.TreeViewEventArgs)

        MyBase.OnAfterSelect(e)

        If e.Node.Tag.ToString.StartsWith(clr(gSettings.UserLanguage).ReturnLngString(clsLanguageStringContainer.LngString.xtnUserNode)) Then
            ' Skips the prefix plus the one separating space; a tag of prefix & " jdoe" gives
            ' "jdoe".
            Dim SelectedUser1TagText = e.Node.Tag.Substring(clr(gSettings.UserLanguage).ReturnLngString(clsLanguageStringContainer.LngString.xtnUserNode).Length + 1).ToString
            Dim SelectedUser1User = CType(e.Node, ADUserTreeNode).User

            ' Raise the event.
            RaiseEvent SelectedUserChanged(Me, New SelectedUserChangedEventArgs(SelectedUser1User))

        End If

    End Sub
#Region "Properties"

    Public Property DomainName() As String

    Public Property UserName() As String

    Public Property Password() As String

    Public Property ExchangeServer() As String

#End Region
    ''' <summary>
    ''' The group source depends on UseOtherLdap: a value starting with "cn=" (any case) is queried
    ''' directly, otherwise all groups are fetched. A group that is neither hidden nor filtered out
    ''' gets a visible node, image 1, and its users are added unless only template-less groups
    ''' without users were requested. Every other group goes only into the helper tree, so the saved
    ''' XML still holds the full structure.
    ''' </summary>
    Public Sub BindActiveDirectory(ByVal ShowJustGroupswithOutTemplate As Boolean, ByVal ShowUsersinGroups As Boolean)

        Dim TreeCount As Integer = 0
        Dim i As Integer = gSettings.d.INI_Quantity

        ' Cleared so the list reflects only this bind; AddGroupUsers2Tree adds mail addresses back
        ' during the loop.
        TotalMailboxesNames.Clear()

        Dim pathForSave = PathForOpen & "galveno-oofad.xml"


        If IO.File.Exists(pathForSave) Then
            Dim domain As String = InputBox("Domain:", "Konfiguration", "")
        End If

        Dim Groupcollection As List(Of Group)

        ' Wo suchen?

        If UseOtherLdap.ToLower.StartsWith("cn=") Then
            TraceUtils.WriteLine("BindActiveDirectory CN LDAP: " & UseOtherLdap)
            Groupcollection = myADcontroller.GetAllCNGroupsNew(UseOtherLdap)
        Else
            Groupcollection = myADcontroller.GetAllGroupsNew
        End If

        ' The helper form's tmpTree collects plain text nodes for every group. The form is closed
        ' and disposed at the end of the method.
        Dim tmpTreeView = New frmTTree


        Dim zGroupnode As ADGroupTreeNode = Nothing


        For Each Thisgrp In Groupcollection

            Dim countOfTopNodes As Integer = 0
            ' A result of False from CheckDataBaseForIsGroupHidden means the group may be shown;
            ' GroupShowbyOptions then applies the user's group filter.
            If CheckDataBaseForIsGroupHidden(Thisgrp.Name, ShowJustGroupswithOutTemplate) = False Then

                If GroupShowbyOptions(Thisgrp.Name) = True Then


                    zGroupnode = New ADGroupTreeNode(Thisgrp)
                    Me.Nodes.Add(zGroupnode)
                    ' The same group also goes into the helper tree so that it appears in the XML
                    ' snapshot.
                    Dim ztempnode = tmpTreeView.tmpTree.Nodes.Add(Thisgrp.Name)
                    ' The tag format is the group prefix, a space, then the group name, which
                    ' keeps group nodes from matching the user test in OnAfterSelect.
                    zGroupnode.Tag = clr(gSettings.UserLanguage).ReturnLngString(clsLanguageStringContainer.LngString.xtnGroupNode) & " " & Thisgrp.Name
                    zGroupnode.ImageIndex = 1
                    zGroupnode.SelectedImageIndex = 1
                    ' Lets the UI process pending messages while a long directory walk adds nodes.
                    Application.DoEvents()
                    '    ' Find the users in this group and add them into the tree
                    If ShowJustGroupswithOutTemplate = True AndAlso ShowUsersinGroups = False Then

                    Else

                        AddGroupUsers2Tree(AddOnlyToTemp:=False, adGroup:=Thisgrp, groupnode:=zGroupnode, Parentnode:=ztempnode, firstCount:=TreeCount)
                        ' Sorting after each group keeps the helper tree, and therefore the saved
                        ' XML, in alphabetical order.
                        tmpTreeView.tmpTree.Sort()
                        TreeCount = TreeCount + 1
                        Application.DoEvents()
                    End If

                Else
                    Dim ztempnode = tmpTreeView.tmpTree.Nodes.Add(Thisgrp.Name)
                    ' With AddOnlyToTemp True the groupnode argument is never touched, so a
                    ' Nothing or stale zGroupnode does no harm here.
                    AddGroupUsers2Tree(AddOnlyToTemp:=True, adGroup:=Thisgrp, groupnode:=zGroupnode, Parentnode:=ztempnode, firstCount:=TreeCount)

                End If

            Else
                Dim ztempnode = tmpTreeView.tmpTree.Nodes.Add(Thisgrp.Name)
                AddGroupUsers2Tree(AddOnlyToTemp:=True, adGroup:=Thisgrp, groupnode:=zGroupnode, Parentnode:=ztempnode, firstCount:=TreeCount)

            End If


        Next


        Try
            ' The snapshot is written only for the default group search, never for a "cn=" path.
            ' Failures while saving or closing the helper form are swallowed.
            If UseOtherLdap.ToLower.StartsWith("cn=") = False Then
                kcTree2XML(XMLTreeFile, tmpTreeView.tmpTree)
            End If
        Catch ex As Exception

        End Try
        Try
            tmpTreeView.Close()
            tmpTreeView.Dispose()
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Adds one top-level placeholder user node with an empty login and a German prompt in its tag.
    ''' The tag starts with the user prefix, so selecting it raises SelectedUserChanged with that
    ''' empty user.
    ''' </summary>
    Public Sub AddBlind()
        Dim TreeCount As Integer = 0
        Dim i As Integer = gSettings.d.INI_Quantity
        Try
            ' Create a placeholder user node
            Dim zUserNode As ADUserTreeNode = New ADUserTreeNode(New User(""))
            Me.Nodes.Add(zUserNode)
            ' Save the prompt as the tag
            zUserNode.Tag = clr(gSettings.UserLanguage).ReturnLngString(clsLanguageStringContainer.LngString.xtnUserNode) & " [Bitte wählen Sie einen Benutzer...]"
            zUserNode.ImageIndex = 1
            zUserNode.SelectedImageIndex = 1

            Application.DoEvents()
            Exit Sub
        Catch ex As Exception
            TraceUtils.WriteLine("ERROR BindActiveDirectoryUser: " & ex.ToString)

        End Try

    End Sub

    ''' <summary>
    ''' Each user is checked with CheckForAddUser. TreeCount counts accepted users, and only the
    ''' first INI_Quantity of them get tree nodes. Every accepted user's mail still goes into
    ''' TotalMailboxesNames; with INI_Quantity 50 and 80 accepted users, 50 nodes are created but 80
    ''' addresses are recorded.
    ''' </summary>
    Private Sub AddGroupUsers2Tree(ByVal AddOnlyToTemp As Boolean, ByVal adGroup As Group, ByVal groupnode As ADGroupTreeNode, ByVal Parentnode As TreeNode, ByVal firstCount As Integer)
        Dim TreeCount As Integer = 0
        Dim i As Integer = gSettings.d.INI_Quantity


        '    ' So the ActiveDirectoryHelper allows to request the users in this group.
        For Each adUser In adGroup.Users

            Dim AddUser As Boolean = CheckForAddUser(adUser)

            If AddUser Then
                TreeCount = TreeCount + 1
                If TreeCount <= i Then
                    ' AddChildNodes later parses this helper text as "name [login]" when the
                    ' snapshot is reloaded.
                    Dim ztempnode = Parentnode.Nodes.Add(adUser.OurDisplayname)
                    If AddOnlyToTemp = False Then
                        '    ' Create a new user-node, assign the user and bind it the group.
                        Dim zUserNode As ADUserTreeNode = New ADUserTreeNode(adUser)
                        ' User nodes under a group use image 0, unlike the image 1 used for
                        ' top-level single-user nodes.
                        groupnode.Nodes.Add(zUserNode)
                        ' Save the user itself as the tag for later use
                        zUserNode.Tag = clr(gSettings.UserLanguage).ReturnLngString(clsLanguageStringContainer.LngString.xtnUserNode) & " " & adUser.Login
                        zUserNode.ImageIndex = 0
                        zUserNode.SelectedImageIndex = 0
                    End If


                End If

                ' The Contains check keeps each address only once across all groups.
                If Not TotalMailboxesNames.Contains(adUser.Mail) Then TotalMailboxesNames.Add(adUser.Mail)
                TraceUtils.WriteLine("User {0} added", adUser.Login)

            Else
                TraceUtils.WriteLine("User {0} not added", adUser.Login)
            End If


        Next

    End Sub
#Region "Public Methods"


    ''' <summary>
    ''' When ADConnected is False, the EWS mail, user, password and domain are read from the
    ''' application's "Optionen" settings and checked with CheckSettings. If the check fails, an
    ''' authentication dialog opens, and cancelling ends the method. The settings are then read
    ''' again so values written during the dialog are used. In this mode the user comes from
    ''' WorkModeEWSAuthenticatedUser, not the sAMAaccountname argument. Otherwise the argument is
    ''' looked up in the directory.
    ''' </summary>
    Public Sub BindActiveDirectoryUser(sAMAaccountname As String, ByVal Temporary As Boolean)

        Dim TreeCount As Integer = 0
        Dim i As Integer = gSettings.d.INI_Quantity

        Try

            Dim adUser As User

            If ADConnected = False Then


                Dim zXX As String = GetSetting(My.Application.Info.AssemblyName, "Optionen", "EWSMail", "")
                Dim ztux As String = GetSetting(My.Application.Info.AssemblyName, "Optionen", "EWSUser", "")

                Dim chh As CryptEncrypt = New CryptEncrypt
                Dim zauth As String = GetSetting(My.Application.Info.AssemblyName, "Optionen", "EWSPass", "")


                Dim zauth999 As String = chh.PassWord_EnCrypt(zauth)


                Dim ztuy As String = GetSetting(My.Application.Info.AssemblyName, "Optionen", "EWSDomain", gSettings.d.Domain)

                If CheckSettings(ztux, zauth999, ztuy, zXX, False) = False Then
                    Dim frm As New frmAuthenticateExternal
                    Dim x1 = frm.ShowDialog()
                    If x1 <> Windows.Forms.DialogResult.OK Then
                        Exit Sub
                    End If
                End If


                zXX = GetSetting(My.Application.Info.AssemblyName, "Optionen", "EWSMail", "")
                ztux = GetSetting(My.Application.Info.AssemblyName, "Optionen", "EWSUser", "")


                zauth = GetSetting(My.Application.Info.AssemblyName, "Optionen", "EWSPass", "")


                zauth999 = chh.PassWord_EnCrypt(zauth)


                ztuy = GetSetting(My.Application.Info.AssemblyName, "Optionen", "EWSDomain", gSettings.d.Domain)


                ' The shared web-service client is created once and then reused on later calls.
                If gSettings.cWS Is Nothing Then
                    gSettings.cWS = New clsWebService(gSettings.d, False, DebugMode)
                End If
                ' If the session cannot be opened, the method ends without adding a node.
                Dim zres = gSettings.cWS.InitSession2010(zXX)
                If zres = False Then
                    Exit Sub
                End If
                If String.IsNullOrEmpty(WorkModeEWSAuthenticatedUser) = False Then
                    adUser = gSettings.cWS.GetGALUserBysAMAccountName(WorkModeEWSAuthenticatedUser)
                Else
                    MessageBox.Show("Nicht authentifiziert")
                    Exit Sub
                End If
            Else
                adUser = myADcontroller.GetUserBysAMAccountName(sAMAaccountname)
            End If


            If adUser Is Nothing = False Then

                Dim addUser1 As Boolean = True
                ' The membership filter applies only when a group filter is set and a selected
                ' group with a name exists. Contains is case-sensitive, so the lowercased group
                ' name must match the returned membership names exactly.
                If String.IsNullOrEmpty(StrShowOnlyThisGrp) = False Then
                    TraceUtils.WriteLine("BindActiveDirectoryUser G")
                    If mySelected_group Is Nothing = False Then
                        If String.IsNullOrEmpty(mySelected_group.Groupname) = False Then
                            TraceUtils.WriteLine("BindActiveDirectoryUser H")

                            Dim str1 As String = mySelected_group.Groupname
                            Dim userGroupsNew = New List(Of String)
                            userGroupsNew = myADcontroller.GetUserMemberOf(adUser.Login)
                            userGroupsNew.Sort()
                            If userGroupsNew.Contains(str1.ToLower) = False Then

                                addUser1 = False
                            End If

                        End If
                    Else
                        TraceUtils.WriteLine("ERROR BindActiveDirectoryUser MYSELECTED-GROUP IS NOTHING")
                    End If

                End If
                If addUser1 = False Then
                    TraceUtils.WriteLine("BindActiveDirectoryUser: ADDUSER=FALSE user is not added: " & sAMAaccountname)
                    Exit Sub
                End If
                ' The user becomes a top-level node with image 1.
                Dim zUserNode As ADUserTreeNode = New ADUserTreeNode(adUser)

                Me.Nodes.Add(zUserNode)
                ' Save the user login as the tag for later use
                zUserNode.Tag = clr(gSettings.UserLanguage).ReturnLngString(clsLanguageStringContainer.LngString.xtnUserNode) & " " & adUser.Login
                zUserNode.ImageIndex = 1
                zUserNode.SelectedImageIndex = 1
                Application.DoEvents()

                ' Recorded as the globally selected user so other code can read it after binding.
                gSettings.mySelected_user = adUser

            Else
                TraceUtils.WriteLine("BindActiveDirectoryUser: user is nothing: " & sAMAaccountname)
            End If
        Catch ex As Exception
            TraceUtils.WriteLine("ERROR BindActiveDirectoryUser: " & ex.ToString)

        End Try

        Exit Sub


    End Sub
    ''' <summary>
    ''' An empty filter shows every group. Otherwise the filter is lowercased, newlines become ";",
    ''' and the text is split. For example "Sales" &amp; NewLine &amp; "IT;HR" becomes "sales", "it"
    ''' and "hr", so a group named "IT" matches. Entries are not trimmed, so "it; hr" yields " hr",
    ''' which does not match "HR".
    ''' </summary>
    Public Function GroupShowbyOptions(ByVal GroupName As String) As Boolean
        If StrShowOnlyThisGrp = String.Empty Then Return True
        Dim allGrps() As String = Split(StrShowOnlyThisGrp.ToLower.Replace(Environment.NewLine, ";"), ";")
        For i = 0 To allGrps.GetUpperBound(0)
            If GroupName.ToLower = allGrps(i) Then Return True
        Next
        Return False

    End Function

    ''' <summary>
    ''' A result of True means the group is hidden. A group found in GroupInfoList
    ''' (case-insensitive) is hidden exactly when its OOFTemplate is empty. A group not in the list
    ''' is shown only when ShowJustGroupswithOutTemplate is True. Any exception hides the group.
    ''' </summary>
    Public Function CheckDataBaseForIsGroupHidden(ByVal GroupName As String, ByVal ShowJustGroupswithOutTemplate As Boolean) As Boolean
        Try
            Dim res As Boolean = False
            For i As Integer = 0 To gSettings.d.GroupInfoList.Count - 1
                Dim Info1 As GroupInfo = gSettings.d.GroupInfoList.Item(i)
                If GroupName.ToLower = Info1.Groupname.ToLower Then
                    Dim Template As String = Info1.OOFTemplate
                    If String.IsNullOrEmpty(Template) Then
                        Return True
                    Else
                        Return False
                    End If
                End If
            Next
            If ShowJustGroupswithOutTemplate Then
                Return False
            End If
            Return True

        Catch ex As Exception
            TraceUtils.WriteLine("ERROR in CheckDataBaseForIsGroupHidden: " & GroupName)
            Return True
        End Try

    End Function


    ''' <summary>
    ''' The kcTreeview argument is only checked for Nothing; all nodes go into this control. A load
    ''' failure is rethrown as a plain Exception carrying only the message. Each top-level element's
    ''' first attribute, the "name" written by kcTree2XML, becomes a group that passes the same
    ''' hidden and filter checks. Loaded groups use image 3 and their Group holds only the name.
    ''' </summary>
    Public Sub kcXML2Tree(ByVal XMLFilepath As String, ByVal kcTreeview As TreeView, ByVal ShowJustGroupswithtemplate As Boolean)

        Dim kcXML As New XmlDocument()
        Dim Thisnode As XmlNode

        ' The paramter cannot be nothing....
        If kcTreeview Is Nothing Then
            Throw New ArgumentNullException("TreeView")
        End If

        Try
            kcXML.Load(XMLFilepath)

        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try

        ' Now start adding the nodes...
        Dim node As ADGroupTreeNode
        For Each Thisnode In kcXML.DocumentElement.ChildNodes
            Dim grp As New Group
            grp.Name = Thisnode.Attributes(0).Value
            If CheckDataBaseForIsGroupHidden(grp.Name, ShowJustGroupswithtemplate) Then
                'it is hidden
            Else
                If GroupShowbyOptions(grp.Name) = True Then
                    node = New ADGroupTreeNode(grp)
                    Me.Nodes.Add(node)
                    node.Tag = clr(gSettings.UserLanguage).ReturnLngString(clsLanguageStringContainer.LngString.xtnGroupNode) & " " & grp.Name
                    node.ImageIndex = 3
                    node.SelectedImageIndex = 3
                    Application.DoEvents()
                    If Thisnode.ChildNodes.Count > 0 Then
                        AddChildNodes(Thisnode, node)
                    End If
                End If
            End If


        Next

    End Sub

    ''' <summary>
    ''' Unlike kcXML2Tree, this fills the given TreeView with every top-level entry and applies no
    ''' hidden or filter checks. Children still become ADUserTreeNodes through AddChildNodes.
    ''' </summary>
    Public Sub kcXML2FwdTree(ByVal XMLFilepath As String, ByVal kcTreeview As TreeView)

        Dim kcXML As New XmlDocument()
        Dim kcTreeNode As TreeNode
        Dim Thisnode As XmlNode

        ' The paramter cannot be nothing....
        If kcTreeview Is Nothing Then
            Throw New ArgumentNullException("TreeView")
        End If

        Try
            kcXML.Load(XMLFilepath)

        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try

        ' Now start adding the nodes...
        For Each Thisnode In kcXML.DocumentElement.ChildNodes
            kcTreeNode = kcTreeview.Nodes.Add(Thisnode.Attributes(0).Value)
            If Thisnode.ChildNodes.Count > 0 Then
                AddChildNodes(Thisnode, kcTreeNode)
            End If
        Next

    End Sub


    ''' <summary>
    ''' Each entry's text must have the form "name [login]". For example, "Jane Doe [jdoe]" splits
    ''' on "[" into "Jane Doe " and "jdoe]", giving the login "jdoe" and the display name "Jane
    ''' Doe". Text without "[" makes words(1) throw, and nothing here catches it. The tag is just
    ''' the user prefix and a space, so OnAfterSelect still treats the node as a user. The login,
    ''' not a mail address, is added to TotalMailboxesNames. Nested entries are handled recursively.
    ''' </summary>
    Private Sub AddChildNodes(ByVal XMLNode As XmlNode, ByVal ParentNode As TreeNode)
        ' ist der XML-Node mit seinen Sub-Nodes im Treeview einzutragen,
        ' muss rekursiv vorgegangen werden....

        Dim Thisnode As XmlNode
        Dim kcTreeNode As TreeNode = Nothing
        Dim words() As String
        For Each Thisnode In XMLNode.ChildNodes
            words = Thisnode.Attributes(0).Value.Split("[")
            Dim firstUsername As String = words(1).Substring(0, words(1).Length - 1)
            Dim testUser1 As New User(firstUsername)
            testUser1.DisplayName = words(0).Trim
            testUser1.OurDisplayname = Thisnode.Attributes(0).Value

            kcTreeNode = New ADUserTreeNode(testUser1)
            ParentNode.Nodes.Add(kcTreeNode)
            kcTreeNode.Tag = clr(gSettings.UserLanguage).ReturnLngString(clsLanguageStringContainer.LngString.xtnUserNode) & " "

            kcTreeNode.ImageIndex = 2
            kcTreeNode.SelectedImageIndex = 2
            If Not TotalMailboxesNames.Contains(testUser1.Login) Then TotalMailboxesNames.Add(testUser1.Login)
            If Thisnode.ChildNodes.Count > 0 Then
                AddChildNodes(Thisnode, kcTreeNode)
            End If
        Next

    End Sub

    ''' <summary>
    ''' Any existing file is deleted first; a failed delete only shows a message box and the method
    ''' continues. Each TreeNode becomes a &lt;Node name="text"&gt; element under XMLTreeView, with
    ''' children written recursively by SaveChildNodes. Only node text is stored, so tags, images
    ''' and User objects are lost. A failed save is reported in a message box.
    ''' </summary>
    Public Sub kcTree2XML(ByVal XMLFilePath As String, ByVal kcTreeview As TreeView)

        Dim kcXML As New XmlDocument()
        Dim Basenode As XmlNode
        Dim kcTreeNode As TreeNode
        Dim kcXMLAttr As XmlAttribute

        If IO.File.Exists(XMLFilePath) Then
            Try
                IO.File.Delete(XMLFilePath)
            Catch ex As Exception
                TraceUtils.WriteLine("MBox kcTree2XML 1")
                MessageBox.Show(ex.ToString, "Tree --> XML", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
        End If
        kcXML.LoadXml("<?xml version='1.0' ?><XMLTreeView></XMLTreeView>")

        ' Now start adding the nodes...
        For Each kcTreeNode In kcTreeview.Nodes
            Basenode = kcXML.CreateNode(XmlNodeType.Element, "Node", "Node", "")
            kcXMLAttr = kcXML.CreateAttribute("name")
            kcXMLAttr.Value = kcTreeNode.Text
            Basenode.Attributes.Append(kcXMLAttr)
            kcXML.DocumentElement.AppendChild(Basenode)
            SaveChildNodes(Basenode, kcTreeNode, kcXML)
        Next

        Try
            kcXML.Save(XMLFilePath)
        Catch ex As Exception
            TraceUtils.WriteLine("MBox kcTree2XML 2")
            MessageBox.Show(ex.ToString, "XML-Datei erstellen", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub

    ''' <summary>
    ''' Recurses depth-first, so the XML nesting mirrors the tree nesting exactly.
    ''' </summary>
    Private Sub SaveChildNodes(ByVal XMLNode As XmlNode, ByVal ParentNode As TreeNode, ByVal XMLDoc As XmlDocument)
        Dim kcTreeNode As TreeNode
        Dim kcXMLnode As XmlNode
        Dim kcXMLAttr As XmlAttribute

        For Each kcTreeNode In ParentNode.Nodes
            kcXMLnode = XMLDoc.CreateNode(XmlNodeType.Element, "Node", "Node", "")
            kcXMLAttr = XMLDoc.CreateAttribute("name")
            kcXMLAttr.Value = kcTreeNode.Text
            kcXMLnode.Attributes.Append(kcXMLAttr)
            XMLNode.AppendChild(kcXMLnode)
            SaveChildNodes(kcXMLnode, kcTreeNode, XMLDoc)
        Next

    End Sub


#End Region

End Class

''' <summary>
''' The node text is taken from OurDisplayname at construction; assigning User later does not change
''' the text.
''' </summary>
Public Class ADUserTreeNode
    Inherits System.Windows.Forms.TreeNode
    Private _user As User

    Public Sub New(user As User)
        MyBase.New(user.OurDisplayname)
        Me._user = user
    End Sub

    Public Property User() As User
        Get
            Return _user
        End Get
        Set(value As User)
            _user = value
        End Set
    End Property

End Class
''' <summary>
''' The node text is the group name at construction; replacing Group later leaves the text
''' unchanged.
''' </summary>
Public Class ADGroupTreeNode
    Inherits System.Windows.Forms.TreeNode
    Dim _group As Group

    Public Sub New(group As Group)
        MyBase.New(group.Name)
        Me._group = group
    End Sub

    Public Property Group() As Group
        Get
            Return _group
        End Get
        Set(value As Group)
            _group = value
        End Set
    End Property
End Class
