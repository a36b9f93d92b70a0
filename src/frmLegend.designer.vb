<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmLegend
	Inherits System.Windows.Forms.Form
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
	Public cmDialog1Color As System.Windows.Forms.ColorDialog
    Public cmDialog1Print As System.Windows.Forms.PrintDialog
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim JanusColorScheme1 As Janus.Windows.Common.JanusColorScheme = New Janus.Windows.Common.JanusColorScheme()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmLegend))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.bnCopyadd = New Janus.Windows.EditControls.UIButton()
        Me.VisualStyleManager1 = New Janus.Windows.Common.VisualStyleManager(Me.components)
        Me.bnCopyListRefresh = New Janus.Windows.EditControls.UIButton()
        Me.bnCopyClearSel = New Janus.Windows.EditControls.UIButton()
        Me.cbeBackColor = New Janus.Windows.EditControls.UIColorButton()
        Me.geData = New Janus.Windows.GridEX.GridEX()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.cmDialog1Color = New System.Windows.Forms.ColorDialog()
        Me.cmDialog1Print = New System.Windows.Forms.PrintDialog()
        Me.OfficeFormAdorner1 = New Janus.Windows.Ribbon.OfficeFormAdorner(Me.components)
        Me.Panel2.SuspendLayout()
        CType(Me.geData, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        CType(Me.OfficeFormAdorner1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.bnCopyadd)
        Me.Panel2.Controls.Add(Me.bnCopyListRefresh)
        Me.Panel2.Controls.Add(Me.bnCopyClearSel)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Right
        Me.Panel2.Location = New System.Drawing.Point(737, 0)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(122, 414)
        Me.Panel2.TabIndex = 17
        '
        'bnCopyadd
        '
        Me.bnCopyadd.Image = My.Resources.plus
        Me.bnCopyadd.ImageHorizontalAlignment = CType(2, Janus.Windows.EditControls.ImageHorizontalAlignment)
        Me.bnCopyadd.Location = New System.Drawing.Point(17, 12)
        Me.bnCopyadd.Name = "bnCopyadd"
        Me.bnCopyadd.OfficeColorScheme = CType(2, Janus.Windows.UI.OfficeColorScheme)
        Me.bnCopyadd.Size = New System.Drawing.Size(94, 35)
        Me.bnCopyadd.TabIndex = 24
        Me.bnCopyadd.Text = "Add"
        Me.bnCopyadd.VisualStyleManager = Me.VisualStyleManager1
        '
        'VisualStyleManager1
        '
        JanusColorScheme1.HighlightTextColor = System.Drawing.SystemColors.HighlightText
        JanusColorScheme1.Name = "Scheme2k7"
        JanusColorScheme1.OfficeColorScheme = CType(2, Janus.Windows.Common.OfficeColorScheme)
        JanusColorScheme1.OfficeCustomColor = System.Drawing.Color.Empty
        JanusColorScheme1.VisualStyle = CType(5, Janus.Windows.Common.VisualStyle)
        Me.VisualStyleManager1.ColorSchemes.Add(JanusColorScheme1)
        '
        'bnCopyListRefresh
        '
        Me.bnCopyListRefresh.Image = My.Resources.arrow_circle2
        Me.bnCopyListRefresh.ImageHorizontalAlignment = CType(2, Janus.Windows.EditControls.ImageHorizontalAlignment)
        Me.bnCopyListRefresh.Location = New System.Drawing.Point(17, 93)
        Me.bnCopyListRefresh.Name = "bnCopyListRefresh"
        Me.bnCopyListRefresh.OfficeColorScheme = CType(2, Janus.Windows.UI.OfficeColorScheme)
        Me.bnCopyListRefresh.Size = New System.Drawing.Size(94, 35)
        Me.bnCopyListRefresh.TabIndex = 26
        Me.bnCopyListRefresh.Text = "Refresh"
        Me.bnCopyListRefresh.VisualStyleManager = Me.VisualStyleManager1
        '
        'bnCopyClearSel
        '
        Me.bnCopyClearSel.Image = My.Resources.delete
        Me.bnCopyClearSel.ImageHorizontalAlignment = CType(2, Janus.Windows.EditControls.ImageHorizontalAlignment)
        Me.bnCopyClearSel.Location = New System.Drawing.Point(17, 53)
        Me.bnCopyClearSel.Name = "bnCopyClearSel"
        Me.bnCopyClearSel.OfficeColorScheme = CType(2, Janus.Windows.UI.OfficeColorScheme)
        Me.bnCopyClearSel.Size = New System.Drawing.Size(94, 35)
        Me.bnCopyClearSel.TabIndex = 25
        Me.bnCopyClearSel.Text = "Delete"
        Me.bnCopyClearSel.VisualStyleManager = Me.VisualStyleManager1
        '
        'cbeBackColor
        '
        '
        '
        '
        Me.cbeBackColor.ColorPicker.BorderStyle = CType(0, Janus.Windows.UI.BorderStyle)
        Me.cbeBackColor.ColorPicker.Location = New System.Drawing.Point(0, 0)
        Me.cbeBackColor.ColorPicker.Name = ""
        Me.cbeBackColor.ColorPicker.OfficeColorScheme = CType(2, Janus.Windows.UI.OfficeColorScheme)
        Me.cbeBackColor.ColorPicker.SelectedColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.cbeBackColor.ColorPicker.Size = New System.Drawing.Size(100, 100)
        Me.cbeBackColor.ColorPicker.TabIndex = 0
        Me.cbeBackColor.ColorPicker.VisualStyle = CType(7, Janus.Windows.UI.VisualStyle)
        Me.cbeBackColor.ColorPicker.VisualStyleManager = Me.VisualStyleManager1
        Me.cbeBackColor.Location = New System.Drawing.Point(440, 135)
        Me.cbeBackColor.Name = "cbeBackColor"
        Me.cbeBackColor.OfficeColorScheme = CType(2, Janus.Windows.UI.OfficeColorScheme)
        Me.cbeBackColor.SelectedColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.cbeBackColor.Size = New System.Drawing.Size(75, 23)
        Me.cbeBackColor.TabIndex = 33
        Me.cbeBackColor.Text = "UiColorButton1"
        Me.cbeBackColor.UseCompatibleTextRendering = True
        Me.cbeBackColor.Visible = False
        Me.cbeBackColor.VisualStyleManager = Me.VisualStyleManager1
        '
        'geData
        '
        Me.geData.AccessibleRole = System.Windows.Forms.AccessibleRole.None
        Me.geData.Dock = System.Windows.Forms.DockStyle.Fill
        Me.geData.GroupByBoxVisible = False
        Me.geData.Location = New System.Drawing.Point(0, 0)
        Me.geData.Name = "geData"
        Me.geData.OfficeColorScheme = CType(2, Janus.Windows.GridEX.OfficeColorScheme)
        Me.geData.Size = New System.Drawing.Size(737, 414)
        Me.geData.TabIndex = 34
        Me.geData.VisualStyle = CType(6, Janus.Windows.GridEX.VisualStyle)
        Me.geData.VisualStyleManager = Me.VisualStyleManager1
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.cbeBackColor)
        Me.Panel1.Controls.Add(Me.geData)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(737, 414)
        Me.Panel1.TabIndex = 35
        '
        'OfficeFormAdorner1
        '
        Me.OfficeFormAdorner1.Form = Me
        Me.OfficeFormAdorner1.OfficeColorScheme = CType(2, Janus.Windows.Ribbon.OfficeColorScheme)
        Me.OfficeFormAdorner1.VisualStyle = CType(1, Janus.Windows.Ribbon.VisualStyle)
        '
        'frmLegend
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(859, 414)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.Panel2)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Location = New System.Drawing.Point(233, 184)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmLegend"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Legend"
        Me.Panel2.ResumeLayout(False)
        CType(Me.geData, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        CType(Me.OfficeFormAdorner1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
#End Region 
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents bnCopyadd As Janus.Windows.EditControls.UIButton
    Friend WithEvents bnCopyListRefresh As Janus.Windows.EditControls.UIButton
    Friend WithEvents bnCopyClearSel As Janus.Windows.EditControls.UIButton
    Friend WithEvents VisualStyleManager1 As Janus.Windows.Common.VisualStyleManager
    Friend WithEvents OfficeFormAdorner1 As Janus.Windows.Ribbon.OfficeFormAdorner
    Friend WithEvents cbeBackColor As Janus.Windows.EditControls.UIColorButton
    Friend WithEvents geData As Janus.Windows.GridEX.GridEX
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
End Class
