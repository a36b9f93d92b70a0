<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmAuthenticateAdmin
    Inherits frmAuthenticate4Options

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.SuspendLayout()
        '
        'frmAuthenticateAdmin
        '
        Me.Name = "frmAuthenticateAdmin"
        Me.ResumeLayout(False)

    End Sub

End Class
