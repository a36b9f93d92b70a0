<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmContact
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
        Dim gxContacts_DesignTimeLayout As Janus.Windows.GridEX.GridEXLayout = New Janus.Windows.GridEX.GridEXLayout()
        Me.gxContacts = New Janus.Windows.GridEX.GridEX()
        Me.lblCount = New System.Windows.Forms.Label()
        Me.btClose = New Janus.Windows.EditControls.UIButton()
        CType(Me.gxContacts, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'gxContacts
        '
        Me.gxContacts.AllowEdit = Janus.Windows.GridEX.InheritableBoolean.[False]
        Me.gxContacts.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        gxContacts_DesignTimeLayout.LayoutString = "Name=Name;Mail=E-Mail;Login=Login;Position=Position;Telephone=Telephone;Office=Office;Department=Department"
        Me.gxContacts.DesignTimeLayout = gxContacts_DesignTimeLayout
        Me.gxContacts.GroupByBoxVisible = False
        Me.gxContacts.Location = New System.Drawing.Point(12, 12)
        Me.gxContacts.Size = New System.Drawing.Size(860, 440)
        Me.gxContacts.Name = "gxContacts"
        Me.gxContacts.TabIndex = 0
        '
        'lblCount
        '
        Me.lblCount.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblCount.Location = New System.Drawing.Point(12, 466)
        Me.lblCount.Text = "0"
        Me.lblCount.Name = "lblCount"
        Me.lblCount.AutoSize = True
        '
        'btClose
        '
        Me.btClose.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btClose.Location = New System.Drawing.Point(788, 460)
        Me.btClose.Size = New System.Drawing.Size(84, 23)
        Me.btClose.Text = "Close"
        Me.btClose.Name = "btClose"
        Me.btClose.TabIndex = 1
        '
        'frmContact
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.ClientSize = New System.Drawing.Size(884, 494)
        Me.CancelButton = Me.btClose
        Me.Text = "Contacts"
        Me.Controls.Add(Me.gxContacts)
        Me.Controls.Add(Me.lblCount)
        Me.Controls.Add(Me.btClose)
        Me.Name = "frmContact"
        CType(Me.gxContacts, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents gxContacts As Janus.Windows.GridEX.GridEX
    Friend WithEvents lblCount As System.Windows.Forms.Label
    Friend WithEvents btClose As Janus.Windows.EditControls.UIButton
End Class
