<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSubject
#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
		MyBase.New()
		'This call is required by the Windows Form Designer.
		InitializeComponent()
	End Sub
	'Form overrides dispose to clean up the component list.
	<System.Diagnostics.DebuggerNonUserCode()> Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
		If Disposing Then
			If Not components Is Nothing Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(Disposing)
	End Sub
	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer
	Public ToolTip1 As System.Windows.Forms.ToolTip
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container
		Dim scheme1 As Janus.Windows.Common.JanusColorScheme = New Janus.Windows.Common.JanusColorScheme
		Dim GridEX2_DesignTimeLayout As Janus.Windows.GridEX.GridEXLayout = New Janus.Windows.GridEX.GridEXLayout
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmSubject))
		Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
		Me.Panel2 = New System.Windows.Forms.Panel
		Me.bnOk = New Janus.Windows.EditControls.UIButton
		Me.VisualStyleManager1 = New Janus.Windows.Common.VisualStyleManager(Me.components)
		Me.lblDefault = New System.Windows.Forms.Label
		Me.cboDefaultSubject = New Janus.Windows.EditControls.UIComboBox
		Me.Panel1 = New System.Windows.Forms.Panel
		Me.GridEX2 = New Janus.Windows.GridEX.GridEX
		Me.OfficeFormAdorner1 = New Janus.Windows.Ribbon.OfficeFormAdorner(Me.components)
		Me.bnEditCategory = New Janus.Windows.EditControls.UIButton
		Me.bnCopyadd = New Janus.Windows.EditControls.UIButton
		Me.bnDelete = New Janus.Windows.EditControls.UIButton
		Me.Panel2.SuspendLayout()
		Me.Panel1.SuspendLayout()
		CType(Me.GridEX2, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.OfficeFormAdorner1, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.SuspendLayout()
		'
		'Panel2
		'
		Me.Panel2.Controls.Add(Me.bnOk)
		Me.Panel2.Controls.Add(Me.lblDefault)
		Me.Panel2.Controls.Add(Me.cboDefaultSubject)
		Me.Panel2.Controls.Add(Me.bnEditCategory)
		Me.Panel2.Controls.Add(Me.bnCopyadd)
		Me.Panel2.Controls.Add(Me.bnDelete)
		Me.Panel2.Dock = System.Windows.Forms.DockStyle.Right
		Me.Panel2.Location = New System.Drawing.Point(412, 0)
		Me.Panel2.Name = "Panel2"
		Me.Panel2.Size = New System.Drawing.Size(250, 424)
		Me.Panel2.TabIndex = 17
		'
		'bnOk
		'
		Me.bnOk.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.bnOk.Image = My.Resources.Resources.check
		Me.bnOk.Location = New System.Drawing.Point(145, 233)
		Me.bnOk.Name = "bnOk"
		Me.bnOk.OfficeColorScheme = CType(2, Janus.Windows.UI.OfficeColorScheme)
		Me.bnOk.Size = New System.Drawing.Size(84, 23)
		Me.bnOk.TabIndex = 30
		Me.bnOk.Text = "Ok"
		Me.bnOk.VisualStyleManager = Me.VisualStyleManager1
		'
		'VisualStyleManager1
		'
		scheme1.HighlightTextColor = System.Drawing.SystemColors.HighlightText
		scheme1.Name = "Scheme2k7"
		scheme1.OfficeColorScheme = CType(2, Janus.Windows.Common.OfficeColorScheme)
		scheme1.OfficeCustomColor = System.Drawing.Color.Empty
		scheme1.VisualStyle = CType(5, Janus.Windows.Common.VisualStyle)
		Me.VisualStyleManager1.ColorSchemes.Add(scheme1)
		'
		'lblDefault
		'
		Me.lblDefault.AutoSize = True
		Me.lblDefault.BackColor = System.Drawing.Color.Transparent
		Me.lblDefault.Location = New System.Drawing.Point(14, 185)
		Me.lblDefault.Name = "lblDefault"
		Me.lblDefault.Size = New System.Drawing.Size(48, 13)
		Me.lblDefault.TabIndex = 29
		Me.lblDefault.Text = "Default:"
		'
		'cboDefaultSubject
		'
		Me.cboDefaultSubject.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
					Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.cboDefaultSubject.Location = New System.Drawing.Point(17, 205)
		Me.cboDefaultSubject.Name = "cboDefaultSubject"
		Me.cboDefaultSubject.OfficeColorScheme = CType(2, Janus.Windows.UI.OfficeColorScheme)
		Me.cboDefaultSubject.Size = New System.Drawing.Size(212, 22)
		Me.cboDefaultSubject.TabIndex = 28
		Me.cboDefaultSubject.VisualStyleManager = Me.VisualStyleManager1
		'
		'Panel1
		'
		Me.Panel1.Controls.Add(Me.GridEX2)
		Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
		Me.Panel1.Location = New System.Drawing.Point(0, 0)
		Me.Panel1.Name = "Panel1"
		Me.Panel1.Size = New System.Drawing.Size(412, 424)
		Me.Panel1.TabIndex = 35
		'
		'GridEX2
		'
		GridEX2_DesignTimeLayout.LayoutString = resources.GetString("GridEX2_DesignTimeLayout.LayoutString")
		Me.GridEX2.DesignTimeLayout = GridEX2_DesignTimeLayout
		Me.GridEX2.Dock = System.Windows.Forms.DockStyle.Fill
		Me.GridEX2.GroupByBoxVisible = False
		Me.GridEX2.Location = New System.Drawing.Point(0, 0)
		Me.GridEX2.Name = "GridEX2"
		Me.GridEX2.OfficeColorScheme = CType(2, Janus.Windows.GridEX.OfficeColorScheme)
		Me.GridEX2.Size = New System.Drawing.Size(412, 424)
		Me.GridEX2.TabIndex = 0
		Me.GridEX2.VisualStyle = CType(6, Janus.Windows.GridEX.VisualStyle)
		Me.GridEX2.VisualStyleManager = Me.VisualStyleManager1
		'
		'OfficeFormAdorner1
		'
		Me.OfficeFormAdorner1.Form = Me
		Me.OfficeFormAdorner1.OfficeColorScheme = CType(2, Janus.Windows.Ribbon.OfficeColorScheme)
		Me.OfficeFormAdorner1.VisualStyle = CType(1, Janus.Windows.Ribbon.VisualStyle)
		'
		'bnEditCategory
		'
		Me.bnEditCategory.Image = My.Resources.Resources.edit
		Me.bnEditCategory.ImageHorizontalAlignment = CType(2, Janus.Windows.EditControls.ImageHorizontalAlignment)
		Me.bnEditCategory.Location = New System.Drawing.Point(17, 53)
		Me.bnEditCategory.Name = "bnEditCategory"
		Me.bnEditCategory.OfficeColorScheme = CType(2, Janus.Windows.UI.OfficeColorScheme)
		Me.bnEditCategory.Size = New System.Drawing.Size(212, 35)
		Me.bnEditCategory.TabIndex = 27
		Me.bnEditCategory.Text = "Edit Category"
		Me.bnEditCategory.TextHorizontalAlignment = CType(1, Janus.Windows.EditControls.TextAlignment)
		Me.bnEditCategory.VisualStyleManager = Me.VisualStyleManager1
		'
		'bnCopyadd
		'
		Me.bnCopyadd.Image = My.Resources.Resources.plus
		Me.bnCopyadd.ImageHorizontalAlignment = CType(2, Janus.Windows.EditControls.ImageHorizontalAlignment)
		Me.bnCopyadd.Location = New System.Drawing.Point(17, 12)
		Me.bnCopyadd.Name = "bnCopyadd"
		Me.bnCopyadd.OfficeColorScheme = CType(2, Janus.Windows.UI.OfficeColorScheme)
		Me.bnCopyadd.Size = New System.Drawing.Size(212, 35)
		Me.bnCopyadd.TabIndex = 24
		Me.bnCopyadd.Text = "Add"
		Me.bnCopyadd.TextHorizontalAlignment = CType(1, Janus.Windows.EditControls.TextAlignment)
		Me.bnCopyadd.VisualStyleManager = Me.VisualStyleManager1
		'
		'bnDelete
		'
		Me.bnDelete.Image = My.Resources.Resources.delete
		Me.bnDelete.ImageHorizontalAlignment = CType(2, Janus.Windows.EditControls.ImageHorizontalAlignment)
		Me.bnDelete.Location = New System.Drawing.Point(17, 94)
		Me.bnDelete.Name = "bnDelete"
		Me.bnDelete.OfficeColorScheme = CType(2, Janus.Windows.UI.OfficeColorScheme)
		Me.bnDelete.Size = New System.Drawing.Size(212, 35)
		Me.bnDelete.TabIndex = 25
		Me.bnDelete.Text = "Delete"
		Me.bnDelete.TextHorizontalAlignment = CType(1, Janus.Windows.EditControls.TextAlignment)
		Me.bnDelete.VisualStyleManager = Me.VisualStyleManager1
		'
		'frmSubject
		'
		Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.BackColor = System.Drawing.SystemColors.Control
		Me.ClientSize = New System.Drawing.Size(662, 424)
		Me.Controls.Add(Me.Panel1)
		Me.Controls.Add(Me.Panel2)
		Me.Cursor = System.Windows.Forms.Cursors.Default
		Me.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
		Me.Location = New System.Drawing.Point(233, 184)
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.Name = "frmSubject"
		Me.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.ShowInTaskbar = False
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
		Me.Text = "Subject"
		Me.Panel2.ResumeLayout(False)
		Me.Panel2.PerformLayout()
		Me.Panel1.ResumeLayout(False)
		CType(Me.GridEX2, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.OfficeFormAdorner1, System.ComponentModel.ISupportInitialize).EndInit()
		Me.ResumeLayout(False)

	End Sub
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents bnCopyadd As Janus.Windows.EditControls.UIButton
    Friend WithEvents bnDelete As Janus.Windows.EditControls.UIButton
    Friend WithEvents VisualStyleManager1 As Janus.Windows.Common.VisualStyleManager
    Friend WithEvents OfficeFormAdorner1 As Janus.Windows.Ribbon.OfficeFormAdorner
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents GridEX2 As Janus.Windows.GridEX.GridEX
    Friend WithEvents bnEditCategory As Janus.Windows.EditControls.UIButton
    Friend WithEvents lblDefault As System.Windows.Forms.Label
    Friend WithEvents cboDefaultSubject As Janus.Windows.EditControls.UIComboBox
    Friend WithEvents bnOk As Janus.Windows.EditControls.UIButton
#End Region 
End Class
