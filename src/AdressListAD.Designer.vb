<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class AdressListAD
    Inherits AdressList

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.SuspendLayout()
        '
        'AdressListAD
        '
        Me.Name = "AdressListAD"
        Me.Text = "Select name from Active Directory"
        Me.ResumeLayout(False)

    End Sub

End Class
