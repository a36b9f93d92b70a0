' A Windows Forms dialog that adds or edits one row of the shared users table
' gSettings.hk.UsersTable and then sends the whole table to
' gSettings.cWS.Service_UsersTable_Create. The caller sets Addmode, and in edit mode SelectedUser,
' before the form loads. Load either fills the controls from the matching row or sets defaults for
' a new user. OK then runs newr or edit. Each of these builds a fresh UsersTableReader from the
' controls, removes the first existing row for that user, appends the new row and saves.
Imports System.ComponentModel.DataAnnotations
Imports NLog

Public Class frmUserAddEdit

    ''' <summary>
    ''' Used only in the two Catch blocks, to tag which error box was shown.
    ''' </summary>
    Private Log As Logger = LogManager.GetCurrentClassLogger()
    ''' <summary>
    ''' Filled from the address-list dialog in bnSelectUser. Only its Mail is read, as the key for
    ''' the user lookup.
    ''' </summary>
    Property SelectedGALUser As GALUser

    Private _SelectedUser As OofUser

    ''' <summary>
    ''' In add mode this is set by bnSelectUser, or built by newr for a "$memberof=" alias. In edit
    ''' mode Load reads its Mail and Login to find the row to show.
    ''' </summary>
    Property SelectedUser() As OofUser
        Get
            Return Me._SelectedUser
        End Get
        Set(ByVal value As OofUser)
            Me._SelectedUser = value
        End Set
    End Property

    ''' <summary>
    ''' Read by both Load and cmdOK_Click, so it must be set before the form is shown.
    ''' </summary>
    Public Addmode As Boolean = False
    Public Sub New()

        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()

        ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.

    End Sub

    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click

        Me.Close()

    End Sub
    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click

        If Addmode Then
            newr()
        Else
            edit()
        End If

    End Sub

    ''' <summary>
    ''' Returns True after a save, and also when the user declines to overwrite an existing row.
    ''' Returns False when no user was chosen or an exception occurred.
    ''' </summary>
    Public Function newr() As Boolean

        Try

            ' Unlike edit, add mode tests the alias box. For example, an alias "$memberOf=Sales"
            ' becomes a placeholder user whose Login and Mail are both that text, so the row's
            ' Usr_id equals the alias.
            If Not tbAlias.Text.ToLower.StartsWith("$memberof=") Then
                If SelectedUser Is Nothing Then
                    MessageBox.Show(clr(gSettings.UserLanguage).ReturnLngString(clsLanguageStringContainer.LngString.UserNotFound), clr(gSettings.UserLanguage).ReturnLngString(clsLanguageStringContainer.LngString.ErrorInfo), MessageBoxButtons.OK, MessageBoxIcon.Hand)

                    Return False
                End If

            Else

                Me.SelectedUser = New OofUser(tbAlias.Text)
                Me.SelectedUser.Login = tbAlias.Text
                Me.SelectedUser.Mail = tbAlias.Text

            End If

            For i As Integer = 0 To gSettings.hk.UsersTable.Count - 1
                If gSettings.hk.UsersTable(i).Usr_id.ToLower = SelectedUser.Mail.ToLower Then
                    ' Answering No closes the dialog with the table untouched.
                    If MessageBox.Show(clr(gSettings.UserLanguage).ReturnLngString(clsLanguageStringContainer.LngString.UserAlreadyExists) & ". " & clr(gSettings.UserLanguage).ReturnLngString(clsLanguageStringContainer.LngString.sDeleteQuery), clr(gSettings.UserLanguage).ReturnLngString(clsLanguageStringContainer.LngString.MsgQuestion), MessageBoxButtons.YesNo) = Windows.Forms.DialogResult.No Then

                        Me.Close()

                        Return True
                    End If

                    gSettings.hk.UsersTable.RemoveAt(i)
                    Exit For
                End If
            Next

            'Add User to User table
            Dim tmp As New UsersTableReader

            'idUser
            tmp.Usr_id = SelectedUser.Mail
            'Username
            tmp.Username = SelectedUser.Login

            tmp.UserAlias = tbAlias.Text
            ' An empty alias falls back to the login name.
            If String.IsNullOrEmpty(tmp.UserAlias) Then
                tmp.UserAlias = tmp.Username
            End If
            'Language
            tmp.Language = cbLanguage.Text
            'Show forwardbutton
            tmp.ShowForwardPanel = CheckBox1.Checked
            tmp.ShowDateButton = CheckBox2.Checked
            'IsAdmin
            tmp.bUserIsAdmin = cbUserIsAdmin.Checked
            ' The semicolon-separated group list is stored exactly as typed.
            tmp.ShowOnlyThisGrp = txtGroups.Text

            'add new user to UserTable
            gSettings.hk.UsersTable.Add(tmp)

            'save the UserTable
            gSettings.cWS.Service_UsersTable_Create(gSettings.hk.UsersTable)
            Me.Close()
            Return True
        Catch ex As Exception
            ' The number in the text distinguishes this error from the one in edit.
            Log.Debug("MBox 115")
            MessageBox.Show(ex.Message)
            Return False
        End Try

    End Function
    ''' <summary>
    ''' The user is resolved again from the user box rather than from SelectedUser. The row is
    ''' matched by Usr_id first, then by Username. Because the old row is removed and a new one
    ''' appended, an edited user moves to the end of the table.
    ''' </summary>
    Public Function edit() As Boolean

        Try

            'Get User
            Dim tmpUser As OofUser = UserFromAnyWhere.Instance().GetUserBysAmAccountName(tbUser.Text)
            ' Here the "$memberof=" test reads the user box, and the placeholder is built from it,
            ' so a changed alias still finds the entry's row.
            If Not tbUser.Text.ToLower.StartsWith("$memberof=") Then
                If tmpUser Is Nothing Then
                    MessageBox.Show(clr(gSettings.UserLanguage).ReturnLngString(clsLanguageStringContainer.LngString.UserNotFound), clr(gSettings.UserLanguage).ReturnLngString(clsLanguageStringContainer.LngString.ErrorInfo), MessageBoxButtons.OK, MessageBoxIcon.Hand)

                    Return False
                End If

            Else

                tmpUser = New OofUser(tbUser.Text)
                tmpUser.Login = tbUser.Text
                tmpUser.Mail = tbUser.Text

            End If

            Dim UserAlreadyExistsInDb As Boolean = False
            For i As Integer = 0 To gSettings.hk.UsersTable.Count - 1
                If gSettings.hk.UsersTable(i).Usr_id.ToLower = tmpUser.Mail.ToLower Then

                    gSettings.hk.UsersTable.RemoveAt(i)
                    UserAlreadyExistsInDb = True
                    Exit For
                End If
            Next
            ' The Username fallback finds a row whose Usr_id differs from the resolved Mail but
            ' whose Username matches the Login. If neither match hits, the row is simply appended,
            ' just as in add mode.
            If Not UserAlreadyExistsInDb Then

                For i As Integer = 0 To gSettings.hk.UsersTable.Count - 1
                    If gSettings.hk.UsersTable(i).Username.ToLower = tmpUser.Login.ToLower Then

                        gSettings.hk.UsersTable.RemoveAt(i)
                        UserAlreadyExistsInDb = True
                        Exit For
                    End If
                Next

            End If
            'Add User to User table
            Dim tmp As New UsersTableReader

            'idUser

            tmp.Usr_id = tbUser.Text
            If (tmpUser IsNot Nothing) Then
                tmp.Usr_id = tmpUser.Mail
            End If

            'Username
            tmp.Username = tmpUser.Login

            tmp.UserAlias = tbAlias.Text
            If String.IsNullOrEmpty(tmp.UserAlias) Then
                tmp.UserAlias = tmp.Username
            End If
            'Language
            tmp.Language = cbLanguage.Text
            'Show forwardbutton
            tmp.ShowForwardPanel = CheckBox1.Checked
            tmp.ShowDateButton = CheckBox2.Checked
            'IsAdmin
            tmp.bUserIsAdmin = cbUserIsAdmin.Checked
            tmp.ShowOnlyThisGrp = txtGroups.Text

            'add new user to UserTable
            gSettings.hk.UsersTable.Add(tmp)

            'save the UserTable
            gSettings.cWS.Service_UsersTable_Create(gSettings.hk.UsersTable)
            Me.Close()
            Return True
        Catch ex As Exception
            Log.Debug("MBox 116")
            MessageBox.Show(ex.Message)
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Load adds the two language codes, then fills the controls. Edit mode disables user selection
    ''' so the row's key stays fixed.
    ''' </summary>
    Private Sub frmUserAddEdit_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load

        cbLanguage.Items.Add("DE")
        cbLanguage.Items.Add("EN")

        If Not Addmode Then
            'Edit User
            'Load User from selected user
            bnSelectUser.Enabled = False
            ' If no matching row is found, the controls receive this empty reader's default
            ' values.
            Dim Usr As New UsersTableReader
            If SelectedUser IsNot Nothing Then

                Dim bUserFound As Boolean = False
                For i As Integer = 0 To gSettings.hk.UsersTable.Count - 1

                    Dim tmpUsr = gSettings.hk.UsersTable.Item(i)

                    ' A row matches on either key, Usr_id equal to Mail or Username equal to
                    ' Login. These comparisons are case-sensitive, unlike the ToLower comparisons
                    ' used when saving.
                    If tmpUsr.Usr_id = SelectedUser.Mail Then
                        bUserFound = True
                    End If
                    If tmpUsr.Username = SelectedUser.Login Then
                        bUserFound = True
                    End If

                    If bUserFound Then

                        Usr = gSettings.hk.UsersTable.Item(i)

                        Exit For
                    End If
                Next

            End If
            'Set values from UserTable
            'Language
            cbLanguage.Text = Usr.Language
            'user alias
            tbAlias.Text = Usr.UserAlias
            'Show forwardbutton
            CheckBox1.Checked = Usr.ShowForwardPanel
            CheckBox2.Checked = Usr.ShowDateButton
            cbUserIsAdmin.Checked = Usr.bUserIsAdmin
            txtGroups.Text = Usr.ShowOnlyThisGrp
        Else
            'new User
            CheckBox1.Checked = True
            CheckBox2.Checked = True
            cbUserIsAdmin.Checked = False
            ' Index 0 is "DE", the first item added above.
            cbLanguage.SelectedIndex = 0
        End If

        ' SetLanguage changes only the captions, so it can run after the values are set.
        Call SetLanguage()

        Me.tbUser.Focus()

    End Sub
    ''' <summary>
    ''' English captions are set first, then overwritten with German when the startup language
    ''' starts with "de". The OK button keeps "OK" in both languages.
    ''' </summary>
    Private Sub SetLanguage()

        Me.Text = "User"
        Me.CheckBox1.Text = "Show Forward-Panel"
        Me.CheckBox2.Text = "Show Appointment-Panel"
        Me.cbUserIsAdmin.Text = "User is Admin"
        Me.cmdCancel.Text = "Cancel"
        Me.cmdOK.Text = "OK"
        Me.Label1.Text = "Groups to show: (use semicolon for separator)"

        Me.Label7.Text = "Language:"
        Me.Label9.Text = "User:"

        If mySettingsOof.INI_StartUpLanguage.ToLower.StartsWith("de", StringComparison.InvariantCultureIgnoreCase) Then
            Me.Text = "Benutzer"
            Me.CheckBox1.Text = "Weiterleitung anzeigen"
            Me.CheckBox2.Text = "Termine anzeigen (Panel)"
            Me.cbUserIsAdmin.Text = "Benutzer ist Admin"
            Me.cmdCancel.Text = "Abbrechen"
            Me.Label1.Text = "Gruppen anzeigen: (Semikolon als Trenner)"
            Me.Label7.Text = "Sprache:"
            Me.Label9.Text = "Benutzer:"
        End If

    End Sub
    ''' <summary>
    ''' UseOtherSelectionList chooses which address-list dialog is shown. If that dialog is
    ''' cancelled, SelectedGALUser keeps any earlier pick, and the code below still runs for it.
    ''' </summary>
    Private Sub bnSelectUser_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bnSelectUser.Click

        If UseOtherSelectionList Then

            Dim fram1 As New AdressListAD

            If fram1.ShowDialog() = Windows.Forms.DialogResult.OK Then
                SelectedGALUser = fram1.SelectedUser
            End If

        Else
            Dim fram1 As New AdressList
            If fram1.ShowDialog() = Windows.Forms.DialogResult.OK Then
                SelectedGALUser = fram1.SelectedUser
            End If
        End If


        If SelectedGALUser IsNot Nothing Then

            Me.Cursor = Cursors.WaitCursor
            ' DoEvents lets the wait cursor appear before the possibly slow directory lookup
            ' starts.
            Application.DoEvents()

            ' Without a mail address there is nothing to look up, so the cursor is restored and
            ' SelectedUser is left as it was.
            If String.IsNullOrEmpty(SelectedGALUser.Mail) Then
                Me.Cursor = Cursors.Default
                Application.DoEvents()
                Exit Sub
            End If

            ' The mail address is passed as the lookup key to GetUserBysAmAccountName.
            SelectedUser = UserFromAnyWhere.Instance().GetUserBysAmAccountName(SelectedGALUser.Mail)
            If SelectedUser IsNot Nothing Then tbUser.Text = SelectedUser.OurDisplayName ' not found: newr reports it

            ShowOnlyUserdialog = GlobalShowOnlyUserdialog

            Me.Cursor = Cursors.Default
            Application.DoEvents()

        End If

    End Sub

End Class
