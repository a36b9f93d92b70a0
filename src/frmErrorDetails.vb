''' <summary>
''' Shows either the list of setup errors (InitError) or the summary of the last task run that the
''' batch stored in the service mailbox (InitLastState).
''' </summary>
Public Class frmErrorDetails

    Public Sub InitError()
        Text = "Errors"
        tbDetails.Text = String.Join(Environment.NewLine, ErrorList)
    End Sub

    Public Sub InitLastState()
        Text = "Last run"
        tbDetails.Text = gSettings.cWS.Service_State_Read()
    End Sub

End Class
