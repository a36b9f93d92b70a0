' Holds one shared OleDb connection for the module and uses it to read and update an import table,
' run schema migrations on Preferences and related tables, and delete rows by user. ConnectDb must
' run first: it stores the connection string and builds the connection object, which GetConnection
' then opens on demand and returns to the local queries. FinishImport drives the import.
' HandleAppointments reads every unimported [OoF-Import] row into UserPropertiesInfo objects, each
' one is created as an appointment through gSettings.cWS, and its row is then updated through a
' connection from connProvider. MakeDataBaseUpdate reads DBVersion from Preferences row 1 and
' applies the schema steps in order, writing the new version after each step.
Imports System.Data.OleDb
Imports System.Windows.Forms
Imports NLog

Module OofDb


    ''' <summary>
    ''' Set only by ConnectDb and kept alongside the connection object built from it.
    ''' </summary>
    Private _connString As String
    Private Log As Logger = LogManager.GetCurrentClassLogger()

    ''' <summary>
    ''' Builds the connection without opening it. An invalid string throws from the OleDbConnection
    ''' constructor and is rethrown to the caller unchanged. Calling this again replaces the shared
    ''' connection object.
    ''' </summary>
    Sub ConnectDb(connectionString As String)
        _connString = connectionString
        Try
            _connection = New OleDbConnection(_connString)
        Catch ex As Exception
            Throw
        End Try

    End Sub


    ''' <summary>
    ''' Shared by every query run through GetConnection. It is Nothing until ConnectDb has run, so
    ''' calling GetConnection before then fails.
    ''' </summary>
    Private _connection As OleDbConnection

    ''' <summary>
    ''' Opens lazily: any state other than Open triggers Open. The same object is returned every
    ''' time, so callers must not dispose it.
    ''' </summary>
    Public Function GetConnection() As OleDbConnection

        If _connection.State <> ConnectionState.Open Then
            _connection.Open()
        End If
        Return _connection
    End Function

    Public Function GetIdentity() As Integer
        Try
            Dim cn As New OleDbCommand("SELECT @@IDENTITY", GetConnection)
            If cn.ExecuteScalar IsNot DBNull.Value Then
                Return CInt(cn.ExecuteScalar)
            Else
                Return 0
            End If
        Catch ex As Exception
            Log.Debug("MBox GetIdentity oofdb")
            MessageBox.Show(ex.ToString)
            Return 0
        End Try
    End Function

    ''' <summary>
    ''' Always returns True, because failures are only logged or shown. An exception outside the
    ''' inner Try blocks, such as a failed row update, ends the loop. The remaining rows stay with
    ''' imported=False and are picked up again on the next call.
    ''' </summary>
    Public Function FinishImport() As Boolean

        Log.Debug("Start Finsih Import")
        Try
            ' Rebuilt on every call from the current gSettings.hk values.
            myADcontroller = New AdController(gSettings.hk.Domain, gSettings.hk.User, gSettings.hk.Password, gSettings.hk.ExchangeServer, "")
            Log.Debug("ADC Initialized")

            Dim appointments As List(Of UserPropertiesInfo)
            ' HandleAppointments returns Nothing when its query fails. Reading Count then throws
            ' into the outer Catch, so nothing is imported on that run.
            appointments = HandleAppointments()
            Log.Debug("Appointment-Count: {0}", appointments.Count)
            For x = 0 To appointments.Count - 1
                Log.Debug("Handle: {0} -of- {1}", x + 1, appointments.Count)
                Dim appointment As UserPropertiesInfo = appointments(x)
                Log.Debug("Appointment: {0} {1} {2}", appointment.SAMAccountName, appointment.From, appointment.To)

                'continue with the create-appointment

                'first: establish the email-address of our current user
                If gSettings.cWS Is Nothing Then

                    ' Created once and reused for later appointments and later calls while
                    ' gSettings.cWS stays set.
                    gSettings.cWS = New clsWebService(gSettings.hk, False)

                End If
                ' Rows whose account is not found or has no mail are only logged. They keep
                ' imported=False and are tried again on every later run.
                Dim xUser As OofUser = UserFromAnyWhere.Instance().GetUserBysAmAccountName(appointment.SAMAccountName)

                If xUser IsNot Nothing Then
                    If Not String.IsNullOrEmpty(xUser.Mail) Then
                        appointment.eMail = xUser.Mail
                        Dim mID As String
                        ' An empty or Nothing id means no appointment was created, and the row is
                        ' then left untouched.
                        mID = gSettings.cWS.Service_Appointment_Create(appointment, Nothing)
                        If Not String.IsNullOrEmpty(mID) Then
                            Try
                                ' Overwritten for each appointment, so after the loop it holds the
                                ' last user that got an appointment.
                                gSettings.mySelected_user = xUser
                                Dim Resource As New UserResource(gSettings.mySelected_user)
                                Dim OOFR As New clsOoFReplacement

                                ' Both operands of And are always evaluated. The public-folder
                                ' entry is written only when SetPublic is on, AppointmentType is
                                ' not 2 and a public folder is set. For example, type 2 with
                                ' SetPublic on skips this block but can still reach the
                                ' local-folder entry below.
                                If (gSettings.hk.SetPublic And (appointment.AppointmentType <> 2)) AndAlso gSettings.hk.PublicFolder <> String.Empty Then

                                    ' The entry text is PublicText run through ReplaceTxTVariable,
                                    ' followed by the notes in square brackets. For example, notes
                                    ' "Holiday" give the replaced text followed by " [Holiday]".
                                    Dim sn2 As String = OOFR.ReplaceTxTVariable(gSettings.mySelected_user, gSettings.hk.PublicText,
                                                                                True, gSettings.hk)
                                    Try
                                        ' A failure here shows a message and carries on, so the
                                        ' local entry and the table updates still run.
                                        Resource.DateToPublicFolder2010(mID, appointment.From, appointment.To,
                                                                        sn2 & " [" & appointment.Notes & "]",
                                                                        appointment.OutOfOffice, globalRecurrence,
                                                                        appointment.UserTimezone)
                                    Catch ex As Exception
                                        Log.Debug("MBox 183: " + ex.ToString)
                                        MessageBox.Show(clr(gSettings.UserLanguage).ReturnLngString(clsLanguageStringContainer.LngString.CouldNotSetInPublic), clr(gSettings.UserLanguage).ReturnLngString(clsLanguageStringContainer.LngString.ErrorInfo), MessageBoxButtons.OK, MessageBoxIcon.Error)
                                    End Try
                                End If

                                ' Independent of the public-folder branch, so one appointment can
                                ' get both entries.
                                If gSettings.hk.SetLocal Then

                                    ' Also built from PublicText, so the local entry carries the
                                    ' same text as the public one.
                                    Dim sn2 As String = OOFR.ReplaceTxTVariable(gSettings.mySelected_user, gSettings.hk.PublicText,
                                                                                True, gSettings.hk)
                                    Try
                                        Resource.DateToLocalFolder2010(String.Empty, mID, appointment.From,
                                                                       appointment.To, sn2 & " [" & appointment.Notes & "]",
                                                                       String.Empty, appointment.OutOfOffice,
                                                                       globalRecurrence, appointment.UserTimezone)
                                    Catch ex As Exception
                                        Log.Debug("MBox 184")
                                        MessageBox.Show(clr(gSettings.UserLanguage).ReturnLngString(clsLanguageStringContainer.LngString.CouldNotSetInPersonal), clr(gSettings.UserLanguage).ReturnLngString(clsLanguageStringContainer.LngString.ErrorInfo), MessageBoxButtons.OK, MessageBoxIcon.Error)
                                    End Try
                                End If
                            Catch ex As Exception
                            End Try

                            ' Runs once the service has returned an id, whether or not the folder
                            ' entries succeeded, and uses connProvider's connection rather than
                            ' the module's. OleDb binds ? placeholders by position, so
                            ' AddWithValue order must match the order in the SQL: GUID first, then
                            ' ID.
                            Dim cn As New OleDbCommand()
                            cn.Connection = connProvider.GetConnection()
                            ' Stores the created id in [GUID], linking the row to its appointment.
                            cn.CommandText = "Update [OoF-Import] Set [GUID]=? WHERE ID =?"
                            cn.Parameters.AddWithValue("?", mID)
                            ' ExchangeID holds the table's Id read by HandleAppointments,
                            ' converted back to an integer here.
                            cn.Parameters.AddWithValue("?", CInt(appointment.ExchangeID))
                            cn.ExecuteNonQuery()
                            ' Cleared before reuse, because a leftover parameter would bind to the
                            ' single ? of the next statement.
                            cn.Parameters.Clear()
                            ' Marking the row imported drops it from the next HandleAppointments
                            ' query. If the GUID update throws, the loop ends and this flag stays
                            ' False.
                            cn.CommandText = "Update [OoF-Import] Set [imported]=True WHERE ID =?"
                            cn.Parameters.AddWithValue("?", CInt(appointment.ExchangeID))
                            cn.ExecuteNonQuery()
                        End If
                    Else
                        Log.Debug(String.Format("ERROR: Xuser {0} Mail is empty -  Check Active Directory for its account", appointment.SAMAccountName))
                    End If
                Else
                    Log.Debug(String.Format("ERROR: Xuser {0} is nothing -  Check Active Directory for its account", appointment.SAMAccountName))
                End If
            Next

        Catch ex As Exception

            Log.Debug($"FinishImport {ex.Message}")

        End Try


        Log.Debug("End Finsih Import")
        Return True
    End Function


    ''' <summary>
    ''' Reads every [OoF-Import] row with imported=False, ordered by account and then start date, so
    ''' each user's entries arrive together in date order. Returns Nothing if the query fails and an
    ''' empty list if no rows are pending.
    ''' </summary>
    Private Function HandleAppointments() As List(Of UserPropertiesInfo)
        Dim myAppointmentList As New List(Of UserPropertiesInfo)

        Dim cn As New OleDbCommand

        cn.CommandText = "SELECT * FROM [OoF-Import] WHERE [imported]=False Order by sAMAccountName, ooffrom"

        cn.Connection = GetConnection()
        Dim dAten As OleDbDataReader

        Try
            dAten = cn.ExecuteReader()
        Catch ex As Exception
            Log.Debug("ERROR: " & ex.Message)
            Exit Function
        End Try

        Try
        ' The Finally closes the reader even if a column read throws. Such a throw reaches the
        ' caller, which in FinishImport ends the import.
        While dAten.Read()

            Dim u As New UserPropertiesInfo

            ' This Id is the key FinishImport uses in its WHERE clause when it marks the row.
            u.ExchangeID = auslesen(dAten("Id"))
            ' The typed getters (GetInt32, GetDateTime, GetBoolean) throw on DBNull. extSend,
            ' AppointmentType, ooffrom, oofto, ToMeToo, fwdInfoOnly and OutOfOffice must therefore
            ' be filled in every pending row.
            u.ExtSend = dAten.GetInt32(dAten.GetOrdinal("extSend"))
            u.AppointmentType = dAten.GetInt32(dAten.GetOrdinal("AppointmentType"))
            u.SAMAccountName = auslesen(dAten("sAMAccountName"))
            u.From = dAten.GetDateTime(dAten.GetOrdinal("ooffrom"))
            u.To = dAten.GetDateTime(dAten.GetOrdinal("oofto"))
            u.Forward = auslesen(dAten("forward"))
            u.ForwardDGN = auslesen(dAten("forwardDGN"))
            u.ForwardDGN = u.ForwardDGN.Replace("-GravisZeichen-", "'") ' bad, may go away for future updates - but avoid strings with '' quoted values
            u.Notes = auslesen(dAten("Notes"))
            u.NoteXtnd = auslesen(dAten("NoteXtnd"))
            u.ToMeToo = dAten.GetBoolean(dAten.GetOrdinal("ToMeToo"))
            u.ForwardInfoOnly = dAten.GetBoolean(dAten.GetOrdinal("fwdInfoOnly"))
            u.Category = auslesen(dAten("Category"))
            u.CategoryID = ZahlAuslesen(dAten("Categoryid"))
            u.OutOfOffice = dAten.GetBoolean(dAten.GetOrdinal("OutOfOffice"))
            u.TFrom = auslesen(dAten("tfrom"))
            u.TTo = auslesen(dAten("tto"))
            u.Template = auslesen(dAten("template"))

            myAppointmentList.Add(u)
        End While
        Finally
            dAten.Close()
        End Try
        Return myAppointmentList

    End Function

    ''' <summary>
    ''' Reads DBVersion from Preferences row 1 and returns 0 when no row is found. A failed query
    ''' shows the exception and returns 0 through Exit Function.
    ''' </summary>
    Function GetDBVersion() As Integer
        Dim cn As New OleDbCommand
        Dim sDBVersion As Integer

        cn.CommandText = "SELECT * FROM Preferences WHERE id=1"
        cn.Connection = GetConnection()
        Dim dAten As OleDbDataReader

        Try
            dAten = cn.ExecuteReader()
        Catch ex As Exception
            Log.Debug("MBox GetDBVersion oofdb")
            MessageBox.Show(ex.ToString)
            Exit Function
        End Try

        While dAten.Read()

            sDBVersion = ZahlAuslesen(dAten("DBVersion"))


        End While
        dAten.Close()

        Return sDBVersion

    End Function

    ''' <summary>
    ''' Migrates the schema from the stored DBVersion. Every block after the first runs for all
    ''' versions at or below its own, so a database at version 3 runs the blocks for 3 through 10
    ''' and ends at 11. Each step writes its new version last, so a failure stops the chain with the
    ''' last completed version stored. A version of 0, as when row 1 is missing, skips the first
    ''' block but runs every later one.
    ''' </summary>
    Sub MakeDataBaseUpdate()
        Try
            Dim cn As New OleDbCommand
            Dim sDBVersion As Integer

            cn.CommandText = "SELECT * FROM Preferences WHERE id=1"
            cn.Connection = connProvider.GetConnection()
            Dim dAten As OleDbDataReader

            Try
                dAten = cn.ExecuteReader()
            Catch ex As Exception
                Log.Error("MBox MakeDataBaseUpdate oofdb 1: " & ex.ToString)
                Exit Sub
            End Try

            Dim adminpass As String = String.Empty

            ' Adminpass is kept for the step at version 7, which writes it back.
            While dAten.Read()

                sDBVersion = ZahlAuslesen(dAten("DBVersion"))
                adminpass = auslesen(dAten("Adminpass"))
                auslesen(dAten("PassWord"))
            End While
            dAten.Close()

            ' Only exactly version 1 gets this step. The later blocks use <= so that they chain.
            If sDBVersion = 1 Then
                Try

                    cn.Connection = connProvider.GetConnection()
                    cn.CommandText = "ALTER TABLE Preferences ADD COLUMN SetPublic BIT"
                    cn.ExecuteNonQuery()
                    cn.CommandText = "Alter Table Preferences ADD COLUMN Publicfolder TEXT(255) NULL"
                    cn.ExecuteNonQuery()
                    cn.CommandText = "Alter Table Preferences ADD COLUMN PublicText TEXT(255) NULL"
                    cn.ExecuteNonQuery()
                    ' Sets the default PublicText template in the same statement that moves the
                    ' version to 2.
                    cn.CommandText = "Update Preferences Set dbVersion= 2, PublicText = '@@sn, @@givenName' WHERE id = 1"
                    cn.ExecuteNonQuery()
                Catch ex As Exception
                    Log.Error("MBox MakeDataBaseUpdate oofdb 2: " & ex.ToString)
                    Exit Sub
                End Try
            End If
            If sDBVersion <= 2 Then
                Try

                    cn.Connection = connProvider.GetConnection()
                    cn.CommandText = "ALTER TABLE Users ADD COLUMN ShowFwdPnl BIT"
                    cn.ExecuteNonQuery()

                    cn.CommandText = "Alter Table Users ADD COLUMN ShowDateBtn BIT"
                    cn.ExecuteNonQuery()

                    cn.CommandText = "Alter Table Users ADD COLUMN ShowHideGrpMnu BIT"
                    cn.ExecuteNonQuery()

                    cn.CommandText = "Alter Table Users ADD COLUMN ShowOnlyThisGrp TEXT(255) NULL"
                    cn.ExecuteNonQuery()

                    cn.CommandText = "Alter Table UserProperties ADD COLUMN fwdInfoOnly BIT"
                    cn.ExecuteNonQuery()

                    cn.CommandText = "Update Preferences Set dbVersion= 3 WHERE id = 1"
                    cn.ExecuteNonQuery()

                Catch ex As Exception
                    Log.Error("MBox MakeDataBaseUpdate oofdb 3: " & ex.ToString)
                    Exit Sub
                End Try
            End If

            If sDBVersion <= 3 Then
                Try


                    cn.Connection = connProvider.GetConnection()
                    cn.CommandText = "ALTER TABLE Preferences ADD COLUMN SetLocal BIT"
                    cn.ExecuteNonQuery()
                    cn.CommandText = "ALTER TABLE UserProperties ADD COLUMN givenName Text(255)"
                    cn.ExecuteNonQuery()
                    cn.CommandText = "ALTER TABLE UserProperties ADD COLUMN sn Text(255)"
                    cn.ExecuteNonQuery()

                    cn.CommandText = "Update Preferences Set dbVersion= 4 WHERE id = 1"
                    cn.ExecuteNonQuery()

                Catch ex As Exception
                    Log.Error("MBox MakeDataBaseUpdate oofdb 4: " & ex.ToString)
                    Exit Sub
                End Try
            End If

            If sDBVersion <= 4 Then
                Try

                    cn.Connection = connProvider.GetConnection()
                    cn.CommandText = "ALTER TABLE Preferences ADD COLUMN CreateDateOnSave BIT"
                    cn.ExecuteNonQuery()

                    cn.CommandText = "Update Preferences Set CreateDateOnSave = True WHERE id = 1"
                    cn.ExecuteNonQuery()


                    cn.CommandText = "Update Preferences Set dbVersion= 5 WHERE id = 1"
                    cn.ExecuteNonQuery()

                Catch ex As Exception
                    Log.Error("MBox MakeDataBaseUpdate oofdb 5: " & ex.ToString)
                    Exit Sub
                End Try
            End If

            ' This step and the next have no Try of their own. A failure is caught by the outer
            ' Catch and logged under the general message, and the version keeps its last written
            ' value.
            If sDBVersion <= 5 Then
                cn.Connection = connProvider.GetConnection()
                cn.CommandText = "Create Table ADGroupUser(ID COUNTER)"
                cn.ExecuteNonQuery()

                cn.CommandText = "Alter Table ADGroupUser ADD COLUMN ADGroup TEXT(255) NULL"
                cn.ExecuteNonQuery()

                cn.CommandText = "Alter Table ADGroupUser ADD COLUMN ADUser TEXT(255) NULL"
                cn.ExecuteNonQuery()

                cn.CommandText = "Update Preferences Set dbVersion= 6 WHERE id = 1"
                cn.ExecuteNonQuery()

            End If

            If sDBVersion <= 6 Then
                cn.Connection = connProvider.GetConnection()
                cn.CommandText = "Alter Table UserProperties ADD Category TEXT(255) NULL"
                cn.ExecuteNonQuery()

                cn.CommandText = "Alter Table UserProperties ADD COLUMN OutOfOffice BIT"
                cn.ExecuteNonQuery()

                ' -1 is the stored True value for a BIT column, so every existing row is set to
                ' out of office.
                cn.CommandText = "Update UserProperties Set OutOfOffice = -1 "
                cn.ExecuteNonQuery()


                cn.CommandText = "Update Preferences Set dbVersion= 7 WHERE id = 1"
                cn.ExecuteNonQuery()
            End If

            ' The Adminpass value read earlier is passed through PassWord_Crypt and written back
            ' as a parameter. A Nothing result is stored as an empty string.
            If sDBVersion <= 7 Then
                Try
                    Dim u As New CryptEncrypt
                    Dim x As String = String.Empty
                    x = adminpass
                    x = u.PassWord_Crypt(x)

                    cn.Connection = connProvider.GetConnection()
                    cn.CommandText = "Update Preferences Set Adminpass=? WHERE id = 1"
                    cn.Parameters.AddWithValue("?", If(x, String.Empty))
                    cn.ExecuteNonQuery()
                    ' Cleared because cn is reused for the version update, which has no
                    ' placeholder.
                    cn.Parameters.Clear()

                    cn.CommandText = "Update Preferences Set dbVersion= 8 WHERE id = 1"
                    cn.ExecuteNonQuery()

                Catch ex As Exception
                    Log.Error("MBox MakeDataBaseUpdate oofdb 6: " & ex.ToString)
                    Exit Sub
                End Try
            End If

            If sDBVersion <= 8 Then
                Try

                    cn.Connection = connProvider.GetConnection()
                    cn.CommandText = "ALTER TABLE Preferences ADD COLUMN [Multiserver] BIT"
                    cn.ExecuteNonQuery()

                    cn.CommandText = "Update Preferences Set Multiserver = 0 WHERE id = 1"
                    cn.ExecuteNonQuery()

                    cn.CommandText = "ALTER TABLE Preferences ADD COLUMN DFormatStr Text(255)"
                    cn.ExecuteNonQuery()

                    ' Gives the existing row a day.month.year pattern as its date format.
                    cn.CommandText = "Update Preferences Set DFormatStr = 'dd.MM.yyyy'WHERE id = 1"
                    cn.ExecuteNonQuery()


                    cn.CommandText = "Update Preferences Set dbVersion= 9 WHERE id = 1"
                    cn.ExecuteNonQuery()

                Catch ex As Exception
                    Log.Error("MBox MakeDataBaseUpdate oofdb 7: " & ex.ToString)
                    Exit Sub
                End Try
            End If

            If sDBVersion <= 9 Then
                Try

                    cn.Connection = connProvider.GetConnection()
                    ' NOT NULL DEFAULT false lets the column be added to a table that already has
                    ' rows.
                    cn.CommandText = "ALTER TABLE Preferences ADD COLUMN AllowEMailAccess YESNO NOT NULL DEFAULT false"
                    cn.ExecuteNonQuery()

                    cn.CommandText = "ALTER TABLE Preferences ADD COLUMN AllowEMailAccessGroup Text(255)"
                    cn.ExecuteNonQuery()

                    cn.CommandText = "Update Preferences Set dbVersion= 10 WHERE id = 1"
                    cn.ExecuteNonQuery()

                Catch ex As Exception
                    Log.Error("MBox MakeDataBaseUpdate oofdb 8: " & ex.ToString)
                    Exit Sub
                End Try
            End If

            If sDBVersion <= 10 Then
                Try

                    cn.Connection = connProvider.GetConnection()
                    cn.CommandText = "ALTER TABLE Preferences ADD COLUMN AllowWorkflow YESNO NOT NULL DEFAULT false"
                    cn.ExecuteNonQuery()

                    cn.CommandText = "Update Preferences Set dbVersion= 11 WHERE id = 1"
                    cn.ExecuteNonQuery()

                Catch ex As Exception
                    Log.Error("MBox MakeDataBaseUpdate oofdb 9: " & ex.ToString)
                    Exit Sub
                End Try
            End If

        Catch ex As Exception
            Log.Error("MakeDataBaseUpdate COMPLETE FUNCTION TRY: " & ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Builds a command on the shared connection with one positional ? parameter per argument, in
    ''' order. A Nothing argument is bound as an empty string, not DBNull.
    ''' </summary>
    Private Function BuildCommand(ByVal format As String, ByVal ParamArray args() As Object) As OleDbCommand
        Dim cmd As New OleDbCommand(format, GetConnection)
        For Each arg As Object In args
            cmd.Parameters.AddWithValue("?", If(arg, String.Empty))
        Next
        Return cmd
    End Function

    ''' <summary>
    ''' Disposes the command after running it but leaves the shared connection open. Returns the
    ''' number of affected rows.
    ''' </summary>
    Private Function ExcecuteNonQuery(ByVal format As String, ByVal ParamArray args() As Object) As Integer
        Using CMD As OleDbCommand = BuildCommand(format, args)

            Return CMD.ExecuteNonQuery()

        End Using
    End Function

    ''' <summary>
    ''' Deletes every ToofUsers row whose Users column equals the given string. Nothing is bound as
    ''' an empty string by BuildCommand.
    ''' </summary>
    Public Sub DeleteToffByUsers(users As String)
        ExcecuteNonQuery("Delete * FROM ToofUsers WHERE Users=?", users)
    End Sub


End Module
