Imports Janus.Windows.GridEX

''' <summary>
''' The reply templates stored in the service mailbox: choose one (SelectedTemplate), or create,
''' edit and delete them with Editor_frm.
''' </summary>
Public Class frmHandleTemplates

    ''' <summary>
    ''' Set only by btOk_Click, and only to a non-empty name taken from the list.
    ''' </summary>
    Public Property SelectedTemplate As String

    Private Sub frmHandleTemplates_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        If mySettingsOof.INI_StartUpLanguage.ToLower.StartsWith("de") Then
            Text = "Vorlagen"
            btNew.Text = "Neu..."
            btEdit.Text = "Bearbeiten..."
            btDelete.Text = "Löschen"
            btCancel.Text = "Abbrechen"
        End If
        Reload()
    End Sub

    ''' <summary>
    ''' Fetches the names from the service mailbox into hk.Templates and fills the grid in the same
    ''' order. A grid row index therefore equals the list index that CurrentName uses.
    ''' </summary>
    Private Sub Reload()
        gSettings.hk.Templates = gSettings.cWS.Service_Template_List_All()
        gxTemplates.BoundMode = BoundMode.Unbound
        gxTemplates.ClearItems()
        For Each t As String In gSettings.hk.Templates
            Dim r As GridEXRow = gxTemplates.AddItem()
            r.BeginEdit()
            r.Cells("Template").Value = t
            r.EndEdit()
        Next
    End Sub

    Private Function CurrentName() As String
        ' An empty string stands for no selection; every caller treats it as "do nothing".
        If gxTemplates.SelectedItems.Count = 0 OrElse gxTemplates.Row < 0 Then Return String.Empty
        Return gSettings.hk.Templates(gxTemplates.Row)
    End Function

    ''' <summary>
    ''' Returns the edited HTML, or Nothing when the editor was cancelled.
    ''' </summary>
    Private Function EditHtml(html As String) As String
        Dim ed As New Editor_frm
        ed.PathForEditor = PathForOpen
        ed.HTMLText = html
        ed.Init()
        If ed.ShowDialog(Me) = DialogResult.OK Then Return ed.Editor.Text
        Return Nothing
    End Function

    Private Sub btNew_Click(sender As Object, e As EventArgs) Handles btNew.Click
        ' The prompt reuses the New button's text without its trailing dots. A name lacking ".htm"
        ' in any case gets it appended, so "Holiday" becomes "Holiday.htm". Cancelling the editor
        ' then creates nothing.
        Dim name As String = InputBox(btNew.Text.TrimEnd("."c), Text).Trim
        If String.IsNullOrEmpty(name) Then Exit Sub
        If Not name.ToLower.EndsWith(".htm") Then name &= ".htm"
        Dim html As String = EditHtml(String.Empty)
        If html Is Nothing Then Exit Sub
        gSettings.cWS.Service_Template_Create(name, html)
        Reload()
    End Sub

    ''' <summary>
    ''' Creating adds a new item, so the old one is deleted first.
    ''' </summary>
    Private Sub btEdit_Click(sender As Object, e As EventArgs) Handles btEdit.Click
        ' The old item is deleted only after the editor returned OK, so a cancelled edit leaves
        ' the template untouched.
        Dim name As String = CurrentName()
        If String.IsNullOrEmpty(name) Then Exit Sub
        Dim html As String = EditHtml(gSettings.cWS.Service_Template_Read(name))
        If html Is Nothing Then Exit Sub
        gSettings.cWS.Service_Template_Delete_Single(name)
        gSettings.cWS.Service_Template_Create(name, html)
        Reload()
    End Sub

    Private Sub btDelete_Click(sender As Object, e As EventArgs) Handles btDelete.Click
        Dim name As String = CurrentName()
        If String.IsNullOrEmpty(name) Then Exit Sub
        ' The question offers only Yes and No, so anything but No goes on to delete.
        If MessageBox.Show(clr(gSettings.UserLanguage).ReturnLngString(clsLanguageStringContainer.LngString.sDeleteQuery), clr(gSettings.UserLanguage).ReturnLngString(clsLanguageStringContainer.LngString.MsgQuestion), MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.No Then Exit Sub
        gSettings.cWS.Service_Template_Delete_Single(name)
        Reload()
    End Sub

    ''' <summary>
    ''' Double-clicking a row acts like OK. Without a selection the dialog stays open.
    ''' </summary>
    Private Sub btOk_Click(sender As Object, e As EventArgs) Handles btOk.Click, gxTemplates.DoubleClick
        SelectedTemplate = CurrentName()
        If String.IsNullOrEmpty(SelectedTemplate) Then Exit Sub
        DialogResult = DialogResult.OK
    End Sub

End Class
