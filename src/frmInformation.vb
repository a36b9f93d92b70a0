Public Class frmInformation

    ''' <summary>
    ''' Holds three lines, index 0 to 2; any other index throws.
    ''' </summary>
    Dim _StatusInfo(2) As String

    Default Public Property StatusInfo(ByVal line As Integer) As String
        Get
            Return _StatusInfo(line)
        End Get
        Set(ByVal value As String)
            _StatusInfo(line) = value
            ' Every set redraws all three labels.
            ChangeStatusText()
        End Set
    End Property

    Public Sub ChangeStatusText()
        Try
            ' Background callers run this on the UI thread; Invoke waits for it.
            If InvokeRequired Then
                Invoke(New MethodInvoker(AddressOf ChangeStatusText))
            Else
                lblVersionInfo.Text = _StatusInfo(0)
                lblUserInfo.Text = _StatusInfo(1)
                lblStatusInfo.Text = _StatusInfo(2)
            End If
        Catch ex As Exception
        End Try
    End Sub

    Public Sub New()
        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()

        ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.
        'disable illegal cross thread call of splashscreen progress
        CheckForIllegalCrossThreadCalls = False

    End Sub

End Class
