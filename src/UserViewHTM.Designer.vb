<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class UserViewHTM
    Inherits UserPreView

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.btSwitchView = New Janus.Windows.EditControls.UIButton()
        Me.uiPanel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'btSwitchView
        '
        Me.btSwitchView.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btSwitchView.Location = New System.Drawing.Point(616, 174)
        Me.btSwitchView.Name = "btSwitchView"
        Me.btSwitchView.Size = New System.Drawing.Size(150, 23)
        Me.btSwitchView.TabIndex = 14
        Me.btSwitchView.Text = "HTM Editor"
        '
        'UserViewHTM
        '
        Me.uiPanel1.Controls.Add(Me.btSwitchView)
        Me.llDetails.Visible = False
        Me.Name = "UserViewHTM"
        Me.uiPanel1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents btSwitchView As Janus.Windows.EditControls.UIButton
End Class
