''' <summary>
''' A cloud mailbox found by name resolution (clsWebService.Service_Contact_Read_Cloud_All).
''' </summary>
Public Class CloudUsers
    Public Property Name As String = String.Empty
    Public Property EMail As String = String.Empty
End Class
