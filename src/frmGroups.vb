Imports Janus.Windows.GridEX

''' <summary>
''' The groups of hk.GroupInfoList with template and priority; a double-clicked group is edited in
''' a GroupView beside the list.
''' </summary>
Public Class frmGroups

    ''' <summary>
    ''' A single editor panel is reused for every group. WithEvents lets its ItemSave event reach
    ''' _view_ItemSave.
    ''' </summary>
    Private WithEvents _view As New GroupView

    ''' <summary>
    ''' The panel sits to the right of the list, anchored on all sides so it grows with the form,
    ''' and stays hidden until a group is opened. The delete button of the panel also triggers a
    ''' refill of the list.
    ''' </summary>
    Private Sub frmGroups_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        _view.Location = New Point(gxGroups.Right + 8, gxGroups.Top)
        _view.Size = New Size(ClientSize.Width - _view.Left - 12, gxGroups.Height)
        _view.Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right
        _view.Visible = False
        Controls.Add(_view)
        AddHandler _view.btDeleteGroup.Click, Sub() FillGroups()
        FillGroups()
    End Sub

    Private Sub FillGroups()
        gxGroups.BoundMode = BoundMode.Unbound
        gxGroups.ClearItems()
        For Each g As GroupModel In gSettings.hk.GroupInfoList
            Dim r As GridEXRow = gxGroups.AddItem()
            r.BeginEdit()
            r.Cells("Group").Value = g.Groupname
            r.Cells("Priority").Value = g.Priority
            r.Cells("Template").Value = g.OOFTemplate
            r.EndEdit()
        Next
    End Sub

    Private Sub ShowGroup(group As GroupModel)
        _view.Item = group
        _view.FillView()
        _view.Visible = True
    End Sub

    Private Sub gxGroups_DoubleClick(sender As Object, e As EventArgs) Handles gxGroups.DoubleClick
        ' The grid row index is used as the index into GroupInfoList. This holds because
        ' FillGroups adds the rows in list order.
        If gxGroups.SelectedItems.Count = 0 OrElse gxGroups.Row < 0 Then Exit Sub
        ShowGroup(gSettings.hk.GroupInfoList(gxGroups.Row))
    End Sub

    Private Sub btNew_Click(sender As Object, e As EventArgs) Handles btNew.Click
        Dim name As String = InputBox(_view.lblGroupName.Text, Text).Trim
        If String.IsNullOrEmpty(name) Then Exit Sub
        ' Nothing is added to GroupInfoList here; the panel only receives a fresh GroupModel
        ' carrying the name.
        ShowGroup(New GroupModel With {.Groupname = name})
    End Sub

    Private Sub _view_ItemSave(sender As Object, e As EventArgs) Handles _view.ItemSave
        ' After saving, the list and the panel are redrawn from the stored data.
        _view.SaveData(Nothing)
        FillGroups()
        _view.FillView()
    End Sub

End Class
