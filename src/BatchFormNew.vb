''' <summary>
''' Drives a batch user processor from a dialog: the OK button toggles between starting and stopping
''' it, and the processor's events update the form by switching the button caption and loading
''' indicator, appending log lines and filling a progress bar and counter labels. In AutoMode the
''' buttons are hidden, processing starts once the form is shown, and the dialog closes itself with
''' OK when the processor goes idle. A separate reorganize button shows a splash screen and re-reads
''' each appointment entry from a web service by ID while reporting progress there. Handlers pump
''' messages with Application.DoEvents so the form stays responsive.
''' </summary>
Public Class BatchFormNew

#Region "global Variables"
    Private Log As NLog.Logger = NLog.LogManager.GetCurrentClassLogger()
#End Region

    ''' <summary>
    ''' Runs on every busy/idle switch. The idle branch is reached when a run ends or is stopped, so
    ''' setting DialogResult there closes the form in AutoMode without user input. The captions set
    ''' here are English whatever the language setting.
    ''' </summary>
    Private Sub userProcessor_StateChanged(sender As Object, e As EventArgs) Handles userProcessor.StateChanged
        If userProcessor.IsBusy Then
            btOk.Text = "Stop"
            Me.LoadingCircle1.Active = True
            Me.LoadingCircle1.Visible = True
        Else
            btOk.Text = "Start"
            Me.LoadingCircle1.Active = False
            Me.LoadingCircle1.Visible = False
            If AutoMode Then Me.DialogResult = Windows.Forms.DialogResult.OK
        End If
    End Sub

    Private Sub btCancel_Click(sender As Object, e As EventArgs) Handles btCancel.Click
        Call StopProcess()
        Me.Close()
    End Sub

    Public Property AutoMode As Boolean = False

    ''' <summary>
    ''' Requests a stop, then polls IsBusy every 200 ms while pumping messages so the processor's
    ''' state and log events still reach the form; callers can rely on the processor being idle once
    ''' this returns.
    ''' </summary>
    Private Sub StopProcess()
        userProcessor.Stop(True)
        While userProcessor.IsBusy
            Application.DoEvents()
            Threading.Thread.Sleep(200)
        End While
    End Sub

    Private Sub btOk_Click(sender As Object, e As EventArgs) Handles btOk.Click
        Call StartStopNew()
    End Sub

    ''' <summary>
    ''' Works as a toggle: a busy processor is stopped and waited for, an idle one is started, so
    ''' one button serves both actions.
    ''' </summary>
    Private Sub StartStopNew()
        If userProcessor.IsBusy Then
            Call StopProcess()
            Exit Sub
        End If
        userProcessor.Start()
    End Sub

    ''' <summary>
    ''' A newline is appended only when the message lacks one, so every entry lands on its own line;
    ''' all exceptions are swallowed so none propagates back to the processor that raised the event.
    ''' </summary>
    Private Sub userProcessor_LogMessage(sender As Object, e As BatchUserProcessorNew.LogEventArgs) Handles userProcessor.LogMessageNew
        Try
            Dim s As String = e.Message
            If Not s.EndsWith(Environment.NewLine) Then
                s = s & Environment.NewLine
            End If
            Try
                EditBox1.AppendText(s)
            Catch ex As Exception

            End Try

            Application.DoEvents()
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' The bar's maximum is the users added and its value the users processed, so 40 added with 10
    ''' processed shows a quarter-full bar. Counts beyond the Int32 range make CInt throw, which
    ''' ends in the logged catch.
    ''' </summary>
    Private Sub UpdateProgressbar(StartTime As DateTime, EndTime As DateTime, Stopwatch As Integer, UsersInLoop As Long, UsersProcessed As Long, UsersAdded As Long) Handles userProcessor.ProcessInfo
        Try
            UiProgressBar1.Maximum = CInt(UsersAdded)
            UiProgressBar1.Value = CInt(UsersProcessed)
            lblStartTime.Text = StartTime.ToString
            lblEndTime.Text = EndTime.ToString
            lblStopWatch.Text = Stopwatch.ToString
            lblusersInLoop.Text = UsersInLoop.ToString
            lblusersProcessed.Text = UsersProcessed.ToString
            lblusersadded.Text = UsersAdded.ToString
            Application.DoEvents()
        Catch ex As Exception
            Log.Error("ERROR UpdateProgressbar: " & ex.Message)
        End Try

    End Sub

    Private Sub userProcessor_UserProcessed(sender As Object, e As System.ComponentModel.AsyncCompletedEventArgs) Handles userProcessor.UserProcessed
    End Sub

    ''' <summary>
    ''' Auto start waits for Shown rather than Load so the form is already visible when processing
    ''' begins.
    ''' </summary>
    Private Sub BatchForm_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        If AutoMode Then
            btOk.Visible = False
            btCancel.Visible = False
            Call StartStopNew()
        End If
    End Sub

    ''' <summary>
    ''' Counter labels show placeholders until the first ProcessInfo event arrives.
    ''' </summary>
    Private Sub BatchForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Call SetLanguage()
        tbBGWcnt.Text = modSome.gSettings.hk.BgwWorkersCount.ToString
        lblStartTime.Text = "..."
        lblEndTime.Text = "..."
        lblStopWatch.Text = "..."
        lblusersInLoop.Text = "..."
        lblusersProcessed.Text = "..."
        lblusersadded.Text = "..."
    End Sub

    Private Sub SetLanguage()
        ' Any language setting starting with "en", in any case, gets English captions; everything
        ' else gets German.
        If modSome.mySettingsOof.INI_StartUpLanguage.StartsWith("en", StringComparison.InvariantCultureIgnoreCase) Then
            Me.Text = "Out-of-Office Automatic"
            btCancel.Text = "Exit"
            btOk.Text = "Start"
        Else
            Me.Text = "Out-of-Office Automatik"
            btCancel.Text = "Beenden"
            btOk.Text = "Starten"
        End If
    End Sub

    Private Sub bnReorg_Click(sender As Object, e As EventArgs) Handles bnReorg.Click
        Call Splasher.Show()

        ' MySplashForm can still be Nothing right after Show, so messages are pumped until it
        ' exists before it is touched.
        Do
            Call Application.DoEvents()
        Loop While Splasher.MySplashForm Is Nothing
        Splasher.MySplashForm.BringToFront()


        Try
            System.Windows.Forms.Application.DoEvents()
            If Not modSome.Demoversion Then
                If modSome.mySettingsOof.INI_StartUpLanguage.StartsWith("en", StringComparison.InvariantCultureIgnoreCase) Then
                    Splasher.Status(0) = "Registered" & " Version " & Application.ProductVersion
                Else
                    Splasher.Status(0) = "Registrierte" & " Version " & Application.ProductVersion
                End If
            Else
                If modSome.mySettingsOof.INI_StartUpLanguage.StartsWith("en", StringComparison.InvariantCultureIgnoreCase) Then
                    Splasher.Status(0) = "Trial" & " Version " & Application.ProductVersion
                Else
                    Splasher.Status(0) = "Demo" & " Version " & Application.ProductVersion
                End If
            End If

            Splasher.Status(StatusLine.ProgessState) = "--------------------------------------------"
        Catch ex As Exception

        End Try

        If modSome.mySettingsOof.INI_StartUpLanguage.StartsWith("en", StringComparison.InvariantCultureIgnoreCase) Then
            Splasher.Status(StatusLine.ProgessInfo) = "Process running..."
        Else
            Splasher.Status(StatusLine.ProgessInfo) = "Prozess läuft..."
        End If

        Log.Debug("Reorganization Check Appointments...")

        Dim ulist As Generic.List(Of UserPropertiesInfo) = New Generic.List(Of UserPropertiesInfo)

        ' The Finally closes the splash whether the service call or the loop throws; errors for
        ' single entries are logged inside the loop and do not stop it.
        Try
        ulist = modSome.gSettings.cWS.Service_Appointments_Get("")

        For i As Integer = 0 To ulist.Count - 1
            Log.Debug(String.Format("Reorganization Appointment {0} von {1}.", i, ulist.Count - 1))
            Try
                ' Uses the zero-based index: item 5 of 20 gives 100*5/20 = 25, and the last item
                ' shows 95, not 100. An empty list skips the loop, so no division by zero occurs.
                Dim iPercent As Integer = CInt((100 * i) / ulist.Count)
                If modSome.mySettingsOof.INI_StartUpLanguage.StartsWith("en", StringComparison.InvariantCultureIgnoreCase) Then
                    Splasher.Status(StatusLine.ProgessState) = String.Format("Read: {0} - of: {1}", i, ulist.Count)
                    Splasher.Status(StatusLine.ProgessInfo) = "Percent: " & iPercent
                Else
                    Splasher.Status(StatusLine.ProgessState) = String.Format("Lese: {0} - von: {1}", i, ulist.Count)
                    Splasher.Status(StatusLine.ProgessInfo) = "Prozent: " & iPercent
                End If

                Dim User As UserPropertiesInfo = ulist.Item(i)
                ' Entries without a ChangeKey are reloaded whole by ExchangeID; entries with one
                ' are reloaded too but keep From, To and Switchfrom from the list entry.
                If String.IsNullOrEmpty(User.ChangeKey) Then
                    User = modSome.gSettings.cWS.Service_Appointment_GetByExchangeID(User.ExchangeID)
                Else
                    Dim prop As UserPropertiesInfo = ulist.Item(i)
                    Dim tmp As UserPropertiesInfo = modSome.gSettings.cWS.Service_Appointment_GetByExchangeID(User.ExchangeID)
                    tmp.From = User.From
                    tmp.To = User.To
                    tmp.Switchfrom = User.Switchfrom
                    User = tmp
                End If
            Catch ex As Exception
                Log.Error("ERROR: " & ex.ToString)
            End Try

        Next

        Finally
            Call Splasher.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Double-clicking the progress bar shows or hides the counter panel.
    ''' </summary>
    Private Sub UiProgressBar1_DoubleClick(sender As Object, e As EventArgs) Handles UiProgressBar1.DoubleClick
        pnlCounters.Visible = Not pnlCounters.Visible
    End Sub
End Class
