''' <summary>
''' Logon at the service mailbox when the stored settings fail at start (EntryPoint). It is the
''' options logon with the stored values filled in; the caller reads tbMail, tbUser, tbPassword and
''' tbDomain after OK.
''' </summary>
Public Class frmAuthenticateAdmin

    Public Sub New()
        InitializeComponent()
    End Sub

    Private Sub frmAuthenticateAdmin_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        tbMail.Text = gSettings.hk.EWSMail
        tbUser.Text = gSettings.hk.User
        tbPassword.Text = gSettings.hk.Password
        tbDomain.Text = gSettings.hk.Domain
    End Sub

End Class
