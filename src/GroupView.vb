Imports Janus.Windows.GridEX

''' <summary>
''' Content view of one group (Item = GroupModel): its template, priority, public folder and open
''' end setting in hk.GroupInfoList, and a list of all groups. Only admins get it enabled.
''' </summary>
Public Class GroupView

    ''' <summary>
    ''' Set through Item. It may be a group that is not yet in hk.GroupInfoList, in which case it is
    ''' only added on save.
    ''' </summary>
    Private _group As GroupModel

    Public Sub New()
        InitializeComponent()
    End Sub

    Public Overrides Property Item As Object
        Get
            Return _group
        End Get
        Set(value As Object)
            ' Any value that is not a GroupModel throws here.
            _group = CType(value, GroupModel)
        End Set
    End Property

    Public Overrides Sub FillView()
        SetFormTexts(Me, "groupview")
        Text = _group.Groupname
        lblLoginAdmin.Visible = Not bUsrAdmin
        tbGroupName.Text = _group.Groupname
        cboTemplate.Items.Clear()
        For Each t As String In gSettings.hk.Templates
            cboTemplate.Items.Add(t)
        Next
        cboTemplate.Text = _group.OOFTemplate
        ' Warns when a template name is set but matches none of the known templates, ignoring
        ' case. An empty template gives no warning.
        lblTemplateCheckInfo.Visible = Not String.IsNullOrEmpty(_group.OOFTemplate) AndAlso
            Not gSettings.hk.Templates.Exists(Function(t) t.ToLower = _group.OOFTemplate.ToLower)
        iudPriority.Value = _group.Priority
        tbPublicFolder.Text = _group.PublicFolder
        cbRessourceMailbox.Checked = _group.PublicFolderIsRessourceMailbox
        cbOpenEnd.Checked = _group.openEnd
        ' Only a group already in the list can be deleted.
        btDeleteGroup.Enabled = gSettings.hk.GroupInfoList.Contains(_group)

        ' The grid shows every group, not only this one. It is rebuilt on each FillView, so it
        ' follows saves and deletes.
        GridEX1.BoundMode = BoundMode.Unbound
        GridEX1.ClearItems()
        For Each g As GroupModel In gSettings.hk.GroupInfoList
            Dim r As GridEXRow = GridEX1.AddItem()
            r.BeginEdit()
            r.Cells("Group").Value = g.Groupname
            r.Cells("Priority").Value = g.Priority
            r.Cells("Template").Value = g.OOFTemplate
            r.EndEdit()
        Next
    End Sub

    ''' <summary>
    ''' Adds a group not yet listed and stores the whole list.
    ''' </summary>
    Public Overrides Sub SaveData(notifier As IProcessNotifier)
        _group.OOFTemplate = cboTemplate.Text
        _group.Priority = iudPriority.Value
        _group.PublicFolder = tbPublicFolder.Text
        _group.PublicFolderIsRessourceMailbox = cbRessourceMailbox.Checked
        _group.openEnd = cbOpenEnd.Checked
        ' A group already in the list is not added a second time.
        If Not gSettings.hk.GroupInfoList.Contains(_group) Then gSettings.hk.GroupInfoList.Add(_group)
        ' The service always receives the whole list, for saving and for deleting alike.
        gSettings.cWS.Service_Group_Create(gSettings.hk.GroupInfoList)
    End Sub

    Private Sub btSaveGroup_Click(sender As Object, e As EventArgs) Handles btSaveGroup.Click
        OnSaveItem()
    End Sub

    Private Sub btDeleteGroup_Click(sender As Object, e As EventArgs) Handles btDeleteGroup.Click
        ' Answering No keeps the group. The question and its title come from the user's language
        ' strings.
        If MessageBox.Show(clr(gSettings.UserLanguage).ReturnLngString(clsLanguageStringContainer.LngString.sDeleteQuery), clr(gSettings.UserLanguage).ReturnLngString(clsLanguageStringContainer.LngString.MsgQuestion), MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.No Then Exit Sub
        gSettings.hk.GroupInfoList.Remove(_group)
        gSettings.cWS.Service_Group_Create(gSettings.hk.GroupInfoList)
        ' Refilling the view drops the deleted group from the grid and disables the delete button,
        ' since the group is no longer in the list.
        FillView()
    End Sub

End Class
