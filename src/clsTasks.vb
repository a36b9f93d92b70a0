''' <summary>
''' A task listed from a mailbox (clsWebService.GetTasksFromMailbox).
''' </summary>
Public Class clsTasks
    Public Property Subject As String = String.Empty
    Public Property StartDate As Date
    Public Property DueDate As Date
    Public Property Owner As String = String.Empty
End Class
