''' <summary>
''' A message listed from a mailbox's inbox (clsWebService.GetMessagesFromMailbox).
''' </summary>
Public Class clsMessage
    Public Property Subject As String = String.Empty
    Public Property FromName As String = String.Empty
    ''' <summary>
    ''' Recipient names joined with ";".
    ''' </summary>
    Public Property ToMail As String = String.Empty
    Public Property ReceivedTime As Date
    Public Property IsRead As Boolean
    Public Property HasAttachments As Boolean
    Public Property ItemID As Independentsoft.Exchange.ItemId
End Class
