Imports System.IO

''' <summary>
''' Update from the server copy (INI_PathToServerExecutable): the program files (.exe, .dll) of that
''' folder replace the running ones, which are kept as "*.old", and the program restarts.
''' </summary>
Public Class IUpdate

    Private Sub IUpdate_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim serverExe As String = mySettingsOof.INI_PathToServerExecutable
        lblVersionValue.Text = Application.ProductVersion
        lblPath.Text = serverExe
        If Not String.IsNullOrEmpty(serverExe) AndAlso File.Exists(serverExe) Then
            lblServerVersionValue.Text = FileVersionInfo.GetVersionInfo(serverExe).FileVersion
        End If
        ' Nothing to copy when the server copy is missing or is the running program itself.
        btUpdate.Enabled = File.Exists(serverExe) AndAlso
            Not String.Equals(Path.GetFullPath(Path.GetDirectoryName(serverExe)), Path.GetFullPath(Application.StartupPath), StringComparison.OrdinalIgnoreCase)
        If mySettingsOof.INI_StartUpLanguage.ToLower.StartsWith("de") Then
            lblVersion.Text = "Installierte Version:"
            lblServerVersion.Text = "Version auf dem Server:"
            btUpdate.Text = "Aktualisieren"
            btCancel.Text = "Abbrechen"
        End If
    End Sub

    Private Sub btUpdate_Click(sender As Object, e As EventArgs) Handles btUpdate.Click
        Try
            Dim source As String = Path.GetDirectoryName(mySettingsOof.INI_PathToServerExecutable)
            For Each f As String In Directory.GetFiles(source)
                Dim ext As String = Path.GetExtension(f).ToLower
                If ext <> ".exe" AndAlso ext <> ".dll" Then Continue For
                Dim target As String = Path.Combine(Application.StartupPath, Path.GetFileName(f))
                If File.Exists(target) Then
                    If File.Exists(target & ".old") Then File.Delete(target & ".old")
                    File.Move(target, target & ".old")
                End If
                File.Copy(f, target)
            Next
        Catch ex As Exception
            MessageBox.Show(ex.Message, clr(gSettings.UserLanguage).ReturnLngString(clsLanguageStringContainer.LngString.ErrorInfo), MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End Try
        Application.Restart()
    End Sub

End Class
