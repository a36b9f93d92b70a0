''' <summary>
''' Entry of the JSON list of users a batch run has already handled, keyed by mail address.
''' </summary>
Public Class OoFStateSaver
    Public Property email As String = String.Empty
End Class
