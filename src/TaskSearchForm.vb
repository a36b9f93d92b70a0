Imports Janus.Windows.GridEX

''' <summary>
''' The tasks of one user (modSome.feTask).
''' </summary>
Public Class TaskSearchForm

    ''' <summary>
    ''' Adds the user's display name to the window title, then opens a session on that user's
    ''' mailbox and lists its tasks in the grid one row per task, with the dates as text. If the
    ''' session cannot be opened, the method stops and only the title has changed.
    ''' </summary>
    Public Sub Init(user As OofUser)
        Text = Text & " - " & user.OurDisplayName
        If gSettings.cWS Is Nothing Then gSettings.cWS = New clsWebService(gSettings.hk, False)
        If Not gSettings.cWS.InitSession2010(user.Mail) Then Exit Sub
        gxTasks.BoundMode = BoundMode.Unbound
        gxTasks.ClearItems()
        For Each t As clsTasks In gSettings.cWS.GetTasksFromMailbox(user.Mail)
            Dim r As GridEXRow = gxTasks.AddItem()
            r.BeginEdit()
            r.Cells("Subject").Value = t.Subject
            r.Cells("StartDate").Value = t.StartDate.ToString
            r.Cells("DueDate").Value = t.DueDate.ToString
            r.Cells("Owner").Value = t.Owner
            r.EndEdit()
        Next
    End Sub

End Class
