<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class BatchFormNew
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(BatchFormNew))
        Dim JanusColorScheme1 As Janus.Windows.Common.JanusColorScheme = New Janus.Windows.Common.JanusColorScheme()
        Me.UiProgressBar1 = New Janus.Windows.EditControls.UIProgressBar()
        Me.VisualStyleManager1 = New Janus.Windows.Common.VisualStyleManager(Me.components)
        Me.UiGroupBox1 = New Janus.Windows.EditControls.UIGroupBox()
        Me.EditBox1 = New Janus.Windows.GridEX.EditControls.EditBox()
        Me.btCancel = New Janus.Windows.EditControls.UIButton()
        Me.btOk = New Janus.Windows.EditControls.UIButton()
        Me.OfficeFormAdorner1 = New Janus.Windows.Ribbon.OfficeFormAdorner(Me.components)
        Me.bnReorg = New Janus.Windows.EditControls.UIButton()
        Me.pnlCounters = New System.Windows.Forms.Panel()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.lblEndTime = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.lblStartTime = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.lblusersProcessed = New System.Windows.Forms.Label()
        Me.lblusersadded = New System.Windows.Forms.Label()
        Me.tbBGWcnt = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.lblusersInLoop = New System.Windows.Forms.Label()
        Me.lblStopWatch = New System.Windows.Forms.Label()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.LoadingCircle1 = New LoadingCircle()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.userProcessor = New OOFManager.BatchUserProcessorNew(Me.components)
        CType(Me.UiGroupBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.UiGroupBox1.SuspendLayout()
        CType(Me.OfficeFormAdorner1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlCounters.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.SuspendLayout()
        '
        'UiProgressBar1
        '
        resources.ApplyResources(Me.UiProgressBar1, "UiProgressBar1")
        Me.UiProgressBar1.Name = "UiProgressBar1"
        Me.UiProgressBar1.OfficeColorScheme = Janus.Windows.UI.OfficeColorScheme.System
        Me.UiProgressBar1.VisualStyle = Janus.Windows.UI.VisualStyle.OfficeXP
        Me.UiProgressBar1.VisualStyleManager = Me.VisualStyleManager1
        '
        'VisualStyleManager1
        '
        JanusColorScheme1.HighlightTextColor = System.Drawing.SystemColors.HighlightText
        JanusColorScheme1.Name = "Scheme2K7"
        JanusColorScheme1.OfficeColorScheme = Janus.Windows.Common.OfficeColorScheme.Gray
        JanusColorScheme1.OfficeCustomColor = System.Drawing.Color.Empty
        JanusColorScheme1.VisualStyle = Janus.Windows.Common.VisualStyle.Office2010
        Me.VisualStyleManager1.ColorSchemes.Add(JanusColorScheme1)
        '
        'UiGroupBox1
        '
        Me.UiGroupBox1.Controls.Add(Me.EditBox1)
        resources.ApplyResources(Me.UiGroupBox1, "UiGroupBox1")
        Me.UiGroupBox1.Name = "UiGroupBox1"
        Me.UiGroupBox1.OfficeColorScheme = Janus.Windows.UI.OfficeColorScheme.System
        Me.UiGroupBox1.VisualStyle = Janus.Windows.UI.Dock.PanelVisualStyle.Office2010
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
        Me.btCancel.VisualStyle = Janus.Windows.UI.VisualStyle.OfficeXP
        Me.btCancel.VisualStyleManager = Me.VisualStyleManager1
        '
        'btOk
        '
        resources.ApplyResources(Me.btOk, "btOk")
        Me.btOk.Name = "btOk"
        Me.btOk.OfficeColorScheme = Janus.Windows.UI.OfficeColorScheme.System
        Me.btOk.VisualStyle = Janus.Windows.UI.VisualStyle.OfficeXP
        Me.btOk.VisualStyleManager = Me.VisualStyleManager1
        '
        'OfficeFormAdorner1
        '
        Me.OfficeFormAdorner1.Form = Me
        Me.OfficeFormAdorner1.OfficeColorScheme = Janus.Windows.Ribbon.OfficeColorScheme.System
        Me.OfficeFormAdorner1.VisualStyle = Janus.Windows.Ribbon.VisualStyle.Office2010
        '
        'bnReorg
        '
        resources.ApplyResources(Me.bnReorg, "bnReorg")
        Me.bnReorg.Name = "bnReorg"
        Me.bnReorg.OfficeColorScheme = Janus.Windows.UI.OfficeColorScheme.System
        Me.bnReorg.VisualStyle = Janus.Windows.UI.VisualStyle.OfficeXP
        Me.bnReorg.VisualStyleManager = Me.VisualStyleManager1
        '
        'pnlCounters
        '
        Me.pnlCounters.Controls.Add(Me.Label7)
        Me.pnlCounters.Controls.Add(Me.lblEndTime)
        Me.pnlCounters.Controls.Add(Me.Label6)
        Me.pnlCounters.Controls.Add(Me.lblStartTime)
        Me.pnlCounters.Controls.Add(Me.Label2)
        Me.pnlCounters.Controls.Add(Me.Label3)
        Me.pnlCounters.Controls.Add(Me.Label4)
        Me.pnlCounters.Controls.Add(Me.Label5)
        Me.pnlCounters.Controls.Add(Me.lblusersProcessed)
        Me.pnlCounters.Controls.Add(Me.lblusersadded)
        Me.pnlCounters.Controls.Add(Me.tbBGWcnt)
        Me.pnlCounters.Controls.Add(Me.Label1)
        Me.pnlCounters.Controls.Add(Me.lblusersInLoop)
        Me.pnlCounters.Controls.Add(Me.lblStopWatch)
        resources.ApplyResources(Me.pnlCounters, "pnlCounters")
        Me.pnlCounters.Name = "pnlCounters"
        '
        'Label7
        '
        resources.ApplyResources(Me.Label7, "Label7")
        Me.Label7.Name = "Label7"
        '
        'lblEndTime
        '
        resources.ApplyResources(Me.lblEndTime, "lblEndTime")
        Me.lblEndTime.Name = "lblEndTime"
        '
        'Label6
        '
        resources.ApplyResources(Me.Label6, "Label6")
        Me.Label6.Name = "Label6"
        '
        'lblStartTime
        '
        resources.ApplyResources(Me.lblStartTime, "lblStartTime")
        Me.lblStartTime.Name = "lblStartTime"
        '
        'Label2
        '
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.Name = "Label2"
        '
        'Label3
        '
        resources.ApplyResources(Me.Label3, "Label3")
        Me.Label3.Name = "Label3"
        '
        'Label4
        '
        resources.ApplyResources(Me.Label4, "Label4")
        Me.Label4.Name = "Label4"
        '
        'Label5
        '
        resources.ApplyResources(Me.Label5, "Label5")
        Me.Label5.Name = "Label5"
        '
        'lblusersProcessed
        '
        resources.ApplyResources(Me.lblusersProcessed, "lblusersProcessed")
        Me.lblusersProcessed.Name = "lblusersProcessed"
        '
        'lblusersadded
        '
        resources.ApplyResources(Me.lblusersadded, "lblusersadded")
        Me.lblusersadded.Name = "lblusersadded"
        '
        'tbBGWcnt
        '
        resources.ApplyResources(Me.tbBGWcnt, "tbBGWcnt")
        Me.tbBGWcnt.Name = "tbBGWcnt"
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        '
        'lblusersInLoop
        '
        resources.ApplyResources(Me.lblusersInLoop, "lblusersInLoop")
        Me.lblusersInLoop.Name = "lblusersInLoop"
        '
        'lblStopWatch
        '
        resources.ApplyResources(Me.lblStopWatch, "lblStopWatch")
        Me.lblStopWatch.Name = "lblStopWatch"
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.bnReorg)
        Me.Panel2.Controls.Add(Me.btOk)
        Me.Panel2.Controls.Add(Me.btCancel)
        Me.Panel2.Controls.Add(Me.LoadingCircle1)
        resources.ApplyResources(Me.Panel2, "Panel2")
        Me.Panel2.Name = "Panel2"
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
        Me.LoadingCircle1.StylePreset = LoadingCircle.StylePresets.MacOSX
        '
        'Panel3
        '
        Me.Panel3.Controls.Add(Me.UiGroupBox1)
        resources.ApplyResources(Me.Panel3, "Panel3")
        Me.Panel3.Name = "Panel3"
        '
        'userProcessor
        '
        Me.userProcessor.ProcessedUsers = 0
        Me.userProcessor.User0 = Nothing
        Me.userProcessor.User1 = Nothing
        Me.userProcessor.User2 = Nothing
        Me.userProcessor.User3 = Nothing
        Me.userProcessor.User4 = Nothing
        Me.userProcessor.User5 = Nothing
        Me.userProcessor.User6 = Nothing
        Me.userProcessor.User7 = Nothing
        Me.userProcessor.User8 = Nothing
        Me.userProcessor.User9 = Nothing
        '
        'BatchFormNew
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ControlBox = False
        Me.Controls.Add(Me.Panel3)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.pnlCounters)
        Me.Controls.Add(Me.UiProgressBar1)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "BatchFormNew"
        Me.ShowInTaskbar = False
        CType(Me.UiGroupBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.UiGroupBox1.ResumeLayout(False)
        Me.UiGroupBox1.PerformLayout()
        CType(Me.OfficeFormAdorner1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlCounters.ResumeLayout(False)
        Me.pnlCounters.PerformLayout()
        Me.Panel2.ResumeLayout(False)
        Me.Panel3.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents UiProgressBar1 As Janus.Windows.EditControls.UIProgressBar
    Friend WithEvents UiGroupBox1 As Janus.Windows.EditControls.UIGroupBox
    Friend WithEvents btCancel As Janus.Windows.EditControls.UIButton
    Friend WithEvents btOk As Janus.Windows.EditControls.UIButton
    Friend WithEvents EditBox1 As Janus.Windows.GridEX.EditControls.EditBox
    Friend WithEvents LoadingCircle1 As LoadingCircle
    Friend WithEvents OfficeFormAdorner1 As Janus.Windows.Ribbon.OfficeFormAdorner
    Friend WithEvents VisualStyleManager1 As Janus.Windows.Common.VisualStyleManager
    Friend WithEvents bnReorg As Janus.Windows.EditControls.UIButton
    Friend WithEvents pnlCounters As Panel
    Friend WithEvents Label7 As Label
    Friend WithEvents lblEndTime As Label
    Friend WithEvents Label6 As Label
    Friend WithEvents lblStartTime As Label
    Friend WithEvents Label2 As Label
    Friend WithEvents Label3 As Label
    Friend WithEvents Label4 As Label
    Friend WithEvents Label5 As Label
    Friend WithEvents lblusersProcessed As Label
    Friend WithEvents lblusersadded As Label
    Friend WithEvents tbBGWcnt As TextBox
    Friend WithEvents Label1 As Label
    Friend WithEvents lblusersInLoop As Label
    Friend WithEvents lblStopWatch As Label
    Friend WithEvents Panel3 As Panel
    Friend WithEvents Panel2 As Panel
    Friend WithEvents userProcessor As BatchUserProcessorNew
End Class
