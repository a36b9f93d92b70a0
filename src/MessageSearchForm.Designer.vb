<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class MessageSearchForm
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
        Dim gxMessages_DesignTimeLayout As Janus.Windows.GridEX.GridEXLayout = New Janus.Windows.GridEX.GridEXLayout()
        Me.cbRead = New Janus.Windows.EditControls.UICheckBox()
        Me.cbUnread = New Janus.Windows.EditControls.UICheckBox()
        Me.cbAttachments = New Janus.Windows.EditControls.UICheckBox()
        Me.cbReceivedAfter = New Janus.Windows.EditControls.UICheckBox()
        Me.dtReceived = New Janus.Windows.CalendarCombo.CalendarCombo()
        Me.btSearch = New Janus.Windows.EditControls.UIButton()
        Me.gxMessages = New Janus.Windows.GridEX.GridEX()
        Me.btClose = New Janus.Windows.EditControls.UIButton()
        CType(Me.gxMessages, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'cbRead
        '
        Me.cbRead.Location = New System.Drawing.Point(12, 12)
        Me.cbRead.Size = New System.Drawing.Size(90, 21)
        Me.cbRead.Text = "Read"
        Me.cbRead.Name = "cbRead"
        Me.cbRead.TabIndex = 0
        '
        'cbUnread
        '
        Me.cbUnread.Location = New System.Drawing.Point(106, 12)
        Me.cbUnread.Size = New System.Drawing.Size(90, 21)
        Me.cbUnread.Text = "Unread"
        Me.cbUnread.Name = "cbUnread"
        Me.cbUnread.TabIndex = 1
        '
        'cbAttachments
        '
        Me.cbAttachments.Location = New System.Drawing.Point(200, 12)
        Me.cbAttachments.Size = New System.Drawing.Size(130, 21)
        Me.cbAttachments.Text = "With attachments"
        Me.cbAttachments.Name = "cbAttachments"
        Me.cbAttachments.TabIndex = 2
        '
        'cbReceivedAfter
        '
        Me.cbReceivedAfter.Location = New System.Drawing.Point(334, 12)
        Me.cbReceivedAfter.Size = New System.Drawing.Size(120, 21)
        Me.cbReceivedAfter.Text = "Received after"
        Me.cbReceivedAfter.Name = "cbReceivedAfter"
        Me.cbReceivedAfter.TabIndex = 3
        '
        'dtReceived
        '
        Me.dtReceived.Location = New System.Drawing.Point(456, 11)
        Me.dtReceived.Size = New System.Drawing.Size(110, 22)
        Me.dtReceived.Name = "dtReceived"
        Me.dtReceived.TabIndex = 4
        '
        'btSearch
        '
        Me.btSearch.Location = New System.Drawing.Point(576, 10)
        Me.btSearch.Size = New System.Drawing.Size(84, 23)
        Me.btSearch.Text = "Search"
        Me.btSearch.Name = "btSearch"
        Me.btSearch.TabIndex = 5
        '
        'gxMessages
        '
        Me.gxMessages.AllowEdit = Janus.Windows.GridEX.InheritableBoolean.[False]
        Me.gxMessages.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        gxMessages_DesignTimeLayout.LayoutString = "Subject=Subject;From=From;To=To;Received=Received;Read=Read;Attachments=Attachments"
        Me.gxMessages.DesignTimeLayout = gxMessages_DesignTimeLayout
        Me.gxMessages.GroupByBoxVisible = False
        Me.gxMessages.Location = New System.Drawing.Point(12, 42)
        Me.gxMessages.Size = New System.Drawing.Size(860, 420)
        Me.gxMessages.Name = "gxMessages"
        Me.gxMessages.TabIndex = 6
        '
        'btClose
        '
        Me.btClose.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btClose.Location = New System.Drawing.Point(788, 470)
        Me.btClose.Size = New System.Drawing.Size(84, 23)
        Me.btClose.Text = "Close"
        Me.btClose.Name = "btClose"
        Me.btClose.TabIndex = 7
        '
        'MessageSearchForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.ClientSize = New System.Drawing.Size(884, 504)
        Me.AcceptButton = Me.btSearch
        Me.CancelButton = Me.btClose
        Me.Text = "E-Mail"
        Me.Controls.Add(Me.cbRead)
        Me.Controls.Add(Me.cbUnread)
        Me.Controls.Add(Me.cbAttachments)
        Me.Controls.Add(Me.cbReceivedAfter)
        Me.Controls.Add(Me.dtReceived)
        Me.Controls.Add(Me.btSearch)
        Me.Controls.Add(Me.gxMessages)
        Me.Controls.Add(Me.btClose)
        Me.Name = "MessageSearchForm"
        CType(Me.gxMessages, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents cbRead As Janus.Windows.EditControls.UICheckBox
    Friend WithEvents cbUnread As Janus.Windows.EditControls.UICheckBox
    Friend WithEvents cbAttachments As Janus.Windows.EditControls.UICheckBox
    Friend WithEvents cbReceivedAfter As Janus.Windows.EditControls.UICheckBox
    Friend WithEvents dtReceived As Janus.Windows.CalendarCombo.CalendarCombo
    Friend WithEvents btSearch As Janus.Windows.EditControls.UIButton
    Friend WithEvents gxMessages As Janus.Windows.GridEX.GridEX
    Friend WithEvents btClose As Janus.Windows.EditControls.UIButton
End Class
