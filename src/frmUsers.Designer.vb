<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmUsers
    Inherits System.Windows.Forms.Form

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim GridEX2_DesignTimeLayout As Janus.Windows.GridEX.GridEXLayout = New Janus.Windows.GridEX.GridEXLayout()
        Me.GridEX2 = New Janus.Windows.GridEX.GridEX()
        Me.btNewUser = New Janus.Windows.EditControls.UIButton()
        Me.btEditUser = New Janus.Windows.EditControls.UIButton()
        Me.btDeleteUser = New Janus.Windows.EditControls.UIButton()
        Me.btClose = New Janus.Windows.EditControls.UIButton()
        CType(Me.GridEX2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'GridEX2
        '
        Me.GridEX2.AllowEdit = Janus.Windows.GridEX.InheritableBoolean.[False]
        Me.GridEX2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        GridEX2_DesignTimeLayout.LayoutString = "User=User;Language=Language;ID=ID;Groups=Groups"
        Me.GridEX2.DesignTimeLayout = GridEX2_DesignTimeLayout
        Me.GridEX2.GroupByBoxVisible = False
        Me.GridEX2.Location = New System.Drawing.Point(12, 12)
        Me.GridEX2.Size = New System.Drawing.Size(560, 400)
        Me.GridEX2.Name = "GridEX2"
        Me.GridEX2.TabIndex = 0
        '
        'btNewUser
        '
        Me.btNewUser.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btNewUser.Location = New System.Drawing.Point(580, 12)
        Me.btNewUser.Size = New System.Drawing.Size(100, 23)
        Me.btNewUser.Text = "New..."
        Me.btNewUser.Name = "btNewUser"
        Me.btNewUser.TabIndex = 1
        '
        'btEditUser
        '
        Me.btEditUser.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btEditUser.Location = New System.Drawing.Point(580, 40)
        Me.btEditUser.Size = New System.Drawing.Size(100, 23)
        Me.btEditUser.Text = "Edit..."
        Me.btEditUser.Name = "btEditUser"
        Me.btEditUser.TabIndex = 2
        '
        'btDeleteUser
        '
        Me.btDeleteUser.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btDeleteUser.Location = New System.Drawing.Point(580, 68)
        Me.btDeleteUser.Size = New System.Drawing.Size(100, 23)
        Me.btDeleteUser.Text = "Delete"
        Me.btDeleteUser.Name = "btDeleteUser"
        Me.btDeleteUser.TabIndex = 3
        '
        'btClose
        '
        Me.btClose.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btClose.Location = New System.Drawing.Point(596, 420)
        Me.btClose.Size = New System.Drawing.Size(84, 23)
        Me.btClose.Text = "Close"
        Me.btClose.Name = "btClose"
        Me.btClose.TabIndex = 4
        '
        'frmUsers
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.ClientSize = New System.Drawing.Size(692, 454)
        Me.CancelButton = Me.btClose
        Me.Text = "Users"
        Me.Controls.Add(Me.GridEX2)
        Me.Controls.Add(Me.btNewUser)
        Me.Controls.Add(Me.btEditUser)
        Me.Controls.Add(Me.btDeleteUser)
        Me.Controls.Add(Me.btClose)
        Me.Name = "frmUsers"
        CType(Me.GridEX2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents GridEX2 As Janus.Windows.GridEX.GridEX
    Friend WithEvents btNewUser As Janus.Windows.EditControls.UIButton
    Friend WithEvents btEditUser As Janus.Windows.EditControls.UIButton
    Friend WithEvents btDeleteUser As Janus.Windows.EditControls.UIButton
    Friend WithEvents btClose As Janus.Windows.EditControls.UIButton
End Class
