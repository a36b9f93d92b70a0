Imports System.IO
Imports System.Text
Imports NLog

''' <summary>
''' Shared-only: one FileCache per file name. Keys ignore case, so "A.txt" and "a.txt" share one
''' entry.
''' </summary>
Public Class GlobalFileCache
    Private Sub New()
    End Sub

    Private Shared ReadOnly _cachedFile As _
        New Concurrent.ConcurrentDictionary(Of String, FileCache)(StringComparer.InvariantCultureIgnoreCase)

    ''' <summary>
    ''' The lambda uses filename rather than f. The value is the same. ReadAllText refreshes from
    ''' disk before returning.
    ''' </summary>
    Public Shared Function ReadCached(filename As String) As String
        Return _cachedFile _
            .GetOrAdd(filename, Function(f) New FileCache(filename)) _
            .ReadAllText()
    End Function
    ''' <summary>
    ''' Even a missing file gets a cached entry. Exist still checks the disk on every call.
    ''' </summary>
    Public Shared Function Exists(filename As String) As Boolean
        Return _cachedFile _
.GetOrAdd(filename, Function(f) New FileCache(filename)) _
.Exist()
    End Function
End Class
''' <summary>
''' Subclasses turn the raw text into Item in Deserialize, which runs after every successful read.
''' </summary>
Public MustInherit Class FileCachedItem(Of T)
    Inherits FileCache

    Private _item As T

    Public Property Item As T
        Protected Set(value As T)
            _item = value
        End Set
        Get
            Return _item
        End Get
    End Property

    Public Sub New(fileName As String)
        MyBase.New(fileName)
    End Sub

    Protected Overrides Sub OnRead()
        Deserialize()
    End Sub

    Protected MustOverride Sub Deserialize()
End Class
Public Class FileCache
    Private ReadOnly _fileName As String
    Private Shared Log As ILogger = LogManager.GetLogger("FileCache")

    Private ReadOnly _lock As New Object
    Protected _fileInfo As FileInfo
    Protected _data As String = ""
    Private _readTime As Date = Date.MinValue

    ''' <summary>
    ''' Reads once if the file exists. Refresh then sees the same LastWriteTime and does not read
    ''' again. If the file is missing, the stored FileInfo keeps the placeholder time, so the first
    ''' Refresh after the file appears reads it.
    ''' </summary>
    Public Sub New(fileName As String)
        _fileName = fileName
        _fileInfo = New FileInfo(_fileName)
        If _fileInfo.Exists Then
            ReadFile()
            OnRead()
        End If
        Refresh()
    End Sub
    Public Function Exist() As Boolean
        Return File.Exists(_fileName)
    End Function
    Public Sub Refresh()
        Dim currentInfo As New FileInfo(_fileName)
        If currentInfo.Exists Then
            ' If file modified in user request we get few thousandths of file content
            ' We tried to use ManualReset events but it needs too much of events
            ' So just use SyncLock
            SyncLock _lock
                Try
                    ' This is an equality test, not an ordering, so restoring an older file also
                    ' triggers a reload.
                    If currentInfo.LastWriteTime <> _fileInfo.LastWriteTime Then
                        ReadFile()
                        ' Updated only after a successful read, so a failed read is retried on the
                        ' next Refresh.
                        _fileInfo = currentInfo
                        OnRead()
                    End If
                Catch ex As Exception
                    Log.Error(ex, "Error on read file")
                End Try
            End SyncLock
        End If
    End Sub

    Private Sub ReadFile()
        Log.Debug($"Reading file {_fileName}")
        ' Only a two-byte BOM selects Encoding.Unicode. A three-byte UTF-8 BOM or no BOM falls
        ' through to the default code page.
        If IsUnicode(_fileName) Then
            _data = File.ReadAllText(_fileName, System.Text.Encoding.Unicode)
        Else
            _data = File.ReadAllText(_fileName, System.Text.Encoding.Default)
        End If
    End Sub
    Public Shared Function IsUnicode(filePath As String) As Boolean
        Try
            Dim bom As Byte()
            Using reader As New StreamReader(filePath, True)
                ' A StreamReader that detects encoding sets CurrentEncoding only after the first
                ' read, so this call must come before GetPreamble.
                reader.Read()
                bom = reader.CurrentEncoding.GetPreamble()
            End Using
            If bom IsNot Nothing AndAlso bom.Length = 2 Then Return True
        Catch ex As Exception
            Throw ex
        End Try

        Return False
    End Function

    Protected Overridable Sub OnRead()

    End Sub

    Public ReadOnly Property LastWriteTime As Date
        Get
            Return _fileInfo.LastWriteTime
        End Get
    End Property

    Public Function ReadAllText() As String
        Refresh()
        ' Refresh logs its errors instead of throwing, so _data keeps the last content that was
        ' read successfully.
        Return _data
    End Function
End Class
