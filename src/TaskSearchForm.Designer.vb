<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class TaskSearchForm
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
        Dim gxTasks_DesignTimeLayout As Janus.Windows.GridEX.GridEXLayout = New Janus.Windows.GridEX.GridEXLayout()
        Me.gxTasks = New Janus.Windows.GridEX.GridEX()
        Me.btClose = New Janus.Windows.EditControls.UIButton()
        CType(Me.gxTasks, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'gxTasks
        '
        Me.gxTasks.AllowEdit = Janus.Windows.GridEX.InheritableBoolean.[False]
        Me.gxTasks.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        gxTasks_DesignTimeLayout.LayoutString = "Subject=Subject;StartDate=Start;DueDate=Due;Owner=Owner"
        Me.gxTasks.DesignTimeLayout = gxTasks_DesignTimeLayout
        Me.gxTasks.GroupByBoxVisible = False
        Me.gxTasks.Location = New System.Drawing.Point(12, 12)
        Me.gxTasks.Size = New System.Drawing.Size(660, 400)
        Me.gxTasks.Name = "gxTasks"
        Me.gxTasks.TabIndex = 0
        '
        'btClose
        '
        Me.btClose.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btClose.Location = New System.Drawing.Point(588, 420)
        Me.btClose.Size = New System.Drawing.Size(84, 23)
        Me.btClose.Text = "Close"
        Me.btClose.Name = "btClose"
        Me.btClose.TabIndex = 1
        '
        'TaskSearchForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.ClientSize = New System.Drawing.Size(684, 454)
        Me.CancelButton = Me.btClose
        Me.Text = "Tasks"
        Me.Controls.Add(Me.gxTasks)
        Me.Controls.Add(Me.btClose)
        Me.Name = "TaskSearchForm"
        CType(Me.gxTasks, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents gxTasks As Janus.Windows.GridEX.GridEX
    Friend WithEvents btClose As Janus.Windows.EditControls.UIButton
End Class
