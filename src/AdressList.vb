Imports Janus.Windows.GridEX

''' <summary>
''' Modal search in the global address list (ResolveNames of the service mailbox). OK sets
''' SelectedUser. AdressListAD searches the directory instead.
''' </summary>
Public Class AdressList

    ''' <summary>
    ''' Holds the results of the latest search in the same order as the grid rows. bnOK_Click
    ''' therefore maps the current row index straight to an entry here.
    ''' </summary>
    Private _found As New List(Of GALUser)

    Public Property SelectedUser As GALUser

    ''' <summary>
    ''' Shows the list the program is set up for (AdressListAD with UseOtherSelectionList) and
    ''' returns the chosen entry as a full user, or Nothing.
    ''' </summary>
    Public Shared Function PickUser(owner As IWin32Window) As OofUser
        ' AdressListAD inherits this form and overrides only Search. Both lists therefore share
        ' the grid, the buttons and the SelectedUser handling below.
        Dim dlg As AdressList = If(UseOtherSelectionList, New AdressListAD, New AdressList)
        ' Cancel returns Nothing, and so does an entry whose mail is empty. SelectedUser is only
        ' set right before the dialog result becomes OK, so it is filled whenever this check reads
        ' it.
        If dlg.ShowDialog(owner) <> DialogResult.OK OrElse String.IsNullOrEmpty(dlg.SelectedUser.Mail) Then Return Nothing
        ' The mail address of the chosen entry is the key passed to the lookup that returns the
        ' full user.
        Return UserFromAnyWhere.Instance.GetUserBysAmAccountName(dlg.SelectedUser.Mail)
    End Function

    Protected Overridable Function Search(phrase As String, maxResults As Integer) As List(Of GALUser)
        ' The web service is created on first use and kept in gSettings, so later searches and
        ' other forms reuse it.
        If gSettings.cWS Is Nothing Then gSettings.cWS = New clsWebService(gSettings.hk, False)
        Dim result As New List(Of GALUser)
        For Each entry As String() In gSettings.cWS.GetGALUsers(maxResults, phrase)
            ' Each entry supplies the name at index 0 and the mail at index 1. The other grid
            ' columns stay empty for results from this search.
            result.Add(New GALUser With {.Name = entry(0), .Mail = entry(1), .OurDisplayName = entry(0) & " [" & entry(1) & "]"})
        Next
        Return result
    End Function

    Private Sub AdressList_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        SetFormTexts(Me, "adresslist")
    End Sub

    Private Sub bnSearch_Click(sender As Object, e As EventArgs) Handles bnSearch.Click
        ' A phrase shorter than two characters after trimming starts no search.
        If tbSearch.Text.Trim.Length < 2 Then Exit Sub
        Cursor = Cursors.WaitCursor
        _found = Search(tbSearch.Text.Trim, iudMaxResults.Value)
        GridEX2.BoundMode = BoundMode.Unbound
        GridEX2.ClearItems()
        For Each u As GALUser In _found
            Dim r As GridEXRow = GridEX2.AddItem()
            r.BeginEdit()
            r.Cells("Name").Value = u.Name
            r.Cells("E-Mail_Adress").Value = u.Mail
            r.Cells("Position").Value = u.Position
            r.Cells("Business_telephone").Value = u.Businessphone
            r.Cells("Office").Value = u.Office
            r.Cells("Department").Value = u.Department
            r.Cells("Company").Value = u.Company
            r.Cells("Alias").Value = u.UserAlias
            r.EndEdit()
        Next
        ' Making the first row current lets OK or a double click take the top hit without another
        ' click.
        If GridEX2.RowCount > 0 Then GridEX2.Row = 0
        Cursor = Cursors.Default
    End Sub

    Private Sub bnOK_Click(sender As Object, e As EventArgs) Handles bnOK.Click, GridEX2.DoubleClick
        ' Nothing is chosen while no row is selected or current, and the dialog then stays open.
        If GridEX2.SelectedItems.Count = 0 OrElse GridEX2.Row < 0 Then Exit Sub
        SelectedUser = _found(GridEX2.Row)
        DialogResult = DialogResult.OK
    End Sub

End Class
