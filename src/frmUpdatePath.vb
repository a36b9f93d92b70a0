' Lets the user pick the server executable used for updates and store its path in the shared
' settings. On load, the text box shows the stored path and the captions are set for the start-up
' language. Choosing a file in the dialog updates the settings and writes them to the INI file
' immediately. The OK and Cancel buttons only set the dialog result, so a chosen path stays saved
' even when the user cancels.
Imports System.Windows.Forms

Public Class frmUpdatePath


    Private Sub SetLanguage()

        ' Any language code starting with "en" gets English captions; every other value falls back
        ' to German.
        If mySettingsOof.INI_StartUpLanguage.ToLower.StartsWith("en", StringComparison.InvariantCultureIgnoreCase) Then
            Me.Text = "Update-Path new/edit"
            Me.btCancel.Text = "Cancel"
            Me.btOk.Text = "Ok"
            Me.Label1.Text = "Select complete Server-Path include 'ci-oof.exe'."
            Me.Label2.Text = "Make sure you have Write Access to this Folder."
            Me.lblOof.Text = "Update-Path:"
        Else
            Me.Text = "Update-Pfad neu/bearbeiten"
            Me.btCancel.Text = "Abbrechen"
            Me.Label1.Text = "Wählen Sie den kompletten SERVER-PFAD inklusive 'ci-oof.exe'."
            Me.Label2.Text = "Stellen Sie sicher, dass SCHREIBZUGRIFF für diesen Ordner für ein Update gewährleistet ist."
            Me.lblOof.Text = "Update-Pfad:"
        End If


    End Sub

    Private Sub tbOOF_ButtonClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles tbOOF.ButtonClick
        Dim frm As New OpenFileDialog()
        frm.InitialDirectory = PathForOpen
        Dim name As String = Application.ProductName
        ' The filter admits only a file named after this application; for a product named X it
        ' reads "X.exe (X.exe)|X.exe".
        frm.Filter = name & ".exe " & "(" & name & ".exe)|" & name & ".exe"
        frm.FilterIndex = 1
        frm.RestoreDirectory = True
        If frm.ShowDialog() = DialogResult.OK Then
            mySettingsOof.INI_PathToServerExecutable = frm.FileName
            Me.tbOOF.Text = mySettingsOof.INI_PathToServerExecutable
            Try
                ' A failed write is reported with the full exception text, but the new path stays
                ' in the in-memory settings.
                clsOoFXML.XMLWriterOof(IniFile, mySettingsOof)
            Catch ex As Exception
                Windows.Forms.MessageBox.Show(ex.ToString(), clr(gSettings.UserLanguage).ReturnLngString(clsLanguageStringContainer.LngString.ErrorInfo), Windows.Forms.MessageBoxButtons.OK, Windows.Forms.MessageBoxIcon.Error)
            End Try

        End If
        frm = Nothing

    End Sub

    Private Sub btOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btOk.Click
        Me.DialogResult = Windows.Forms.DialogResult.OK

    End Sub

    Private Sub btCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btCancel.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel

    End Sub

    Private Sub frmUpdatePath_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load

        ' Shows the stored path before the captions are localized.
        Me.tbOOF.Text = mySettingsOof.INI_PathToServerExecutable

        SetLanguage()

    End Sub
End Class
