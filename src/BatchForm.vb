' Runs a batch user processor from a form. The Start/Stop button toggles the processor, and the
' processor's events drive the display: StateChanged swaps the button caption and spinner,
' LogMessage appends lines to the text box, and UserProcessed moves the progress bar. With
' AutoMode set before the form is shown, the Shown handler hides both buttons and starts the run,
' and the form returns OK once the processor is idle. A separate button reloads every appointment
' from the web service by Exchange ID behind a splash screen.
Imports System.Threading

Public Class BatchForm
    Private _autoMode As Boolean = False

    Private Sub userProcessor_StateChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles userProcessor.StateChanged
        If userProcessor.IsBusy Then
            btOk.Text = "Stop"
            LoadingCircle1.Active = True
            LoadingCircle1.Visible = True
        Else
            btOk.Text = "Start"
            LoadingCircle1.Active = False
            LoadingCircle1.Visible = False

            ' If the form was opened with ShowDialog, setting DialogResult closes it, so an
            ' automatic run ends the dialog when processing stops.
            If (AutoMode = True) Then
                DialogResult = Windows.Forms.DialogResult.OK
            End If
        End If
    End Sub

    Private Sub btCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btCancel.Click
        ' Stops any running batch and waits for it to go idle before the form closes.
        StopProcess()
        Close()
    End Sub

    Public Property AutoMode() As Boolean
        Get
            Return _autoMode
        End Get
        Set(ByVal value As Boolean)
            _autoMode = value
        End Set
    End Property

    ''' <summary>
    ''' Asks the processor to stop, then keeps pumping UI messages every 200 ms and returns only
    ''' once IsBusy is false.
    ''' </summary>
    Private Sub StopProcess()
        userProcessor.Stop(True)
        While userProcessor.IsBusy
            Application.DoEvents()
            Thread.Sleep(200)
        End While
    End Sub

    Private Sub btOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btOk.Click
        StartStop()
    End Sub


    ''' <summary>
    ''' Called both by the button and by the Shown handler in auto mode.
    ''' </summary>
    Public Sub StartStop()
        If userProcessor.IsBusy Then
            StopProcess()
        Else
            userProcessor.Start()
        End If
    End Sub

    Private Sub userProcessor_LogMessage(ByVal sender As Object, ByVal e As BatchUserProcessor.LogEventArgs) Handles userProcessor.LogMessage
        Dim message As String = e.Message
        ' Keeps one message per line: "Done" gets a NewLine added, while a message already ending
        ' in NewLine is appended unchanged.
        If (Not message.EndsWith(Environment.NewLine)) Then
            message = message & Environment.NewLine
        End If

        EditBox1.AppendText(message)
    End Sub

    Private Sub userProcessor_UserProcessed(ByVal sender As Object, ByVal e As System.ComponentModel.AsyncCompletedEventArgs) Handles userProcessor.UserProcessed
        ' Maximum is refreshed from the processor's total on every event, before Value is set.
        UiProgressBar1.Maximum = userProcessor.TotalUsersToProcess
        UiProgressBar1.Value = userProcessor.ProcessedUsers
    End Sub

    Private Sub BatchForm_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        If AutoMode = True Then

            ' FastExecute is copied only in auto mode, so manual runs keep the processor's own
            ' setting.
            userProcessor.FastExecute = myAppFastExecute

            btOk.Visible = False
            btCancel.Visible = False

            StartStop()
        End If
    End Sub

    Private Sub BatchForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        SetLanguage()
    End Sub

    Private Sub SetLanguage()
        ' Any language starting with "en", such as "en-US", gets English texts, and every other
        ' value gets German.
        If (INI_StartUpLanguage.StartsWith("en", StringComparison.InvariantCultureIgnoreCase)) Then
            Text = "Out-of-Office Automatic"
            btCancel.Text = "Exit"
            btOk.Text = "Start"
        Else
            Text = "Out-of-Office Automatik"
            btCancel.Text = "Beenden"
            btOk.Text = "Starten"
        End If
    End Sub

    Private Sub bnReorg_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bnReorg.Click
        Splasher.Show()

        ' Pumps messages until the splash form exists, so that BringToFront and the Status writes
        ' have a target.
        Do
            Application.DoEvents()
        Loop Until Not Splasher.MySplashForm Is Nothing

        Splasher.MySplashForm.BringToFront()

        ' A failure while writing the version header is swallowed, so the reorganization still
        ' runs.
        Try

            Application.DoEvents()
            If (Not Demoversion) Then

                If (INI_StartUpLanguage.StartsWith("en", StringComparison.InvariantCultureIgnoreCase)) Then
                    Splasher.Status(0) = "Registered Version " & Application.ProductVersion
                Else
                    Splasher.Status(0) = "Registrierte Version " & Application.ProductVersion
                End If
            Else

                If (INI_StartUpLanguage.StartsWith("en", StringComparison.InvariantCultureIgnoreCase)) Then
                    Splasher.Status(0) = "Trial Version " & Application.ProductVersion
                Else
                    Splasher.Status(0) = "Demo Version " & Application.ProductVersion
                End If
            End If

            Splasher.Status(1) = "--------------------------------------------"
        Catch ex As Exception

        End Try

        If (INI_StartUpLanguage.StartsWith("en", StringComparison.InvariantCultureIgnoreCase)) Then
            Splasher.Status(2) = "Process running..."
        Else
            Splasher.Status(2) = "Prozess läuft..."
        End If

        TraceUtils.WriteLine("Reorganization Check Appointments...")

        Dim iPercent As Integer

        Dim allOOFAppointments_fromWS_ByUser As New List(Of UserPropertiesInfo)

        Try
        allOOFAppointments_fromWS_ByUser = gSettings.cWS.Service_Appointments_Get("")

        For i As Integer = 0 To allOOFAppointments_fromWS_ByUser.Count - 1

            ' The index is zero-based and the upper value is Count - 1. With 5 appointments the
            ' trace runs "0 von 4" to "4 von 4", while the splash shows "of: 5".
            TraceUtils.WriteLine(String.Format("Reorganization Appointment {0} von {1}.", i, allOOFAppointments_fromWS_ByUser.Count - 1))

            Try

                ' The division yields a Double that is rounded to Integer: i = 2 and Count = 3
                ' give 66.67, shown as 67. The last i is Count - 1, so 100 is never shown. An
                ' empty list skips the loop, so no division by zero occurs.
                iPercent = 100 * i / allOOFAppointments_fromWS_ByUser.Count

                If (INI_StartUpLanguage.StartsWith("en", StringComparison.InvariantCultureIgnoreCase)) Then
                    Splasher.Status(1) = String.Format("Read: {0} - of: {1}", i, allOOFAppointments_fromWS_ByUser.Count)
                    Splasher.Status(2) = "Percent: " & iPercent
                Else
                    Splasher.Status(1) = String.Format("Lese: {0} - von: {1}", i, allOOFAppointments_fromWS_ByUser.Count)
                    Splasher.Status(2) = "Prozent: " & iPercent
                End If

                Dim theOOFAppointment As UserPropertiesInfo = allOOFAppointments_fromWS_ByUser(i)

                ' Without a ChangeKey, the fresh copy goes only into the local variable. With one,
                ' the list slot is replaced, but From, To and Switchfrom are carried over from the
                ' entry read first.
                If String.IsNullOrEmpty(theOOFAppointment.ChangeKey) Then
                    theOOFAppointment = gSettings.cWS.Service_Appointment_GetByExchangeID(theOOFAppointment.ExchangeID)
                Else
                    allOOFAppointments_fromWS_ByUser(i) = gSettings.cWS.Service_Appointment_GetByExchangeID(theOOFAppointment.ExchangeID)

                    allOOFAppointments_fromWS_ByUser(i).From = theOOFAppointment.From
                    allOOFAppointments_fromWS_ByUser(i).To = theOOFAppointment.To
                    allOOFAppointments_fromWS_ByUser(i).Switchfrom = theOOFAppointment.Switchfrom

                    theOOFAppointment = allOOFAppointments_fromWS_ByUser(i)
                End If
            Catch ex As Exception

                ' An error on one appointment is traced and the loop moves on to the next.
                TraceUtils.WriteLine("ERROR: " & ex.ToString())
            End Try
        Next

        Finally
            ' The splash closes even if reading the list fails, and that exception still leaves
            ' the handler.
            Splasher.Close()
        End Try

    End Sub
End Class
