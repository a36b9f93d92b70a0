' Wraps a single OleDb connection built from the connection string given to the constructor and
' reuses it for every call. GetConnection opens that connection on first use and returns the same
' instance each time, so GetIdentity and GetDBVersion both run their commands on it. Nothing here
' ever closes it. Failures inside the Try blocks of those two methods are logged, shown in a
' message box and turned into a result of 0.
Imports System.Data.OleDb

Public Class AccessDBConnectionProvider

    Dim Log As NLog.Logger = NLog.LogManager.GetCurrentClassLogger()

    Private _connString As String
    Private _connection As OleDbConnection
    ''' <summary>
    ''' Only builds the connection object; it is not opened until GetConnection is first called.
    ''' </summary>
    Sub New(ByVal connectionString As String)
        _connString = connectionString
        Try
            _connection = New OleDbConnection(_connString)
        Catch ex As Exception
            Throw
        End Try
    End Sub

    Public Function GetConnection() As OleDbConnection
        ' Any state other than Open triggers Open, so the first caller opens the connection and
        ' later callers share it already open.
        If _connection.State <> ConnectionState.Open Then
            _connection.Open()
        End If
        Return _connection
    End Function

    Public Function GetIdentity() As Integer
        Try
            Dim SELECT_IDENTITY_QUERY As String = "SELECT @@IDENTITY"

            ' Runs on the shared connection, because @@IDENTITY reports the last autonumber
            ' generated on the connection it is asked on, so it must follow an insert made through
            ' GetConnection.
            Dim identityCommand As OleDbCommand = New OleDbCommand(SELECT_IDENTITY_QUERY, Me.GetConnection())

            ' The scalar is fetched once for the DBNull test and again for the value; a DBNull
            ' result gives 0.
            If identityCommand.ExecuteScalar() IsNot DBNull.Value Then
                Return CInt(identityCommand.ExecuteScalar())
            Else
                Return 0
            End If
        Catch ex As Exception
            Log.Debug("MBox GetIdentity")
            MessageBox.Show(ex.ToString())
            Return 0
        End Try
    End Function

    Public Function GetDBVersion() As Integer
        Dim oReader As OleDbDataReader
        Dim lResult As Integer

        Dim command As New OleDb.OleDbCommand
        command.CommandText = "SELECT * FROM Preferences WHERE id=1"
        command.Connection = GetConnection()
        Try
            oReader = command.ExecuteReader()
        Catch ex As Exception
            Log.Debug("MBox GetDBVersion")
            MessageBox.Show(ex.ToString())
            ' lResult is still its default here, so a failed query returns 0.
            Return lResult
        End Try
        ' If several rows match, the last row read wins; no rows leaves the result at 0.
        While oReader.Read
            lResult = ZahlAuslesen(oReader("DBVersion"))
        End While
        oReader.Close()
        Return lResult
    End Function

End Class
