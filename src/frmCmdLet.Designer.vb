<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmCmdLet
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim JanusColorScheme1 As Janus.Windows.Common.JanusColorScheme = New Janus.Windows.Common.JanusColorScheme()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmCmdLet))
        Me.VisualStyleManager1 = New Janus.Windows.Common.VisualStyleManager(Me.components)
        Me.OfficeFormAdorner1 = New Janus.Windows.Ribbon.OfficeFormAdorner(Me.components)
        Me.UiGroupBox3 = New Janus.Windows.EditControls.UIGroupBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.EditBox3 = New Janus.Windows.GridEX.EditControls.EditBox()
        Me.UiGroupBox4 = New Janus.Windows.EditControls.UIGroupBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.EditBox4 = New Janus.Windows.GridEX.EditControls.EditBox()
        CType(Me.OfficeFormAdorner1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.UiGroupBox3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.UiGroupBox3.SuspendLayout()
        CType(Me.UiGroupBox4, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.UiGroupBox4.SuspendLayout()
        Me.SuspendLayout()
        '
        'VisualStyleManager1
        '
        JanusColorScheme1.HighlightTextColor = System.Drawing.SystemColors.HighlightText
        JanusColorScheme1.Name = "Scheme2k7"
        JanusColorScheme1.OfficeColorScheme = Janus.Windows.Common.OfficeColorScheme.VistaBlue
        JanusColorScheme1.OfficeCustomColor = System.Drawing.Color.Empty
        JanusColorScheme1.VisualStyle = Janus.Windows.Common.VisualStyle.Office2010
        Me.VisualStyleManager1.ColorSchemes.Add(JanusColorScheme1)
        '
        'OfficeFormAdorner1
        '
        Me.OfficeFormAdorner1.Form = Me
        Me.OfficeFormAdorner1.OfficeColorScheme = Janus.Windows.Ribbon.OfficeColorScheme.VistaBlue
        Me.OfficeFormAdorner1.VisualStyle = Janus.Windows.Ribbon.VisualStyle.Office2K3
        '
        'UiGroupBox3
        '
        Me.UiGroupBox3.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.UiGroupBox3.Controls.Add(Me.Label5)
        Me.UiGroupBox3.Controls.Add(Me.Label6)
        Me.UiGroupBox3.Controls.Add(Me.EditBox3)
        Me.UiGroupBox3.FrameStyle = Janus.Windows.EditControls.FrameStyle.Top
        Me.UiGroupBox3.Location = New System.Drawing.Point(12, 12)
        Me.UiGroupBox3.Name = "UiGroupBox3"
        Me.UiGroupBox3.OfficeColorScheme = Janus.Windows.UI.OfficeColorScheme.VistaBlue
        Me.UiGroupBox3.Size = New System.Drawing.Size(684, 199)
        Me.UiGroupBox3.TabIndex = 8
        Me.UiGroupBox3.Text = "Exchange 2010 - Benötigte Rechte für Impersonalisierung / Required Rights for Imp" &
    "ersonate"
        Me.UiGroupBox3.VisualStyleManager = Me.VisualStyleManager1
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(14, 23)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(586, 13)
        Me.Label5.TabIndex = 3
        Me.Label5.Text = "Verwenden Sie dieses CMDLET zusätzlich für die Exchange 2010 - Verwaltungsshell. " &
    "IIS Reset erforderlich (iisreset)"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(14, 46)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(439, 13)
        Me.Label6.TabIndex = 4
        Me.Label6.Text = "Use this CMDLET additiv for Exchange 2010 - Administrationshell. Restart IIS (iisr" &
    "eset)"
        '
        'EditBox3
        '
        Me.EditBox3.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.EditBox3.Location = New System.Drawing.Point(21, 68)
        Me.EditBox3.Multiline = True
        Me.EditBox3.Name = "EditBox3"
        Me.EditBox3.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.EditBox3.Size = New System.Drawing.Size(660, 76)
        Me.EditBox3.TabIndex = 5
        Me.EditBox3.VisualStyleManager = Me.VisualStyleManager1
        '
        'UiGroupBox4
        '
        Me.UiGroupBox4.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.UiGroupBox4.Controls.Add(Me.Label7)
        Me.UiGroupBox4.Controls.Add(Me.Label8)
        Me.UiGroupBox4.Controls.Add(Me.EditBox4)
        Me.UiGroupBox4.FrameStyle = Janus.Windows.EditControls.FrameStyle.Top
        Me.UiGroupBox4.Location = New System.Drawing.Point(12, 174)
        Me.UiGroupBox4.Name = "UiGroupBox4"
        Me.UiGroupBox4.OfficeColorScheme = Janus.Windows.UI.OfficeColorScheme.VistaBlue
        Me.UiGroupBox4.Size = New System.Drawing.Size(684, 204)
        Me.UiGroupBox4.TabIndex = 9
        Me.UiGroupBox4.Text = "ab Exchange 2013 - Benötigte Rechte für Impersonalisierung / Required Rights for " &
    "Impersonate"
        Me.UiGroupBox4.VisualStyleManager = Me.VisualStyleManager1
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(14, 23)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(647, 13)
        Me.Label7.TabIndex = 3
        Me.Label7.Text = "Verwenden Sie dieses CMDLET zusätzlich für die Exchange 2013 oder höher - Verwaltu" &
    "ngsshell. IIS Reset erforderlich (iisreset)"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(14, 46)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(490, 13)
        Me.Label8.TabIndex = 4
        Me.Label8.Text = "Use this CMDLET additiv for Exchange 2013 or higher - Administrationshell. Restart" &
    " IIS (iisreset)"
        '
        'EditBox4
        '
        Me.EditBox4.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.EditBox4.Location = New System.Drawing.Point(21, 68)
        Me.EditBox4.Multiline = True
        Me.EditBox4.Name = "EditBox4"
        Me.EditBox4.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.EditBox4.Size = New System.Drawing.Size(660, 130)
        Me.EditBox4.TabIndex = 5
        Me.EditBox4.VisualStyleManager = Me.VisualStyleManager1
        '
        'frmCmdLet
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(718, 390)
        Me.Controls.Add(Me.UiGroupBox4)
        Me.Controls.Add(Me.UiGroupBox3)
        Me.Font = New System.Drawing.Font("Segoe UI", 8.25!)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmCmdLet"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Exchange 2010 / 2013+ cmdlet"
        CType(Me.OfficeFormAdorner1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.UiGroupBox3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.UiGroupBox3.ResumeLayout(False)
        Me.UiGroupBox3.PerformLayout()
        CType(Me.UiGroupBox4, System.ComponentModel.ISupportInitialize).EndInit()
        Me.UiGroupBox4.ResumeLayout(False)
        Me.UiGroupBox4.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents VisualStyleManager1 As Janus.Windows.Common.VisualStyleManager
    Friend WithEvents OfficeFormAdorner1 As Janus.Windows.Ribbon.OfficeFormAdorner
    Friend WithEvents UiGroupBox3 As Janus.Windows.EditControls.UIGroupBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents EditBox3 As Janus.Windows.GridEX.EditControls.EditBox
    Friend WithEvents UiGroupBox4 As Janus.Windows.EditControls.UIGroupBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents EditBox4 As Janus.Windows.GridEX.EditControls.EditBox
End Class
