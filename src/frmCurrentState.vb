''' <summary>
''' Asked by the /ccs run when the user's absence is over but the mailbox is still out of office:
''' OK switches back to in office.
''' </summary>
Public Class frmCurrentState

    Private Sub frmCurrentState_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        If mySettingsOof.INI_StartUpLanguage.ToLower.StartsWith("de") Then
            Text = "Abwesenheit"
            lblInfo.Text = "Ihr Abwesenheitsstatus ist noch aktiv. Wieder auf 'Im Büro' umschalten?"
            btCancel.Text = "Abbrechen"
        End If
    End Sub

End Class
