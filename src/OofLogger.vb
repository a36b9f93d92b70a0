Imports NLog.Layouts
Imports NLog.Targets
Imports NLog.Targets.Wrappers

''' <summary>
''' Configures NLog for the program: one tab-separated file target behind an asynchronous wrapper,
''' with per-thread values for the process id and mail columns.
''' </summary>
Public Class OofLogger
    Inherits NLog.Logger

    Public Sub SetLogPropertiesOOF(ProcessId As String, eMail As String)
        ' MappedDiagnosticsContext is per thread, so these values fill the ProcessId and eMail
        ' columns only of lines logged later on the same thread.
        NLog.MappedDiagnosticsContext.Set("ProcessId", ProcessId)
        NLog.MappedDiagnosticsContext.Set("eMail", eMail)
    End Sub
    ''' <summary>
    ''' Each call builds a new configuration and replaces the whole active one.
    ''' </summary>
    Public Shared Sub ConfigureOOFLog(sLogFileName As String, Optional modeExtend As Boolean = False)
        'creating new config
        Dim config As New NLog.Config.LoggingConfiguration()

        'creating target
        Dim fileT As New FileTarget()

        fileT.FileName = sLogFileName
        fileT.CreateDirs = True
        ' Writes are buffered rather than flushed per message, and ConcurrentWrites lets several
        ' processes append to the same file.
        fileT.AutoFlush = False
        fileT.ConcurrentWrites = True
        fileT.EnableFileDelete = True
        fileT.BufferSize = 20480

        config.AddTarget("file", fileT)

        ' Columns are separated by tabs, and the padded column names keep the header roughly
        ' aligned.
        Dim layout2 = New CsvLayout() With {
            .Delimiter = CsvColumnDelimiterMode.Tab
        }
        layout2.Columns.Add(New CsvColumn() With {
            .Name = "Time       ",
            .Layout = "${date:format=HH\:mm\:ss}"
        })
        layout2.Columns.Add(New CsvColumn() With {
            .Name = "ProcessId           ",
            .Layout = "${mdc:item=ProcessId}"
        })
        layout2.Columns.Add(New CsvColumn() With {
            .Name = "eMail               ",
            .Layout = "${mdc:item=eMail}"
        })
        If modeExtend Then
            ' The extended mode adds the logger name as an extra column before the message.
            layout2.Columns.Add(New CsvColumn() With {
                .Name = "Source",
                .Layout = "${logger}"
            })
        End If

        ' The exception parts stay empty when a message carries no exception.
        layout2.Columns.Add(New CsvColumn() With {
         .Name = "Message",
         .Layout = "${message} ${exception:format=tostring} ${exception:format=stacktrace}"
     })

        fileT.Layout = layout2

        '''''''''''''''''      layout overview   '''''''''''''''''''''''''''''''''''''''''''''
        '${date:format=HH\:mm\:ss}          only time "10:15:33"
        '${message}                        the message                 
        '${callsite}                       method and line and file
        '${exception:format=toString}       ~ Error.ToString() - with Stacktrace
        '${exception:format=stacktrace}       only Stacktrace
        '${exception:format=Message,Stacktrace}   
        '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''

        'create async target - helps a tiny bit
        Dim wrapper As New AsyncTargetWrapper(fileT, 100000, AsyncTargetWrapperOverflowAction.Discard)

        ' All loggers write through the async wrapper, whose queue holds 100000 messages and
        ' discards new ones when full. The Debug minimum set here is replaced by SetNlogLogLevel.
        Dim rule1 As New NLog.Config.LoggingRule("*", NLog.LogLevel.Debug, wrapper)
        config.LoggingRules.Add(rule1)

        'activate the config
        NLog.LogManager.Configuration = config   'apply config

        Dim level As NLog.LogLevel = NLog.LogLevel.Debug
        Try
            If modSome.mySettingsOof Is Nothing Then
                level = NLog.LogLevel.Debug
            Else
                ' INI_Loglevel is an NLog ordinal, from 0 Trace to 5 Fatal and 6 Off; 3, for
                ' example, selects Warn. Missing settings, or an ordinal that FromOrdinal rejects,
                ' fall back to Debug.
                level = NLog.LogLevel.FromOrdinal(modSome.mySettingsOof.INI_Loglevel)
            End If
            level = level
        Catch ex As Exception
            level = NLog.LogLevel.Debug
        End Try
        SetNlogLogLevel(level)

    End Sub

    Private Shared Sub SetNlogLogLevel(level As NLog.LogLevel)
        ' Disable logging by using 'DisableLogging'
        If level = NLog.LogLevel.Off Then
            ' Off stops all logging without touching the rules.
            NLog.LogManager.DisableLogging()
        Else
            ' The provided 'level' argument defines the minimum loglevel that will be enabled.
            If Not NLog.LogManager.IsLoggingEnabled() Then
                ' Logging is re-enabled only if it was disabled, for example by an earlier Off.
                NLog.LogManager.EnableLogging()
            End If

            ' Tweak logging levels in the configured loggingrules.
            For Each rule In NLog.LogManager.Configuration.LoggingRules
                ' All six levels are switched off first, so no level from the rule's previous
                ' setting survives.
                For i = 0 To 5
                    rule.DisableLoggingForLevel(NLog.LogLevel.FromOrdinal(i))
                Next

                ' Then every level from the chosen one up to Fatal is switched on. For example,
                ' Info (ordinal 2) enables ordinals 2 to 5, and Trace (0) enables all six, below
                ' the Debug minimum of the rule.
                For i = level.Ordinal To 5
                    rule.EnableLoggingForLevel(NLog.LogLevel.FromOrdinal(i))
                Next
            Next
        End If

        ' Loggers created before this call pick up the changed rules only after this
        ' reconfiguration.
        NLog.LogManager.ReconfigExistingLoggers()
    End Sub

End Class
