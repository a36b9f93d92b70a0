Imports Janus.Windows.GridEX

''' <summary>
''' The inbox messages of one user (modSome.feMail), filtered as GetMessagesFromMailbox allows.
''' </summary>
Public Class MessageSearchForm

    ''' <summary>
    ''' Must be set by Init before a search, since the search reads its mail.
    ''' </summary>
    Private _user As OofUser

    Public Sub Init(user As OofUser)
        _user = user
        ' The display name is appended to the caption, so calling Init twice would append it
        ' twice.
        Text = Text & " - " & user.OurDisplayName
        ' The received-after filter starts one week back.
        dtReceived.Value = Today.AddDays(-7)
    End Sub

    Private Sub btSearch_Click(sender As Object, e As EventArgs) Handles btSearch.Click
        Cursor = Cursors.WaitCursor
        Try
            ' The web service is created here if no other form has created it yet.
            If gSettings.cWS Is Nothing Then gSettings.cWS = New clsWebService(gSettings.hk, False)
            ' When no session opens for the mailbox, the search ends quietly, and Finally still
            ' restores the cursor.
            If Not gSettings.cWS.InitSession2010(_user.Mail) Then Exit Sub
            gxMessages.BoundMode = BoundMode.Unbound
            gxMessages.ClearItems()
            ' The four check boxes and the date are passed on as they are. The date goes without
            ' its time.
            For Each m As clsMessage In gSettings.cWS.GetMessagesFromMailbox(_user.Mail, cbRead.Checked, cbUnread.Checked, cbAttachments.Checked, cbReceivedAfter.Checked, dtReceived.Value.Date)
                Dim r As GridEXRow = gxMessages.AddItem()
                r.BeginEdit()
                r.Cells("Subject").Value = m.Subject
                r.Cells("From").Value = m.FromName
                r.Cells("To").Value = m.ToMail
                ' Every cell is filled as text, including the date and the two flags.
                r.Cells("Received").Value = m.ReceivedTime.ToString
                r.Cells("Read").Value = m.IsRead.ToString
                r.Cells("Attachments").Value = m.HasAttachments.ToString
                r.EndEdit()
            Next
        Catch ex As Exception
            ' Any failure of the session or the query is shown in a message box, and the grid
            ' keeps whatever it already held.
            MessageBox.Show(ex.Message, clr(gSettings.UserLanguage).ReturnLngString(clsLanguageStringContainer.LngString.ErrorInfo), MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            Cursor = Cursors.Default
        End Try
    End Sub

End Class
