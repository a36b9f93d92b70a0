' Stand-in for the cloud licence / sign-in portal client (an outside web service that cannot be
' reached here). It always refuses: no token, no customer endpoint, no user data, and the
' service state "0|0" (state 0, quantity 0), which the licence check does not take as a
' subscription. It never answers "error", because EntryPoint takes an "error" state as one.

''' <summary>
''' Portal requests for service state, licences, customer data and cloud users.
''' </summary>
Public Class WebRequestPage
    Friend Const RefusedState As String = "refused"
    Friend Const RefusedText As String = "The cloud portal is not available."

    ''' <summary>
    ''' webCode and customerId identify the customer at the portal; the stand-in sends nothing.
    ''' </summary>
    Public Sub New(ByVal webCode As String, ByVal customerId As String)
    End Sub

    Friend Shared Function Refused(ByVal sReturnValue As String) As RequestTypes.returnString
        Return New RequestTypes.returnString With {.responseType = RequestTypes.rtype.text,
                                                   .responseState = RefusedState,
                                                   .responseValue = RefusedText,
                                                   .returnValue = sReturnValue}
    End Function

    ''' <summary>
    ''' returnValue is "state|quantity".
    ''' </summary>
    Public Function GetServiceStateAndLicences(ByVal state As RequestTypes.ServiceStates) As RequestTypes.returnString
        Return Refused("0|0")
    End Function

    ''' <summary>
    ''' returnValue would hold the user as JSON; sJsonUser receives the same text.
    ''' </summary>
    Public Function GetCIUserFull(ByVal sMail As String, ByRef sJsonUser As String, ByVal bCacheOnly As Boolean, ByVal bRefresh As Boolean) As RequestTypes.returnString
        sJsonUser = String.Empty
        Return Refused(String.Empty)
    End Function

    Public Function GetCustomerId() As RequestTypes.returnCustomer
        Return New RequestTypes.returnCustomer With {.responseState = RefusedState,
                                                    .responseValue = RefusedText,
                                                    .customer_OfficeEndPoint = String.Empty}
    End Function
End Class

''' <summary>
''' Portal request for an OAuth token (JSON with access_token and expires_on) for impersonation.
''' </summary>
Public Class WebRequestToken
    ''' <summary>
    ''' webCode and customerId identify the customer at the portal; the stand-in sends nothing.
    ''' </summary>
    Public Sub New(ByVal webCode As String, ByVal customerId As String)
    End Sub

    Public Function GetToken(ByVal bRefresh As Boolean) As RequestTypes.returnString
        Return WebRequestPage.Refused(String.Empty)
    End Function
End Class
