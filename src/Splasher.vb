Imports System.Threading

''' <summary>
''' Lines of the splash window (frmInformation.StatusInfo).
''' </summary>
Public Enum StatusLine
    Version = 0
    ProgessState = 1
    ProgessInfo = 2
End Enum

''' <summary>
''' Shows frmInformation as a splash window on a thread of its own, so it keeps painting while the
''' caller's thread works. MySplashForm stays Nothing until the window is up; callers wait for it
''' before they write Status.
''' </summary>
Public NotInheritable Class Splasher

    Private Shared _splashForm As frmInformation
    Private Shared _splashThread As Thread
    Private Shared _hidden As Boolean

    Public Shared ReadOnly Property MySplashForm As frmInformation
        Get
            Return _splashForm
        End Get
    End Property

    ''' <summary>
    ''' Starts the window, or shows it again after Hide. A Hide or Close that comes before the
    ''' window is up hides it as soon as it appears.
    ''' </summary>
    Public Shared Sub Show()
        _hidden = False
        If _splashThread IsNot Nothing AndAlso _splashThread.IsAlive Then
            Dim frm As frmInformation = _splashForm
            If frm IsNot Nothing Then frm.Invoke(New MethodInvoker(AddressOf frm.Show))
            Return
        End If
        _splashThread = New Thread(AddressOf RunSplash) With {.IsBackground = True}
        _splashThread.SetApartmentState(ApartmentState.STA)
        _splashThread.Start()
    End Sub

    Private Shared Sub RunSplash()
        Dim frm As New frmInformation
        AddHandler frm.Shown, Sub()
                                  _splashForm = frm
                                  If _hidden Then frm.Hide()
                              End Sub
        Application.Run(frm)
        If _splashForm Is frm Then _splashForm = Nothing
    End Sub

    Public Shared Sub Hide()
        _hidden = True
        Dim frm As frmInformation = _splashForm
        If frm IsNot Nothing Then frm.Invoke(New MethodInvoker(AddressOf frm.Hide))
    End Sub

    Public Shared Sub Close()
        _hidden = True
        Dim frm As frmInformation = _splashForm
        If frm Is Nothing Then Return
        _splashForm = Nothing
        frm.Invoke(New MethodInvoker(AddressOf frm.Close))
        _splashThread.Join()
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
