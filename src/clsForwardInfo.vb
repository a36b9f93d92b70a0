''' <summary>
''' Request for reading or deleting a mailbox's forwarding rule; the result comes back as ForwardInfo.
''' </summary>
Public Class clsForwardInfo
    Public Property Mail As String = String.Empty
    Public Property ForwardInRuleAsAttachent As Boolean
End Class
