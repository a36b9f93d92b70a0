<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmGroups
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
        Dim gxGroups_DesignTimeLayout As Janus.Windows.GridEX.GridEXLayout = New Janus.Windows.GridEX.GridEXLayout()
        Me.gxGroups = New Janus.Windows.GridEX.GridEX()
        Me.btNew = New Janus.Windows.EditControls.UIButton()
        Me.btClose = New Janus.Windows.EditControls.UIButton()
        CType(Me.gxGroups, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'gxGroups
        '
        Me.gxGroups.AllowEdit = Janus.Windows.GridEX.InheritableBoolean.[False]
        Me.gxGroups.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        gxGroups_DesignTimeLayout.LayoutString = "Group=Group;Priority=Priority;Template=Template"
        Me.gxGroups.DesignTimeLayout = gxGroups_DesignTimeLayout
        Me.gxGroups.GroupByBoxVisible = False
        Me.gxGroups.Location = New System.Drawing.Point(12, 12)
        Me.gxGroups.Size = New System.Drawing.Size(330, 500)
        Me.gxGroups.Name = "gxGroups"
        Me.gxGroups.TabIndex = 0
        '
        'btNew
        '
        Me.btNew.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btNew.Location = New System.Drawing.Point(12, 520)
        Me.btNew.Size = New System.Drawing.Size(100, 23)
        Me.btNew.Text = "New..."
        Me.btNew.Name = "btNew"
        Me.btNew.TabIndex = 1
        '
        'btClose
        '
        Me.btClose.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btClose.Location = New System.Drawing.Point(1028, 520)
        Me.btClose.Size = New System.Drawing.Size(84, 23)
        Me.btClose.Text = "Close"
        Me.btClose.Name = "btClose"
        Me.btClose.TabIndex = 2
        '
        'frmGroups
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.ClientSize = New System.Drawing.Size(1124, 554)
        Me.CancelButton = Me.btClose
        Me.Text = "Groups"
        Me.Controls.Add(Me.gxGroups)
        Me.Controls.Add(Me.btNew)
        Me.Controls.Add(Me.btClose)
        Me.Name = "frmGroups"
        CType(Me.gxGroups, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents gxGroups As Janus.Windows.GridEX.GridEX
    Friend WithEvents btNew As Janus.Windows.EditControls.UIButton
    Friend WithEvents btClose As Janus.Windows.EditControls.UIButton
End Class
