<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmHandleTemplates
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
        Dim gxTemplates_DesignTimeLayout As Janus.Windows.GridEX.GridEXLayout = New Janus.Windows.GridEX.GridEXLayout()
        Me.gxTemplates = New Janus.Windows.GridEX.GridEX()
        Me.btNew = New Janus.Windows.EditControls.UIButton()
        Me.btEdit = New Janus.Windows.EditControls.UIButton()
        Me.btDelete = New Janus.Windows.EditControls.UIButton()
        Me.btOk = New Janus.Windows.EditControls.UIButton()
        Me.btCancel = New Janus.Windows.EditControls.UIButton()
        CType(Me.gxTemplates, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'gxTemplates
        '
        Me.gxTemplates.AllowEdit = Janus.Windows.GridEX.InheritableBoolean.[False]
        Me.gxTemplates.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        gxTemplates_DesignTimeLayout.LayoutString = "Template=Template"
        Me.gxTemplates.DesignTimeLayout = gxTemplates_DesignTimeLayout
        Me.gxTemplates.GroupByBoxVisible = False
        Me.gxTemplates.Location = New System.Drawing.Point(12, 12)
        Me.gxTemplates.Size = New System.Drawing.Size(330, 330)
        Me.gxTemplates.Name = "gxTemplates"
        Me.gxTemplates.TabIndex = 0
        '
        'btNew
        '
        Me.btNew.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btNew.Location = New System.Drawing.Point(350, 12)
        Me.btNew.Size = New System.Drawing.Size(100, 23)
        Me.btNew.Text = "New..."
        Me.btNew.Name = "btNew"
        Me.btNew.TabIndex = 1
        '
        'btEdit
        '
        Me.btEdit.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btEdit.Location = New System.Drawing.Point(350, 40)
        Me.btEdit.Size = New System.Drawing.Size(100, 23)
        Me.btEdit.Text = "Edit..."
        Me.btEdit.Name = "btEdit"
        Me.btEdit.TabIndex = 2
        '
        'btDelete
        '
        Me.btDelete.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btDelete.Location = New System.Drawing.Point(350, 68)
        Me.btDelete.Size = New System.Drawing.Size(100, 23)
        Me.btDelete.Text = "Delete"
        Me.btDelete.Name = "btDelete"
        Me.btDelete.TabIndex = 3
        '
        'btOk
        '
        Me.btOk.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btOk.Location = New System.Drawing.Point(270, 350)
        Me.btOk.Size = New System.Drawing.Size(84, 23)
        Me.btOk.Text = "Ok"
        Me.btOk.Name = "btOk"
        Me.btOk.TabIndex = 4
        '
        'btCancel
        '
        Me.btCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btCancel.Location = New System.Drawing.Point(366, 350)
        Me.btCancel.Size = New System.Drawing.Size(84, 23)
        Me.btCancel.Text = "Cancel"
        Me.btCancel.Name = "btCancel"
        Me.btCancel.TabIndex = 5
        '
        'frmHandleTemplates
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.ClientSize = New System.Drawing.Size(462, 384)
        Me.AcceptButton = Me.btOk
        Me.CancelButton = Me.btCancel
        Me.MinimizeBox = False
        Me.Text = "Templates"
        Me.Controls.Add(Me.gxTemplates)
        Me.Controls.Add(Me.btNew)
        Me.Controls.Add(Me.btEdit)
        Me.Controls.Add(Me.btDelete)
        Me.Controls.Add(Me.btOk)
        Me.Controls.Add(Me.btCancel)
        Me.Name = "frmHandleTemplates"
        CType(Me.gxTemplates, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents gxTemplates As Janus.Windows.GridEX.GridEX
    Friend WithEvents btNew As Janus.Windows.EditControls.UIButton
    Friend WithEvents btEdit As Janus.Windows.EditControls.UIButton
    Friend WithEvents btDelete As Janus.Windows.EditControls.UIButton
    Friend WithEvents btOk As Janus.Windows.EditControls.UIButton
    Friend WithEvents btCancel As Janus.Windows.EditControls.UIButton
End Class
