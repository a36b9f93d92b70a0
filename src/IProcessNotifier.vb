''' <summary>
''' Receives progress and error messages from a view's load or save work.
''' </summary>
Public Interface IProcessNotifier
    Sub Notify(title As String, message As String)
    Sub NotifyError(title As String, message As String)
End Interface
