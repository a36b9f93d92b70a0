''' <summary>
''' Trace lines of the template replacement, written to the program's log.
''' </summary>
Public Class TraceUtils
    Private Shared ReadOnly Log As NLog.Logger = NLog.LogManager.GetLogger("TraceUtils")

    Public Shared Sub WriteLine(ByVal message As String)
        Log.Debug(message)
    End Sub
End Class
