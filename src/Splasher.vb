''' <summary>
''' Lines of the splash window (frmInformation.StatusInfo).
''' </summary>
Public Enum StatusLine
    Version = 0
    ProgessState = 1
    ProgessInfo = 2
End Enum

''' <summary>
''' Shows frmInformation as a splash window on the thread that calls Show; it paints while the caller
''' calls Application.DoEvents. Calls from other threads are passed to that thread.
''' </summary>
Public NotInheritable Class Splasher

    Private Shared _splashForm As frmInformation

    Public Shared ReadOnly Property MySplashForm As frmInformation
        Get
            Return _splashForm
        End Get
    End Property

    ''' <summary>
    ''' Shows the window, or shows it again after Hide.
    ''' </summary>
    Public Shared Sub Show()
        If _splashForm Is Nothing OrElse _splashForm.IsDisposed Then _splashForm = New frmInformation
        Run(AddressOf _splashForm.Show)
    End Sub

    Public Shared Sub Hide()
        If _splashForm IsNot Nothing Then Run(AddressOf _splashForm.Hide)
    End Sub

    Public Shared Sub Close()
        Dim frm As frmInformation = _splashForm
        If frm Is Nothing Then Return
        _splashForm = Nothing
        Run(AddressOf frm.Close)
    End Sub

    Private Shared Sub Run(action As MethodInvoker)
        Dim frm As Control = CType(action.Target, Control)
        If frm.InvokeRequired Then frm.Invoke(action) Else action()
    End Sub

    ''' <summary>
    ''' Text of line 0 to 2 (see StatusLine). Ignored while no window is up.
    ''' </summary>
    Public Shared Property Status(ByVal line As Integer) As String
        Get
            Dim frm As frmInformation = _splashForm
            Return If(frm Is Nothing, String.Empty, frm(line))
        End Get
        Set(ByVal value As String)
            Dim frm As frmInformation = _splashForm
            If frm IsNot Nothing Then frm(line) = value
        End Set
    End Property

End Class
