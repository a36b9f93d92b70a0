Namespace RequestTypes
    Public Enum rtype
        text
    End Enum

    Public Enum ServiceStates
        stOutOfOfficeServiceState
    End Enum

    ''' <summary>
    ''' Answer of the portal's customer request; responseState "ok" means the call succeeded.
    ''' </summary>
    Public Class returnCustomer
        Public Property responseState As String
        Public Property responseValue As String
        Public Property customer_OfficeEndPoint As String
    End Class
End Namespace
