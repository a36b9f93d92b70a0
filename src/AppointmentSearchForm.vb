' Loads a mailbox's appointments into a Janus Schedule control and lets the user pick one to hand
' back to a date-edit form. Init fills the credential boxes, the captions and the mailbox box, and
' ShowDates reads those boxes, so a search relies on Init having run first. The search button
' calls ShowDates, which builds a web service object, logs on, opens a session and adds one
' schedule appointment per returned item. Its errors reach the user as a message box through the
' click handler. When SetMode is 1, double-clicking an appointment copies its times and
' description into fDateEdit and closes the form.
Imports Independentsoft.Exchange
Imports Janus.Windows.Schedule


Public Class AppointmentSearchForm
    Inherits System.Windows.Forms.Form

    Dim Log As NLog.Logger = NLog.LogManager.GetCurrentClassLogger()

    Private _resource As UserResource
    ''' <summary>
    ''' Backs SetMode. Only the value 1 is tested, in the double-click handler; every other value
    ''' leaves double-clicks without effect.
    ''' </summary>
    Private _setmode As Integer

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        Log.Debug("AppointmentSearchForm 1")
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        Log.Debug("AppointmentSearchForm 2")
    End Sub

    Property SetMode() As Integer
        Get
            Return _setmode
        End Get
        Set(ByVal value As Integer)
            _setmode = value
        End Set
    End Property

    ''' <summary>
    ''' Any exception from ShowDates ends here, including the rewrapped service and web errors and a
    ''' non-numeric days value. The full text is logged and only the message is shown.
    ''' </summary>
    Private Sub searchButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles searchButton.Click
        Try
            Call ShowDates()
        Catch ex As Exception
            Log.Error("ShowDates: " & ex.ToString)
            MessageBox.Show(ex.Message, clr(gSettings.UserLanguage).ReturnLngString(clsLanguageStringContainer.LngString.Info), MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Public Sub ShowDates()
        ' Clearing through the Appointments property empties Schedule1, so results from an earlier
        ' search do not pile up with new ones.
        Appointments.Clear()
        Try
            Dim s As String
            ' Clearing cWS first means each search builds a fresh clsWebService from the current
            ' state of the WIA box.
            gSettings.cWS = Nothing
            If gSettings.cWS Is Nothing Then
                gSettings.cWS = New clsWebService(gSettings.hk, useWIA.Checked)
            End If

            s = username.Text

            ' With integrated authentication the user name goes out empty, while the password and
            ' domain boxes are still passed as they stand.
            If useWIA.Checked Then s = String.Empty

            ' A failed logon shows the full-access notice, re-enables the search button and
            ' returns with the schedule still empty.
            If Not gSettings.cWS.LogOnAnotherMailBoxWithDefCred(s, password.Text, domain.Text, gSettings.mySelected_user.Mail) Then
                Me.Cursor = Cursors.Default
                Application.DoEvents()

                MessageBox.Show(clr(gSettings.UserLanguage).ReturnLngString(clsLanguageStringContainer.LngString.JustWithFullAccess) & Environment.NewLine & clr(gSettings.UserLanguage).ReturnLngString(clsLanguageStringContainer.LngString.ContactServiceDesk), clr(gSettings.UserLanguage).ReturnLngString(clsLanguageStringContainer.LngString.Info), MessageBoxButtons.OK, MessageBoxIcon.Information)
                searchButton.Enabled = True
                Return
            End If

            ' A failed session start leaves the method silently, with no message and no
            ' appointments.
            If Not gSettings.cWS.InitSession2010(gSettings.mySelected_user.Mail) Then
                Exit Sub
            End If

            Dim myAthpointmentReturnList As List(Of clsAppointmentReturn)

            ' The days box goes through CInt, so text such as "abc" raises an exception that
            ' neither catch below handles. It propagates to searchButton_Click and is reported
            ' there.
            myAthpointmentReturnList = gSettings.cWS.GetAppointmentsFromMailbox(mailbox.Text, CInt(tbDays.Text))
            Dim i As Integer
            ' Each returned item becomes one ScheduleAppointment, carrying only its subject, start
            ' time and end time.
            For i = 0 To myAthpointmentReturnList.Count - 1
                Dim tmpScheduleAppointment As New ScheduleAppointment
                tmpScheduleAppointment.StartTime = DateSerial(1, 1, 2010)
                tmpScheduleAppointment.Text = myAthpointmentReturnList(i).Subject
                tmpScheduleAppointment.EndTime = myAthpointmentReturnList(i).EndTime
                tmpScheduleAppointment.StartTime = myAthpointmentReturnList(i).StartTime
                Schedule1.Appointments.Add(tmpScheduleAppointment)
            Next


        Catch ex As ServiceRequestException
            ' Both handlers rethrow a plain Exception that carries the original as its inner
            ' exception. The WebException reaches only the console, not the log.
            Log.Error("SRE: " & ex.Message)
            Throw New Exception(ex.Message.ToString, ex)
        Catch ex As System.Net.WebException
            Console.WriteLine("Error: " + ex.Message)
            Throw New Exception(ex.Message.ToString, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Turns a fragment of c:v elements into its values. For example, &lt;c:v
    ''' xmlns:c="xml:"&gt;a&lt;/c:v&gt;&lt;c:v xmlns:c="xml:"&gt;b&lt;/c:v&gt; first has the
    ''' close-then-open pair turned into a comma. The lone open and close tags are then removed,
    ''' leaving "a,b", which splits into {"a","b"}. The pair must be replaced before the single
    ''' tags, or the values would run together with no separator.
    ''' </summary>
    Function ParseKeywords(ByVal input As String) As String()
        input = input.Replace("</c:v><c:v xmlns:c=""xml:"">", ",")
        input = input.Replace("<c:v xmlns:c=""xml:"">", "")
        input = input.Replace("</c:v>", "")
        ' A bare <c:v> becomes a comma, so a fragment starting with one yields an empty first
        ' element.
        input = input.Replace("<c:v>", ",")

        Dim string_array() As String
        Dim delimArray(0) As Char
        delimArray(0) = ","c
        string_array = input.Split(delimArray)

        Return string_array
    End Function

    Public ReadOnly Property Appointments() As ScheduleAppointmentCollection
        Get
            Return Schedule1.Appointments
        End Get
    End Property

    Public Sub Init()

        Log.Debug("MessageSearchForm L1")
        Panel1.Visible = False
        ' The mailbox box is disabled, so its text always comes from the UserResource set at the
        ' end of Init.
        mailbox.Enabled = False

        Log.Debug("MessageSearchForm L2")
        Schedule1.Date = Now()

        ' Without Exchange the selected user is forced to cloud mode, which decides below which
        ' credentials fill the boxes.
        If NoExchange Then
            If gSettings.mySelected_user.IsCloudUser = False Then
                gSettings.mySelected_user.IsCloudUser = True
            End If
        End If

        Try
            ' With no access group configured, credentials are filled directly: cloud users get
            ' the stored cloud values passed through PassWord_EnCrypt, and others get the user,
            ' password and domain from hk.
            If String.IsNullOrEmpty(gSettings.hk.AllowEMailAccessGroup) Then

                Log.Debug("MessageSearchForm L3")

                If gSettings.mySelected_user.IsCloudUser Then
                    Dim c As New CryptEncrypt
                    username.Text = c.PassWord_EnCrypt(mySettingsOof.INI_CloudServerUser)
                    password.Text = c.PassWord_EnCrypt(mySettingsOof.INI_CloudServerPass)
                    domain.Text = mySettingsOof.INI_CloudServerDomain
                Else
                    username.Text = gSettings.hk.User
                    password.Text = gSettings.hk.Password
                    domain.Text = gSettings.hk.Domain
                End If

            Else

                Log.Debug("MessageSearchForm L4")

                Dim groupList As List(Of String)

                ' The login name "admin" is resolved through the Windows account name instead, in
                ' any letter case.
                If strLoggedInUser.ToLower = "admin" Then
                    groupList = myADcontroller.GetUserMemberOf(Environment.UserName)
                    groupList.Sort()
                Else
                    groupList = myADcontroller.GetUserMemberOf(strLoggedInUser)
                    groupList.Sort()
                End If

                Log.Debug("MessageSearchForm L5")
                Dim validAdGroupFound As Boolean = False
                ' Group names are compared case-insensitively, and the first match fills the
                ' credentials and stops the loop.
                For Each s1 As String In groupList
                    If gSettings.hk.AllowEMailAccessGroup.ToLower = s1.ToLower Then
                        validAdGroupFound = True
                        If gSettings.mySelected_user.IsCloudUser Then
                            Dim c As New CryptEncrypt
                            username.Text = c.PassWord_EnCrypt(mySettingsOof.INI_CloudServerUser)
                            password.Text = c.PassWord_EnCrypt(mySettingsOof.INI_CloudServerPass)
                            domain.Text = mySettingsOof.INI_CloudServerDomain
                        Else
                            username.Text = gSettings.hk.User
                            password.Text = gSettings.hk.Password
                            domain.Text = gSettings.hk.Domain
                        End If

                        Exit For
                    End If
                Next

                Log.Debug("MessageSearchForm L6")
                ' With no matching group the credentials stay empty. The options panel opens, and
                ' checking useWIA fires its CheckedChanged handler, which disables the three
                ' credential boxes.
                If Not validAdGroupFound Then
                    Panel1.Visible = True
                    useWIA.Checked = True
                End If

            End If
        Catch ex As Exception
            ' Lookup failures are only logged at debug level, and Init goes on with whatever the
            ' boxes hold.
            Log.Debug("MessageSearchForm ex1: " & ex.ToString)

        End Try

        ' SetLanguage runs before this. For English it sets tbCat and tbDays to fixed values,
        ' and tbCat is then set from the configuration.
        Call SetLanguage()
        tbCat.Text = gSettings.hk.HideCategoryMail
        tbCat.Enabled = False
        Log.Debug("userressource")
        _resource = New UserResource(gSettings.mySelected_user)
        Log.Debug("_resource.GetReadUserMailbox")
        mailbox.Text = _resource.GetReadUserMailbox()
    End Sub

    Private Sub SetLanguage()
        ' Any language setting beginning with "en", in any case, selects English. The German
        ' branch leaves label1 to Label3, tbCat and tbDays at their designer values.
        If mySettingsOof.INI_StartUpLanguage.ToLower.StartsWith("en", StringComparison.InvariantCultureIgnoreCase) Then
            Text = "Show Appointments"
            Button2.Text = "Weekview (7)"
            Button3.Text = "Workweek (5)"
            label1.Text = "Mailbox URL:"
            Label2.Text = "Days +/-:"
            Label3.Text = "Hide Category:"
            label5.Text = "Domain:"
            passwordLabel.Text = "Password:"
            searchButton.Text = "Show"
            tbCat.Text = "456"
            tbDays.Text = "30"
            UiButton1.Text = "Dayview"
            UiButton2.Text = "Monthview"
            usernameLabel.Text = "User:"
            useWIA.Text = "Windows integrated authentication"

        Else
            Text = "Termine Anzeigen"
            Button2.Text = "Wochenansicht (7)"
            Button3.Text = "Arbeitswoche (5)"
            label5.Text = "Domäne:"
            passwordLabel.Text = "Passwort:"
            searchButton.Text = "Anzeigen"
            UiButton1.Text = "Tagesansicht"
            UiButton2.Text = "Monatsansicht"
            usernameLabel.Text = "Benutzer:"
            useWIA.Text = "Windows Integrierte Authentifizierung"
        End If
    End Sub

    ''' <summary>
    ''' The credential boxes are editable only while integrated authentication is off. ShowDates
    ''' still reads the password and domain boxes either way.
    ''' </summary>
    Private Sub useWIA_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles useWIA.CheckedChanged
        If useWIA.Checked Then
            username.Enabled = False
            password.Enabled = False
            domain.Enabled = False
        Else
            username.Enabled = True
            password.Enabled = True
            domain.Enabled = True
        End If
    End Sub

    Private Sub btnMore_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnMore.Click
        Panel1.Visible = Not Panel1.Visible
    End Sub

    Private Sub Schedule1_AppointmentDoubleClick(ByVal sender As Object, ByVal e As Janus.Windows.Schedule.AppointmentEventArgs) Handles Schedule1.AppointmentDoubleClick
        ' Copying back happens only in mode 1 and only while fDateEdit exists, and the form then
        ' closes. In any other case a double-click does nothing.
        If _setmode = 1 Then
            If Not fDateEdit Is Nothing Then
                fDateEdit.jsccStartDate.Value = e.Appointment.StartTime
                fDateEdit.jsccEndDate.Value = e.Appointment.EndTime
                fDateEdit.tbnotesXtnd.Text = e.Appointment.Description
                Me.Close()
            End If
        End If

    End Sub

    ''' <summary>
    ''' Each of these four buttons switches Schedule1 to one view: Button3 to work week, UiButton1
    ''' to day, Button2 to week and UiButton2 to month.
    ''' </summary>
    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        Schedule1.View = Janus.Windows.Schedule.ScheduleView.Workweek
    End Sub

    Private Sub UiButton1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UiButton1.Click
        Schedule1.View = Janus.Windows.Schedule.ScheduleView.Day
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Schedule1.View = Janus.Windows.Schedule.ScheduleView.Week
    End Sub

    Private Sub UiButton2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UiButton2.Click
        Schedule1.View = Janus.Windows.Schedule.ScheduleView.Month
    End Sub
End Class
