<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class MessageView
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

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim JanusColorScheme1 As Janus.Windows.Common.JanusColorScheme = New Janus.Windows.Common.JanusColorScheme()
        Me.EditBox1 = New Janus.Windows.GridEX.EditControls.EditBox()
        Me.VisualStyleManager1 = New Janus.Windows.Common.VisualStyleManager(Me.components)
        Me.EditBox2 = New Janus.Windows.GridEX.EditControls.EditBox()
        Me.lblMessageInternal = New System.Windows.Forms.Label()
        Me.cbUseSameMessage = New Janus.Windows.EditControls.UICheckBox()
        Me.lblMessage = New System.Windows.Forms.Label()
        Me.wbMessage = New System.Windows.Forms.WebBrowser()
        Me.wbInternalMessage = New System.Windows.Forms.WebBrowser()
        Me.SuspendLayout()
        '
        'EditBox1
        '
        Me.EditBox1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.EditBox1.Location = New System.Drawing.Point(12, 26)
        Me.EditBox1.Multiline = True
        Me.EditBox1.Name = "EditBox1"
        Me.EditBox1.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.EditBox1.Size = New System.Drawing.Size(412, 254)
        Me.EditBox1.TabIndex = 59
        Me.EditBox1.VisualStyle = Janus.Windows.GridEX.VisualStyle.Office2003
        Me.EditBox1.VisualStyleManager = Me.VisualStyleManager1
        '
        'VisualStyleManager1
        '
        JanusColorScheme1.ControlColor = System.Drawing.SystemColors.Window
        JanusColorScheme1.HighlightTextColor = System.Drawing.SystemColors.HighlightText
        JanusColorScheme1.Name = "Scheme0"
        JanusColorScheme1.OfficeColorScheme = Janus.Windows.Common.OfficeColorScheme.Silver
        JanusColorScheme1.OfficeCustomColor = System.Drawing.Color.Empty
        JanusColorScheme1.VisualStyle = Janus.Windows.Common.VisualStyle.Office2003
        Me.VisualStyleManager1.ColorSchemes.Add(JanusColorScheme1)
        '
        'EditBox2
        '
        Me.EditBox2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.EditBox2.Location = New System.Drawing.Point(12, 305)
        Me.EditBox2.Multiline = True
        Me.EditBox2.Name = "EditBox2"
        Me.EditBox2.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.EditBox2.Size = New System.Drawing.Size(412, 73)
        Me.EditBox2.TabIndex = 61
        Me.EditBox2.VisualStyle = Janus.Windows.GridEX.VisualStyle.Office2003
        Me.EditBox2.VisualStyleManager = Me.VisualStyleManager1
        '
        'lblMessageInternal
        '
        Me.lblMessageInternal.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblMessageInternal.AutoSize = True
        Me.lblMessageInternal.Location = New System.Drawing.Point(11, 287)
        Me.lblMessageInternal.Name = "lblMessageInternal"
        Me.lblMessageInternal.Size = New System.Drawing.Size(98, 13)
        Me.lblMessageInternal.TabIndex = 20
        Me.lblMessageInternal.Text = "Message internal:"
        '
        'cbUseSameMessage
        '
        Me.cbUseSameMessage.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cbUseSameMessage.AutoSize = True
        Me.cbUseSameMessage.Location = New System.Drawing.Point(85, 7)
        Me.cbUseSameMessage.Name = "cbUseSameMessage"
        Me.cbUseSameMessage.OfficeColorScheme = Janus.Windows.UI.OfficeColorScheme.Silver
        Me.cbUseSameMessage.Size = New System.Drawing.Size(245, 19)
        Me.cbUseSameMessage.TabIndex = 60
        Me.cbUseSameMessage.Text = "Use same Message for external and internal"
        Me.cbUseSameMessage.VisualStyle = Janus.Windows.UI.VisualStyle.Office2003
        Me.cbUseSameMessage.VisualStyleManager = Me.VisualStyleManager1
        '
        'lblMessage
        '
        Me.lblMessage.AutoSize = True
        Me.lblMessage.Location = New System.Drawing.Point(11, 10)
        Me.lblMessage.Name = "lblMessage"
        Me.lblMessage.Size = New System.Drawing.Size(55, 13)
        Me.lblMessage.TabIndex = 3
        Me.lblMessage.Text = "Message:"
        '
        'wbMessage
        '
        Me.wbMessage.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.wbMessage.IsWebBrowserContextMenuEnabled = False
        Me.wbMessage.Location = New System.Drawing.Point(9, 26)
        Me.wbMessage.MinimumSize = New System.Drawing.Size(20, 20)
        Me.wbMessage.Name = "wbMessage"
        Me.wbMessage.Size = New System.Drawing.Size(415, 254)
        Me.wbMessage.TabIndex = 82
        Me.wbMessage.WebBrowserShortcutsEnabled = False
        '
        'wbInternalMessage
        '
        Me.wbInternalMessage.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.wbInternalMessage.IsWebBrowserContextMenuEnabled = False
        Me.wbInternalMessage.Location = New System.Drawing.Point(12, 305)
        Me.wbInternalMessage.MinimumSize = New System.Drawing.Size(20, 20)
        Me.wbInternalMessage.Name = "wbInternalMessage"
        Me.wbInternalMessage.Size = New System.Drawing.Size(412, 73)
        Me.wbInternalMessage.TabIndex = 83
        Me.wbInternalMessage.WebBrowserShortcutsEnabled = False
        '
        'MessageView
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(436, 390)
        Me.Controls.Add(Me.wbInternalMessage)
        Me.Controls.Add(Me.wbMessage)
        Me.Controls.Add(Me.EditBox1)
        Me.Controls.Add(Me.EditBox2)
        Me.Controls.Add(Me.lblMessageInternal)
        Me.Controls.Add(Me.cbUseSameMessage)
        Me.Controls.Add(Me.lblMessage)
        Me.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Name = "MessageView"
        Me.Text = "Message-View"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents EditBox1 As Janus.Windows.GridEX.EditControls.EditBox
    Friend WithEvents VisualStyleManager1 As Janus.Windows.Common.VisualStyleManager
    Friend WithEvents EditBox2 As Janus.Windows.GridEX.EditControls.EditBox
    Friend WithEvents lblMessageInternal As System.Windows.Forms.Label
    Friend WithEvents cbUseSameMessage As Janus.Windows.EditControls.UICheckBox
    Friend WithEvents lblMessage As System.Windows.Forms.Label
    Friend WithEvents wbMessage As System.Windows.Forms.WebBrowser
    Friend WithEvents wbInternalMessage As System.Windows.Forms.WebBrowser
End Class
