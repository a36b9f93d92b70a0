''' <summary>
''' Logon at the user's own mailbox when the program runs without directory and admin rights. OK
''' checks the logon (CheckSettings) and keeps the values in the registry (Optionen EWSMail, EWSUser,
''' EWSPass encrypted, EWSDomain), where MainForm reads them.
''' </summary>
Public Class frmAuthenticateExternal

    ''' <summary>
    ''' The required boxes and the hint label take the shared required-input color. The boxes are
    ''' then refilled from the registry values stored by an earlier OK. With no stored domain, the
    ''' domain box falls back to the configured hk.Domain.
    ''' </summary>
    Private Sub frmAuthenticateExternal_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        tbMail.BackColor = modSome.RColor
        tbUser.BackColor = modSome.RColor
        tbPassword.BackColor = modSome.RColor
        tbDomain.BackColor = modSome.RColor
        lblInputRequired.BackColor = modSome.RColor
        tbMail.Text = GetSetting(My.Application.Info.AssemblyName, "Optionen", "EWSMail", String.Empty)
        tbUser.Text = GetSetting(My.Application.Info.AssemblyName, "Optionen", "EWSUser", String.Empty)
        tbDomain.Text = GetSetting(My.Application.Info.AssemblyName, "Optionen", "EWSDomain", gSettings.hk.Domain)
        ' Only a startup language starting with "de", in any case, switches the texts to German;
        ' otherwise the designer texts stay.
        If mySettingsOof.INI_StartUpLanguage.ToLower.StartsWith("de") Then
            Text = "Anmeldung am eigenen Postfach"
            Label3.Text = "Melden Sie sich an Ihrem Postfach an!"
            lblSD.Text = "Bitte kontaktieren Sie Ihren zuständigen IT Service Desk."
            Label6.Text = "Passwort:"
            Label7.Text = "Benutzer:"
            Label5.Text = "Domäne:"
            lblInputRequired.Text = "Eingabe erforderlich"
            btCancel.Text = "Abbrechen"
        End If
    End Sub

    Private Sub btOk_Click(sender As Object, e As EventArgs) Handles btOk.Click
        ' Only the mail (it must contain "@") and the user are checked here; password and domain
        ' may be empty and go to the logon check as they are.
        If String.IsNullOrEmpty(tbMail.Text) OrElse tbMail.Text.IndexOf("@") = -1 OrElse String.IsNullOrEmpty(tbUser.Text) Then
            MessageBox.Show(clr(gSettings.UserLanguage).ReturnLngString(clsLanguageStringContainer.LngString.EmailEmptyOrInvalid), clr(gSettings.UserLanguage).ReturnLngString(clsLanguageStringContainer.LngString.ErrorInfo), MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If
        ' The logon check runs synchronously on the UI thread, so the wait cursor covers it.
        Cursor = Cursors.WaitCursor
        Dim ok As Boolean = CheckSettings(tbUser.Text, tbPassword.Text, tbDomain.Text, tbMail.Text, False)
        Cursor = Cursors.Default
        If Not ok Then
            MessageBox.Show("ERROR at LOGIN")
            Exit Sub
        End If
        ' Nothing is stored until the logon succeeded. Only the password is passed through
        ' PassWord_Crypt; the other three values are stored as typed.
        Dim crypt As New CryptEncrypt
        SaveSetting(My.Application.Info.AssemblyName, "Optionen", "EWSMail", tbMail.Text)
        SaveSetting(My.Application.Info.AssemblyName, "Optionen", "EWSUser", tbUser.Text)
        SaveSetting(My.Application.Info.AssemblyName, "Optionen", "EWSPass", crypt.PassWord_Crypt(tbPassword.Text))
        SaveSetting(My.Application.Info.AssemblyName, "Optionen", "EWSDomain", tbDomain.Text)
        ' Setting DialogResult closes the modal dialog. The failure paths return without it, so
        ' the dialog stays open for another try.
        DialogResult = DialogResult.OK
    End Sub

End Class
