''' <summary>
''' Collects a user, password, domain and mailbox address, checks the entries, then builds a new
''' clsWebService from them and tries a web logon to that other mailbox. On success it sets
''' DialogResult to OK and stores the mailbox address in gSettings.hk.EWSMail. When the Exchange
''' server name contains ".office365.", it also saves the encrypted user and password into
''' mySettingsOof. Captions come from the startup language at load, and the two flag pictures can
''' switch them between German and English.
''' </summary>
Public Class frmAuthenticate4Options

    ''' <summary>
    ''' The checks run in order (mail filled, user filled, mail has "@"). The first one that fails
    ''' shows a localized error and leaves the handler before any web service is built.
    ''' </summary>
    Private Sub btOk_Click(sender As Object, e As EventArgs) Handles btOk.Click
        If String.IsNullOrEmpty(tbMail.Text) Then
            MessageBox.Show(clr(gSettings.UserLanguage).ReturnLngString([clsLanguageStringContainer].LngString.EmailEmptyOrInvalid), clr(gSettings.UserLanguage).ReturnLngString([clsLanguageStringContainer].LngString.ErrorInfo), MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If
        If String.IsNullOrEmpty(tbUser.Text) Then
            MessageBox.Show(clr(gSettings.UserLanguage).ReturnLngString([clsLanguageStringContainer].LngString.EmailEmptyOrInvalid), clr(gSettings.UserLanguage).ReturnLngString([clsLanguageStringContainer].LngString.ErrorInfo), MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If
        ' Only the presence of "@" is tested, so "a@" passes and "user.example" fails.
        If Not tbMail.Text.IndexOf("@") > -1 Then
            MessageBox.Show(clr(gSettings.UserLanguage).ReturnLngString([clsLanguageStringContainer].LngString.EmailEmptyOrInvalid), clr(gSettings.UserLanguage).ReturnLngString([clsLanguageStringContainer].LngString.ErrorInfo), MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If
        ' Clearing the field makes the next test true every time, so each click builds a fresh
        ' clsWebService from the current field values.
        gSettings.cWS = Nothing
        If gSettings.cWS Is Nothing Then
            gSettings.cWS = New clsWebService(tbUser.Text, tbPassword.Text, tbDomain.Text, False, DebugMode, True)
        End If

        Try
            If Not gSettings.cWS.LogOnAnotherMailBoxWebAuthenticate(tbUser.Text, tbPassword.Text, tbDomain.Text, tbMail.Text) Then
                MessageBox.Show("ERROR at LOGIN")
            Else
                ' DialogResult is set before the message box and the settings writes. An exception
                ' thrown after this point still leaves the result as OK.
                Me.DialogResult = DialogResult.OK
                MessageBox.Show("LOGIN-OK")
                gSettings.hk.EWSMail = tbMail.Text
                Dim crypt As New CryptEncrypt
                ' Only server names containing ".office365." get stored credentials. For other
                ' servers, only the mailbox address is kept.
                If gSettings.hk.ExchangeServer.Contains(".office365.") Then
                    mySettingsOof.INI_CloudServerUser = crypt.PassWord_Crypt(tbUser.Text)
                    mySettingsOof.INI_CloudServerPass = crypt.PassWord_Crypt(tbPassword.Text)
                End If
            End If
        Catch ex As Exception
            ' Any failure during logon or saving is shown with the full exception text instead of
            ' propagating.
            MessageBox.Show(String.Format("ERROR Chk - CheckSettings: {0}", ex.ToString))
        End Try
    End Sub

    ''' <summary>
    ''' All required inputs and the legend label get the same background color.
    ''' </summary>
    Private Sub Form1_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        tbMail.BackColor = modSome.RColor
        tbUser.BackColor = modSome.RColor
        tbPassword.BackColor = modSome.RColor
        tbDomain.BackColor = modSome.RColor
        lblInputRequired.BackColor = modSome.RColor

        SetLanguage(mySettingsOof.INI_StartUpLanguage)
    End Sub
    ''' <summary>
    ''' Any code starting with "de" in any case, for example "DE-at", selects German. Every other
    ''' value falls back to English.
    ''' </summary>
    Private Sub SetLanguage(Language As String)
        If Language.ToLower.StartsWith("de") Then
            Me.Text = "Admin-Anmeldung für Service-Mailbox"
            Me.btCancel.Text = "Abbrechen"
            Me.btOk.Text = "Ok"
            Me.Label1.Text = "E-Mail"
            Me.Label3.Text = "Melden Sie sich an der Service-Mailbox an!"
            Me.lblInputRequired.Text = "Eingabe erforderlich"
            Me.Label5.Text = "Domäne (FQDN)"
            Me.Label6.Text = "Passwort"
            Me.Label7.Text = "Benutzer"
            Me.lblSD.Text = "Bitte kontaktieren Sie Ihren zuständigen IT Service Desk."
            Exit Sub
        End If
        Me.Text = "Admin-authentication for service-mailbox"
        Me.btCancel.Text = "Cancel"
        Me.btOk.Text = "Ok"
        Me.Label1.Text = "EMail"
        Me.Label3.Text = "Login at service-mailbox!"
        Me.lblInputRequired.Text = "input required"
        Me.Label5.Text = "Domain (FQDN)"
        Me.Label6.Text = "Password"
        Me.Label7.Text = "User"
        Me.lblSD.Text = "Please contact your responsible IT Service Desk."
    End Sub

    ''' <summary>
    ''' Copies the mail address into the user field.
    ''' </summary>
    Private Sub PictureBox2_Click(sender As Object, e As EventArgs) Handles PictureBox2.Click
        tbUser.Text = tbMail.Text
    End Sub

    Private Sub pbEnglish_Click(sender As Object, e As EventArgs) Handles pbEnglish.Click
        SetLanguage("en")
    End Sub

    Private Sub pbGerman_Click(sender As Object, e As EventArgs) Handles pbGerman.Click
        SetLanguage("de")
    End Sub

    Private Sub btCancel_Click(sender As Object, e As EventArgs) Handles btCancel.Click
        Me.DialogResult = DialogResult.Cancel
    End Sub

    ''' <summary>
    ''' Toggles whether the mail field can be edited. A disabled field raises no double-click, so
    ''' the Label1 handler is the way to enable it again.
    ''' </summary>
    Private Sub tbMail_DoubleClick(sender As Object, e As EventArgs) Handles tbMail.DoubleClick
        tbMail.Enabled = Not tbMail.Enabled
    End Sub

    Private Sub tbMail_TextChanged(sender As Object, e As EventArgs) Handles tbMail.TextChanged

    End Sub

    Private Sub Label1_Click(sender As Object, e As EventArgs) Handles Label1.Click
        tbMail.Enabled = Not tbMail.Enabled
    End Sub
End Class
