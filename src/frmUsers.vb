Imports Janus.Windows.GridEX

''' <summary>
''' The users table (hk.UsersTable): who may log on, in which language and with which groups; rows
''' are added and changed in frmUserAddEdit, which stores the table itself.
''' </summary>
Public Class frmUsers

    Private Sub frmUsers_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        FillUsers()
    End Sub

    Private Sub FillUsers()
        GridEX2.BoundMode = BoundMode.Unbound
        GridEX2.ClearItems()
        ' Rows are added in UsersTable order, which SelectedRow relies on to map a grid row index
        ' back to the table entry.
        For Each u As UsersTableReader In gSettings.hk.UsersTable
            Dim r As GridEXRow = GridEX2.AddItem()
            r.BeginEdit()
            r.Cells("User").Value = u.Username
            r.Cells("Language").Value = u.Language
            r.Cells("ID").Value = u.Usr_id
            r.Cells("Groups").Value = u.ShowOnlyThisGrp
            r.EndEdit()
        Next
    End Sub

    Private Function SelectedRow() As UsersTableReader
        ' Nothing when no row is selected; the grid row index is used directly as the index into
        ' gSettings.hk.UsersTable.
        If GridEX2.SelectedItems.Count = 0 OrElse GridEX2.Row < 0 Then Return Nothing
        Return gSettings.hk.UsersTable(GridEX2.Row)
    End Function

    Private Sub btNewUser_Click(sender As Object, e As EventArgs) Handles btNewUser.Click
        Dim f As New frmUserAddEdit With {.Addmode = True}
        f.ShowDialog(Me)
        ' The grid is refilled after the dialog closes whatever its result, since frmUserAddEdit
        ' changes and stores the table itself.
        FillUsers()
    End Sub

    ''' <summary>
    ''' frmUserAddEdit finds the row by SelectedUser and resolves the user from tbUser.
    ''' </summary>
    Private Sub btEditUser_Click(sender As Object, e As EventArgs) Handles btEditUser.Click, GridEX2.DoubleClick
        Dim u As UsersTableReader = SelectedRow()
        If u Is Nothing Then Exit Sub
        ' The dialog's user is built from the table row alone: Username serves as login name and
        ' Usr_id as mail, and tbUser is given Usr_id as well.
        Dim f As New frmUserAddEdit With {.Addmode = False, .SelectedUser = New OofUser(u.Username) With {.Login = u.Username, .Mail = u.Usr_id}}
        f.tbUser.Text = u.Usr_id
        f.ShowDialog(Me)
        FillUsers()
    End Sub

    Private Sub btDeleteUser_Click(sender As Object, e As EventArgs) Handles btDeleteUser.Click
        Dim u As UsersTableReader = SelectedRow()
        If u Is Nothing Then Exit Sub
        If MessageBox.Show(clr(gSettings.UserLanguage).ReturnLngString(clsLanguageStringContainer.LngString.sDeleteQuery), clr(gSettings.UserLanguage).ReturnLngString(clsLanguageStringContainer.LngString.MsgQuestion), MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.No Then Exit Sub
        gSettings.hk.UsersTable.Remove(u)
        ' The row is removed from the in-memory table first, then the whole remaining table is
        ' written back through the web service.
        gSettings.cWS.Service_UsersTable_Create(gSettings.hk.UsersTable)
        FillUsers()
    End Sub

End Class
