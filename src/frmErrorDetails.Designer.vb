<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmErrorDetails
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
        Me.tbDetails = New System.Windows.Forms.TextBox()
        Me.btClose = New Janus.Windows.EditControls.UIButton()
        Me.SuspendLayout()
        '
        'tbDetails
        '
        Me.tbDetails.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tbDetails.Location = New System.Drawing.Point(12, 12)
        Me.tbDetails.Multiline = True
        Me.tbDetails.ReadOnly = True
        Me.tbDetails.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.tbDetails.Size = New System.Drawing.Size(600, 340)
        Me.tbDetails.WordWrap = False
        Me.tbDetails.Name = "tbDetails"
        Me.tbDetails.TabIndex = 0
        '
        'btClose
        '
        Me.btClose.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btClose.Location = New System.Drawing.Point(528, 360)
        Me.btClose.Size = New System.Drawing.Size(84, 23)
        Me.btClose.Text = "Close"
        Me.btClose.Name = "btClose"
        Me.btClose.TabIndex = 1
        '
        'frmErrorDetails
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.ClientSize = New System.Drawing.Size(624, 394)
        Me.CancelButton = Me.btClose
        Me.MinimizeBox = False
        Me.Text = "Details"
        Me.Controls.Add(Me.tbDetails)
        Me.Controls.Add(Me.btClose)
        Me.Name = "frmErrorDetails"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents tbDetails As System.Windows.Forms.TextBox
    Friend WithEvents btClose As Janus.Windows.EditControls.UIButton
End Class
