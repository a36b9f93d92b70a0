Imports System.IO

Public Class FileUtils
    ''' <summary>
    ''' Reads a whole text file even while another process keeps it open for writing.
    ''' </summary>
    Public Shared Function ReadAllText(ByVal path As String) As String
        Using reader As New StreamReader(New FileStream(path, FileMode.Open, FileAccess.Read, FileShare.ReadWrite))
            Return reader.ReadToEnd()
        End Using
    End Function
End Class
