<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class BatchForm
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
Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(BatchForm))
Me.UiProgressBar1 = New Janus.Windows.EditControls.UIProgressBar()
Me.VisualStyleManager1 = New Janus.Windows.Common.VisualStyleManager(Me.components)
Me.UiGroupBox1 = New Janus.Windows.EditControls.UIGroupBox()
Me.EditBox1 = New Janus.Windows.GridEX.EditControls.EditBox()
Me.btCancel = New Janus.Windows.EditControls.UIButton()
Me.btOk = New Janus.Windows.EditControls.UIButton()
Me.OfficeFormAdorner1 = New Janus.Windows.Ribbon.OfficeFormAdorner(Me.components)
Me.bnReorg = New Janus.Windows.EditControls.UIButton()
Me.LoadingCircle1 = New OOFManager.LoadingCircle()
Me.userProcessor = New OOFManager.BatchUserProcessor(Me.components)
CType(Me.UiGroupBox1, System.ComponentModel.ISupportInitialize).BeginInit()
Me.UiGroupBox1.SuspendLayout()
CType(Me.OfficeFormAdorner1, System.ComponentModel.ISupportInitialize).BeginInit()
Me.SuspendLayout()
'
'UiProgressBar1
'
resources.ApplyResources(Me.UiProgressBar1, "UiProgressBar1")
Me.UiProgressBar1.Name = "UiProgressBar1"
Me.UiProgressBar1.OfficeColorScheme = Janus.Windows.UI.OfficeColorScheme.System
Me.UiProgressBar1.VisualStyle = Janus.Windows.UI.VisualStyle.Office2010
Me.UiProgressBar1.VisualStyleManager = Me.VisualStyleManager1
'
'VisualStyleManager1
'
JanusColorScheme1.HighlightTextColor = System.Drawing.SystemColors.HighlightText
JanusColorScheme1.Name = "Scheme2K7"
JanusColorScheme1.OfficeColorScheme = Janus.Windows.Common.OfficeColorScheme.System
JanusColorScheme1.OfficeCustomColor = System.Drawing.Color.Empty
JanusColorScheme1.VisualStyle = Janus.Windows.Common.VisualStyle.Office2007
Me.VisualStyleManager1.ColorSchemes.Add(JanusColorScheme1)
'
'UiGroupBox1
'
resources.ApplyResources(Me.UiGroupBox1, "UiGroupBox1")
Me.UiGroupBox1.Controls.Add(Me.EditBox1)
Me.UiGroupBox1.Name = "UiGroupBox1"
Me.UiGroupBox1.OfficeColorScheme = Janus.Windows.UI.OfficeColorScheme.System
Me.UiGroupBox1.VisualStyle = Janus.Windows.UI.Dock.PanelVisualStyle.Office2007
Me.UiGroupBox1.VisualStyleManager = Me.VisualStyleManager1
'
'EditBox1
'
resources.ApplyResources(Me.EditBox1, "EditBox1")
Me.EditBox1.Multiline = True
Me.EditBox1.Name = "EditBox1"
Me.EditBox1.ScrollBars = System.Windows.Forms.ScrollBars.Both
Me.EditBox1.VisualStyleManager = Me.VisualStyleManager1
'
'btCancel
'
resources.ApplyResources(Me.btCancel, "btCancel")
Me.btCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
Me.btCancel.Name = "btCancel"
Me.btCancel.OfficeColorScheme = Janus.Windows.UI.OfficeColorScheme.System
Me.btCancel.VisualStyle = Janus.Windows.UI.VisualStyle.Office2010
Me.btCancel.VisualStyleManager = Me.VisualStyleManager1
'
'btOk
'
resources.ApplyResources(Me.btOk, "btOk")
Me.btOk.Name = "btOk"
Me.btOk.OfficeColorScheme = Janus.Windows.UI.OfficeColorScheme.System
Me.btOk.VisualStyle = Janus.Windows.UI.VisualStyle.Office2010
Me.btOk.VisualStyleManager = Me.VisualStyleManager1
'
'OfficeFormAdorner1
'
Me.OfficeFormAdorner1.Form = Me
Me.OfficeFormAdorner1.OfficeColorScheme = Janus.Windows.Ribbon.OfficeColorScheme.System
Me.OfficeFormAdorner1.VisualStyle = Janus.Windows.Ribbon.VisualStyle.Office2007
'
'bnReorg
'
resources.ApplyResources(Me.bnReorg, "bnReorg")
Me.bnReorg.Name = "bnReorg"
Me.bnReorg.OfficeColorScheme = Janus.Windows.UI.OfficeColorScheme.System
Me.bnReorg.VisualStyle = Janus.Windows.UI.VisualStyle.Office2010
Me.bnReorg.VisualStyleManager = Me.VisualStyleManager1
'
'LoadingCircle1
'
Me.LoadingCircle1.Active = False
resources.ApplyResources(Me.LoadingCircle1, "LoadingCircle1")
Me.LoadingCircle1.Color = System.Drawing.Color.LightSteelBlue
Me.LoadingCircle1.InnerCircleRadius = 9
Me.LoadingCircle1.Name = "LoadingCircle1"
Me.LoadingCircle1.NumberSpoke = 12
Me.LoadingCircle1.OuterCircleRadius = 15
Me.LoadingCircle1.RotationSpeed = 50
Me.LoadingCircle1.SpokeThickness = 2
Me.LoadingCircle1.StylePreset = OOFManager.LoadingCircle.StylePresets.MacOSX
'
'userProcessor
'
Me.userProcessor.FastExecute = False
'
'BatchForm
'
resources.ApplyResources(Me, "$this")
Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
Me.ControlBox = False
Me.Controls.Add(Me.bnReorg)
Me.Controls.Add(Me.LoadingCircle1)
Me.Controls.Add(Me.btCancel)
Me.Controls.Add(Me.btOk)
Me.Controls.Add(Me.UiGroupBox1)
Me.Controls.Add(Me.UiProgressBar1)
Me.MaximizeBox = False
Me.MinimizeBox = False
Me.Name = "BatchForm"
Me.ShowInTaskbar = False
CType(Me.UiGroupBox1, System.ComponentModel.ISupportInitialize).EndInit()
Me.UiGroupBox1.ResumeLayout(False)
Me.UiGroupBox1.PerformLayout()
CType(Me.OfficeFormAdorner1, System.ComponentModel.ISupportInitialize).EndInit()
Me.ResumeLayout(False)

    End Sub
    Friend WithEvents UiProgressBar1 As Janus.Windows.EditControls.UIProgressBar
    Friend WithEvents userProcessor As BatchUserProcessor
    Friend WithEvents UiGroupBox1 As Janus.Windows.EditControls.UIGroupBox
    Friend WithEvents btCancel As Janus.Windows.EditControls.UIButton
    Friend WithEvents btOk As Janus.Windows.EditControls.UIButton
    Friend WithEvents EditBox1 As Janus.Windows.GridEX.EditControls.EditBox
    Friend WithEvents LoadingCircle1 As LoadingCircle
    Friend WithEvents OfficeFormAdorner1 As Janus.Windows.Ribbon.OfficeFormAdorner
    Friend WithEvents VisualStyleManager1 As Janus.Windows.Common.VisualStyleManager
    Friend WithEvents bnReorg As Janus.Windows.EditControls.UIButton
End Class
