Partial Class MainForm
    Inherits System.Windows.Forms.Form

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(MainForm))
        Dim Scheme7 As Janus.Windows.Common.JanusColorScheme = New Janus.Windows.Common.JanusColorScheme()
        Dim GridEX1_DesignTimeLayout As Janus.Windows.GridEX.GridEXLayout = New Janus.Windows.GridEX.GridEXLayout()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.uipNavigator = New Janus.Windows.UI.Dock.UIPanelGroup()
        Me.uiPanelht = New Janus.Windows.UI.Dock.UIPanelGroup()
        Me.uipDomain = New Janus.Windows.UI.Dock.UIPanel()
        Me.uipDomainContainer = New Janus.Windows.UI.Dock.UIPanelInnerContainer()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.TreeView1 = New System.Windows.Forms.TreeView()
        Me.Imltree16 = New System.Windows.Forms.ImageList(Me.components)
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.BTN_Filter = New Janus.Windows.EditControls.UIButton()
        Me.VisualStyleManager1 = New Janus.Windows.Common.VisualStyleManager(Me.components)
        Me.Label2 = New System.Windows.Forms.Label()
        Me.tbsearch = New Janus.Windows.GridEX.EditControls.EditBox()
        Me.BTN_Search = New Janus.Windows.EditControls.UIButton()
        Me.uiPanel0 = New Janus.Windows.UI.Dock.UIPanel()
        Me.uiPanel0Container = New Janus.Windows.UI.Dock.UIPanelInnerContainer()
        Me.GridEX1 = New Janus.Windows.GridEX.GridEX()
        Me.uipContentView = New Janus.Windows.UI.Dock.UIPanel()
        Me.uipContentViewContainer = New Janus.Windows.UI.Dock.UIPanelInnerContainer()
        Me.rbStatusBar = New Janus.Windows.Ribbon.RibbonStatusBar()
        Me.sbPanelCurrentItem = New Janus.Windows.Ribbon.StatusBarPanel()
        Me.sbPanelLogin = New Janus.Windows.Ribbon.StatusBarPanel()
        Me.sbPanelAlias = New Janus.Windows.Ribbon.StatusBarPanel()
        Me.sbPanelServer = New Janus.Windows.Ribbon.StatusBarPanel()
        Me.sbPanelMailboxes = New Janus.Windows.Ribbon.StatusBarPanel()
        Me.sbPanelLicense = New Janus.Windows.Ribbon.StatusBarPanel()
        Me.sbPanelVersion = New Janus.Windows.Ribbon.StatusBarPanel()
        Me.Ribbon1 = New Janus.Windows.Ribbon.Ribbon()
        Me.btLanguage = New Janus.Windows.Ribbon.BackstageTab()
        Me.BackstageTabControl1 = New Janus.Windows.Ribbon.BackstageTabControl()
        Me.gbLanguages = New Janus.Windows.EditControls.UIGroupBox()
        Me.lblLanguages = New System.Windows.Forms.Label()
        Me.cboLanguages = New Janus.Windows.EditControls.UIComboBox()
        Me.uibAcceptOther = New Janus.Windows.EditControls.UIButton()
        Me.lblLngInfo = New System.Windows.Forms.Label()
        Me.cbDoNotShowUsers = New Janus.Windows.EditControls.UICheckBox()
        Me.cbAutoUpdateOOFStateInTree = New Janus.Windows.EditControls.UICheckBox()
        Me.uibEnglish = New Janus.Windows.EditControls.UIButton()
        Me.uibGerman = New Janus.Windows.EditControls.UIButton()
        Me.bcOptions = New Janus.Windows.Ribbon.ButtonCommand()
        Me.bcexit = New Janus.Windows.Ribbon.ButtonCommand()
        Me.ctUpdate = New Janus.Windows.Ribbon.RibbonContextualTab()
        Me.rtUpdate = New Janus.Windows.Ribbon.RibbonTab()
        Me.rgUpdate = New Janus.Windows.Ribbon.RibbonGroup()
        Me.lblcmdUpdate1 = New Janus.Windows.Ribbon.LabelCommand()
        Me.lblcmdUpdate2 = New Janus.Windows.Ribbon.LabelCommand()
        Me.sc1 = New Janus.Windows.Ribbon.SeparatorCommand()
        Me.lblcmdUpdate3 = New Janus.Windows.Ribbon.LabelCommand()
        Me.lblcmdUpdate4 = New Janus.Windows.Ribbon.LabelCommand()
        Me.sc2 = New Janus.Windows.Ribbon.SeparatorCommand()
        Me.rcmdUpdate2 = New Janus.Windows.Ribbon.ButtonCommand()
        Me.bcUpdatePath2 = New Janus.Windows.Ribbon.ButtonCommand()
        Me.ddcExit = New Janus.Windows.Ribbon.DropDownCommand()
        Me.ddcProperties = New Janus.Windows.Ribbon.DropDownCommand()
        Me.DropDownCommand3 = New Janus.Windows.Ribbon.DropDownCommand()
        Me.ddcLngGerman = New Janus.Windows.Ribbon.DropDownCommand()
        Me.ddcLngEnglish = New Janus.Windows.Ribbon.DropDownCommand()
        Me.bclastview = New Janus.Windows.Ribbon.ButtonCommand()
        Me.bcSearch = New Janus.Windows.Ribbon.ButtonCommand()
        Me.bcRefresh = New Janus.Windows.Ribbon.ButtonCommand()
        Me.rtView = New Janus.Windows.Ribbon.RibbonTab()
        Me.rgMainView = New Janus.Windows.Ribbon.RibbonGroup()
        Me.btTimeline = New Janus.Windows.Ribbon.ButtonCommand()
        Me.SeparatorCommand6 = New Janus.Windows.Ribbon.SeparatorCommand()
        Me.bcShowAllAbsentees = New Janus.Windows.Ribbon.ButtonCommand()
        Me.LabelCommand1 = New Janus.Windows.Ribbon.LabelCommand()
        Me.SeparatorCommand5 = New Janus.Windows.Ribbon.SeparatorCommand()
        Me.bcViewJustGroupsWithOutTemplates = New Janus.Windows.Ribbon.ButtonCommand()
        Me.rgMainFunctions = New Janus.Windows.Ribbon.RibbonGroup()
        Me.bcCNOUSelector = New Janus.Windows.Ribbon.ButtonCommand()
        Me.bcADUserSelector = New Janus.Windows.Ribbon.ButtonCommand()
        Me.bcADGroupSelector = New Janus.Windows.Ribbon.ButtonCommand()
        Me.bcOUSelector = New Janus.Windows.Ribbon.ButtonCommand()
        Me.Gallery1 = New Janus.Windows.Ribbon.Gallery()
        Me.bcShowMe = New Janus.Windows.Ribbon.ButtonCommand()
        Me.rgHelp = New Janus.Windows.Ribbon.RibbonGroup()
        Me.bcHelp = New Janus.Windows.Ribbon.ButtonCommand()
        Me.RGLogon = New Janus.Windows.Ribbon.RibbonGroup()
        Me.bcLogon = New Janus.Windows.Ribbon.ButtonCommand()
        Me.rgEWSInfo = New Janus.Windows.Ribbon.RibbonGroup()
        Me.LabelCommand3 = New Janus.Windows.Ribbon.LabelCommand()
        Me.LabelCommand2 = New Janus.Windows.Ribbon.LabelCommand()
        Me.LabelCommand4 = New Janus.Windows.Ribbon.LabelCommand()
        Me.LabelCommand5 = New Janus.Windows.Ribbon.LabelCommand()
        Me.rtTask = New Janus.Windows.Ribbon.RibbonTab()
        Me.rgMainAutomatic = New Janus.Windows.Ribbon.RibbonGroup()
        Me.bcParamOoF = New Janus.Windows.Ribbon.ButtonCommand()
        Me.bcParamOoFReset = New Janus.Windows.Ribbon.ButtonCommand()
        Me.bcParamOoFInit = New Janus.Windows.Ribbon.ButtonCommand()
        Me.SeparatorCommand4 = New Janus.Windows.Ribbon.SeparatorCommand()
        Me.bcParamSetAllOff = New Janus.Windows.Ribbon.ButtonCommand()
        Me.bcParamSetAllOn = New Janus.Windows.Ribbon.ButtonCommand()
        Me.bcParamReorg = New Janus.Windows.Ribbon.ButtonCommand()
        Me.SeparatorCommand1 = New Janus.Windows.Ribbon.SeparatorCommand()
        Me.ContainerControlCommand2 = New Janus.Windows.Ribbon.ContainerControlCommand()
        Me.ebTemplate = New Janus.Windows.GridEX.EditControls.EditBox()
        Me.bcJustSelected = New Janus.Windows.Ribbon.ButtonCommand()
        Me.bcIgnoreAbsenceUsers = New Janus.Windows.Ribbon.ButtonCommand()
        Me.SeparatorCommand3 = New Janus.Windows.Ribbon.SeparatorCommand()
        Me.tbcCategory = New Janus.Windows.Ribbon.TextBoxCommand()
        Me.cbcState = New Janus.Windows.Ribbon.ComboBoxCommand()
        Me.bcSetCategoryState = New Janus.Windows.Ribbon.ButtonCommand()
        Me.SeparatorCommand7 = New Janus.Windows.Ribbon.SeparatorCommand()
        Me.bcGroupSet = New Janus.Windows.Ribbon.ButtonCommand()
        Me.rgUser = New Janus.Windows.Ribbon.RibbonGroup()
        Me.bcUsers = New Janus.Windows.Ribbon.ButtonCommand()
        Me.rtAdmin = New Janus.Windows.Ribbon.RibbonTab()
        Me.rgMainUpdate = New Janus.Windows.Ribbon.RibbonGroup()
        Me.bcInternetUpdate = New Janus.Windows.Ribbon.ButtonCommand()
        Me.bcUpdatePath = New Janus.Windows.Ribbon.ButtonCommand()
        Me.rgMigrate = New Janus.Windows.Ribbon.RibbonGroup()
        Me.bcAD2Contact = New Janus.Windows.Ribbon.ButtonCommand()
        Me.cccSyncFrom = New Janus.Windows.Ribbon.ContainerControlCommand()
        Me.DateTimePicker1 = New Janus.Windows.CalendarCombo.CalendarCombo()
        Me.bcSyncAD2Contact = New Janus.Windows.Ribbon.ButtonCommand()
        Me.bcViewUsers = New Janus.Windows.Ribbon.ButtonCommand()
        Me.bcGroupEdit = New Janus.Windows.Ribbon.ButtonCommand()
        Me.bcReplacements = New Janus.Windows.Ribbon.ButtonCommand()
        Me.bcInfoLastRun = New Janus.Windows.Ribbon.ButtonCommand()
        Me.animationWorker = New System.ComponentModel.BackgroundWorker()
        Me.panelManager = New Janus.Windows.UI.Dock.UIPanelManager(Me.components)
        Me.uiPanelErr = New Janus.Windows.UI.Dock.UIPanel()
        Me.uiPanelErrContainer = New Janus.Windows.UI.Dock.UIPanelInnerContainer()
        Me.btUpdateErrors = New System.Windows.Forms.Button()
        Me.llError = New System.Windows.Forms.LinkLabel()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.uipEditor = New Janus.Windows.UI.Dock.UIPanel()
        Me.uipEditorContainer = New Janus.Windows.UI.Dock.UIPanelInnerContainer()
        Me.RibbonContextMenu1 = New Janus.Windows.Ribbon.RibbonContextMenu(Me.components)
        Me.ddcExpAll = New Janus.Windows.Ribbon.DropDownCommand()
        Me.ddcCloseAll = New Janus.Windows.Ribbon.DropDownCommand()
        Me.ddcMultiSelect = New Janus.Windows.Ribbon.DropDownCommand()
        Me.itemLoadWorker = New System.ComponentModel.BackgroundWorker()
        Me.itemSaveWorker = New System.ComponentModel.BackgroundWorker()
        Me.RibbonGroup7 = New Janus.Windows.Ribbon.RibbonGroup()
        Me.RibbonGroup8 = New Janus.Windows.Ribbon.RibbonGroup()
        Me.RibbonGroupWF = New Janus.Windows.Ribbon.RibbonGroup()
        Me.RibbonGroup11 = New Janus.Windows.Ribbon.RibbonGroup()
        Me.rcmdnew = New Janus.Windows.Ribbon.ButtonCommand()
        Me.BGWUpdater = New System.ComponentModel.BackgroundWorker()
        Me.BGWOOFUsersInTree = New System.ComponentModel.BackgroundWorker()
        CType(Me.uipNavigator, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.uipNavigator.SuspendLayout()
        CType(Me.uiPanelht, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.uiPanelht.SuspendLayout()
        CType(Me.uipDomain, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.uipDomain.SuspendLayout()
        Me.uipDomainContainer.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.Panel1.SuspendLayout()
        CType(Me.uiPanel0, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.uiPanel0.SuspendLayout()
        Me.uiPanel0Container.SuspendLayout()
        CType(Me.GridEX1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.uipContentView, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.uipContentView.SuspendLayout()
        CType(Me.Ribbon1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.BackstageTabControl1.SuspendLayout()
        CType(Me.gbLanguages, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbLanguages.SuspendLayout()
        CType(Me.panelManager, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.uiPanelErr, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.uiPanelErr.SuspendLayout()
        Me.uiPanelErrContainer.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.uipEditor, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.uipEditor.SuspendLayout()
        Me.SuspendLayout()
        '
        'uipNavigator
        '
        Me.uipNavigator.AutoHideButtonVisible = Janus.Windows.UI.InheritableBoolean.[True]
        Me.uipNavigator.CloseButtonVisible = Janus.Windows.UI.InheritableBoolean.[False]
        Me.uipNavigator.GroupStyle = Janus.Windows.UI.Dock.PanelGroupStyle.Tab
        Me.uipNavigator.Icon = CType(resources.GetObject("uipNavigator.Icon"), System.Drawing.Icon)
        Me.uipNavigator.Location = New System.Drawing.Point(3, 186)
        Me.uipNavigator.Name = "uipNavigator"
        Me.uipNavigator.SelectedPanel = Me.uiPanelht
        Me.uipNavigator.Size = New System.Drawing.Size(308, 667)
        Me.uipNavigator.TabIndex = 4
        Me.uipNavigator.Text = "Panel 0"
        '
        'uiPanelht
        '
        Me.uiPanelht.AutoHideButtonVisible = Janus.Windows.UI.InheritableBoolean.[True]
        Me.uiPanelht.CaptionVisible = Janus.Windows.UI.InheritableBoolean.[False]
        Me.uiPanelht.Location = New System.Drawing.Point(0, 0)
        Me.uiPanelht.Name = "uiPanelht"
        Me.uiPanelht.Size = New System.Drawing.Size(304, 595)
        Me.uiPanelht.TabIndex = 4
        Me.uiPanelht.Text = "uipht"
        '
        'uipDomain
        '
        Me.uipDomain.AutoHideButtonVisible = Janus.Windows.UI.InheritableBoolean.[True]
        Me.uipDomain.CaptionFormatStyle.FontSize = 14.0!
        Me.uipDomain.CloseButtonVisible = Janus.Windows.UI.InheritableBoolean.[False]
        Me.uipDomain.InnerContainer = Me.uipDomainContainer
        Me.uipDomain.Location = New System.Drawing.Point(0, 0)
        Me.uipDomain.Name = "uipDomain"
        Me.uipDomain.Size = New System.Drawing.Size(304, 595)
        Me.uipDomain.TabIndex = 4
        Me.uipDomain.Text = "Panel 01"
        '
        'uipDomainContainer
        '
        Me.uipDomainContainer.Controls.Add(Me.Panel2)
        Me.uipDomainContainer.Controls.Add(Me.Panel1)
        Me.uipDomainContainer.Location = New System.Drawing.Point(1, 31)
        Me.uipDomainContainer.Name = "uipDomainContainer"
        Me.uipDomainContainer.Size = New System.Drawing.Size(302, 563)
        Me.uipDomainContainer.TabIndex = 0
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.TreeView1)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel2.Location = New System.Drawing.Point(0, 32)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(302, 531)
        Me.Panel2.TabIndex = 3
        '
        'TreeView1
        '
        Me.TreeView1.CheckBoxes = True
        Me.TreeView1.ContextMenuStrip = Me.RibbonContextMenu1
        Me.TreeView1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TreeView1.ImageIndex = 0
        Me.TreeView1.ImageList = Me.Imltree16
        Me.TreeView1.Location = New System.Drawing.Point(0, 0)
        Me.TreeView1.Name = "TreeView1"
        Me.TreeView1.SelectedImageIndex = 0
        Me.TreeView1.Size = New System.Drawing.Size(302, 531)
        Me.TreeView1.TabIndex = 1
        '
        'Imltree16
        '
        Me.Imltree16.ImageStream = CType(resources.GetObject("Imltree16.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.Imltree16.TransparentColor = System.Drawing.Color.Transparent
        Me.Imltree16.Images.SetKeyName(0, "user3.png")
        Me.Imltree16.Images.SetKeyName(1, "users3.png")
        Me.Imltree16.Images.SetKeyName(2, "user1.png")
        Me.Imltree16.Images.SetKeyName(3, "users4.png")
        Me.Imltree16.Images.SetKeyName(4, "find_next.png")
        Me.Imltree16.Images.SetKeyName(5, "user_time.png")
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.BTN_Filter)
        Me.Panel1.Controls.Add(Me.Label2)
        Me.Panel1.Controls.Add(Me.tbsearch)
        Me.Panel1.Controls.Add(Me.BTN_Search)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(302, 32)
        Me.Panel1.TabIndex = 2
        '
        'BTN_Filter
        '
        Me.BTN_Filter.Image = My.Resources.Resources.funnel
        Me.BTN_Filter.Location = New System.Drawing.Point(268, 4)
        Me.BTN_Filter.Name = "BTN_Filter"
        Me.BTN_Filter.OfficeColorScheme = Janus.Windows.UI.OfficeColorScheme.Office2007
        Me.BTN_Filter.Size = New System.Drawing.Size(24, 24)
        Me.BTN_Filter.TabIndex = 34
        Me.BTN_Filter.VisualStyleManager = Me.VisualStyleManager1
        '
        'VisualStyleManager1
        '
        Scheme7.ControlColor = System.Drawing.SystemColors.Window
        Scheme7.HighlightTextColor = System.Drawing.SystemColors.HighlightText
        Scheme7.Name = "Scheme0"
        Scheme7.OfficeColorScheme = Janus.Windows.Common.OfficeColorScheme.Managed_2
        Scheme7.OfficeCustomColor = System.Drawing.Color.Empty
        Scheme7.VisualStyle = Janus.Windows.Common.VisualStyle.VisualStudio2010
        Me.VisualStyleManager1.ColorSchemes.Add(Scheme7)
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(3, 10)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(44, 13)
        Me.Label2.TabIndex = 33
        Me.Label2.Text = "Search:"
        '
        'tbsearch
        '
        Me.tbsearch.Location = New System.Drawing.Point(52, 6)
        Me.tbsearch.Name = "tbsearch"
        Me.tbsearch.Size = New System.Drawing.Size(180, 22)
        Me.tbsearch.TabIndex = 32
        Me.tbsearch.VisualStyleManager = Me.VisualStyleManager1
        '
        'BTN_Search
        '
        Me.BTN_Search.Image = My.Resources.Resources.find
        Me.BTN_Search.Location = New System.Drawing.Point(238, 4)
        Me.BTN_Search.Name = "BTN_Search"
        Me.BTN_Search.OfficeColorScheme = Janus.Windows.UI.OfficeColorScheme.Office2007
        Me.BTN_Search.Size = New System.Drawing.Size(24, 24)
        Me.BTN_Search.TabIndex = 31
        Me.BTN_Search.VisualStyleManager = Me.VisualStyleManager1
        '
        'uiPanel0
        '
        Me.uiPanel0.Closed = True
        Me.uiPanel0.InnerContainer = Me.uiPanel0Container
        Me.uiPanel0.Location = New System.Drawing.Point(0, 299)
        Me.uiPanel0.Name = "uiPanel0"
        Me.uiPanel0.Size = New System.Drawing.Size(260, 352)
        Me.uiPanel0.TabIndex = 4
        Me.uiPanel0.Text = "Gruppen CN / Organisationseinheiten OU"
        '
        'uiPanel0Container
        '
        Me.uiPanel0Container.Controls.Add(Me.GridEX1)
        Me.uiPanel0Container.Location = New System.Drawing.Point(0, 0)
        Me.uiPanel0Container.Name = "uiPanel0Container"
        Me.uiPanel0Container.Size = New System.Drawing.Size(260, 352)
        Me.uiPanel0Container.TabIndex = 0
        '
        'GridEX1
        '
        Me.GridEX1.AllowEdit = Janus.Windows.GridEX.InheritableBoolean.[False]
        GridEX1_DesignTimeLayout.LayoutString = resources.GetString("GridEX1_DesignTimeLayout.LayoutString")
        Me.GridEX1.DesignTimeLayout = GridEX1_DesignTimeLayout
        Me.GridEX1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GridEX1.FilterMode = Janus.Windows.GridEX.FilterMode.Automatic
        Me.GridEX1.FilterRowButtonStyle = Janus.Windows.GridEX.FilterRowButtonStyle.ConditionOperatorDropDown
        Me.GridEX1.GroupByBoxVisible = False
        Me.GridEX1.HideSelection = Janus.Windows.GridEX.HideSelection.Highlight
        Me.GridEX1.ImageList = Me.Imltree16
        Me.GridEX1.Location = New System.Drawing.Point(0, 0)
        Me.GridEX1.Name = "GridEX1"
        Me.GridEX1.OfficeColorScheme = Janus.Windows.GridEX.OfficeColorScheme.Managed_2
        Me.GridEX1.SelectionMode = Janus.Windows.GridEX.SelectionMode.MultipleSelection
        Me.GridEX1.Size = New System.Drawing.Size(260, 352)
        Me.GridEX1.TabIndex = 9
        Me.GridEX1.VisualStyle = Janus.Windows.GridEX.VisualStyle.Office2010
        Me.GridEX1.VisualStyleManager = Me.VisualStyleManager1
        '
        'uipContentView
        '
        Me.uipContentView.AllowPanelDrag = Janus.Windows.UI.InheritableBoolean.[False]
        Me.uipContentView.AllowPanelDrop = Janus.Windows.UI.InheritableBoolean.[False]
        Me.uipContentView.CaptionDisplayMode = Janus.Windows.UI.Dock.PanelCaptionDisplayMode.Text
        Me.uipContentView.CaptionDoubleClickAction = Janus.Windows.UI.Dock.CaptionDoubleClickAction.ToggleMinimize
        Me.uipContentView.CaptionFormatStyle.FontSize = 14.0!
        Me.uipContentView.CloseButtonVisible = Janus.Windows.UI.InheritableBoolean.[False]
        Me.uipContentView.InnerContainer = Me.uipContentViewContainer
        Me.uipContentView.Location = New System.Drawing.Point(311, 186)
        Me.uipContentView.Name = "uipContentView"
        Me.uipContentView.Size = New System.Drawing.Size(1124, 667)
        Me.uipContentView.TabIndex = 4
        Me.uipContentView.Text = "Content Panel"
        '
        'uipContentViewContainer
        '
        Me.uipContentViewContainer.BackColor = System.Drawing.SystemColors.Window
        Me.uipContentViewContainer.Location = New System.Drawing.Point(1, 31)
        Me.uipContentViewContainer.Name = "uipContentViewContainer"
        Me.uipContentViewContainer.Size = New System.Drawing.Size(1122, 635)
        Me.uipContentViewContainer.TabIndex = 0
        '
        'rbStatusBar
        '
        Me.rbStatusBar.LeftPanelCommands.AddRange(New Janus.Windows.Ribbon.CommandBase() {Me.sbPanelCurrentItem})
        Me.rbStatusBar.Location = New System.Drawing.Point(0, 856)
        Me.rbStatusBar.Name = "rbStatusBar"
        Me.rbStatusBar.OfficeColorScheme = Janus.Windows.Ribbon.OfficeColorScheme.Office2007
        Me.rbStatusBar.RightPanelCommands.AddRange(New Janus.Windows.Ribbon.CommandBase() {Me.sbPanelLogin, Me.sbPanelAlias, Me.sbPanelServer, Me.sbPanelMailboxes, Me.sbPanelLicense, Me.sbPanelVersion})
        Me.rbStatusBar.ShowToolTips = False
        Me.rbStatusBar.Size = New System.Drawing.Size(1438, 24)
        Me.rbStatusBar.SuperTipComponent.AutoPopDelay = 2000
        Me.rbStatusBar.SuperTipComponent.ImageList = Nothing
        Me.rbStatusBar.TabIndex = 5
        Me.rbStatusBar.Text = "RibbonStatusBar1"
        Me.rbStatusBar.UseCompatibleTextRendering = False
        '
        'sbPanelCurrentItem
        '
        Me.sbPanelCurrentItem.AutoSize = System.Windows.Forms.StatusBarPanelAutoSize.Spring
        Me.sbPanelCurrentItem.Key = "StatusBarPanel7"
        Me.sbPanelCurrentItem.Name = "StatusBarPanel7"
        Me.sbPanelCurrentItem.PanelBehavior = Janus.Windows.Ribbon.PanelBehavior.Alignment
        Me.sbPanelCurrentItem.SizeStyle = Janus.Windows.Ribbon.CommandSizeStyle.Small
        Me.sbPanelCurrentItem.Text = "Item"
        '
        'sbPanelLogin
        '
        Me.sbPanelLogin.AutoSize = System.Windows.Forms.StatusBarPanelAutoSize.Contents
        Me.sbPanelLogin.Key = "StatusBarPanel8"
        Me.sbPanelLogin.Name = "StatusBarPanel8"
        Me.sbPanelLogin.PanelBehavior = Janus.Windows.Ribbon.PanelBehavior.Alignment
        Me.sbPanelLogin.SizeStyle = Janus.Windows.Ribbon.CommandSizeStyle.Standard
        Me.sbPanelLogin.Text = "Login"
        '
        'sbPanelAlias
        '
        Me.sbPanelAlias.AutoSize = System.Windows.Forms.StatusBarPanelAutoSize.Contents
        Me.sbPanelAlias.Key = "StatusBarPanel9"
        Me.sbPanelAlias.Name = "StatusBarPanel9"
        Me.sbPanelAlias.PanelBehavior = Janus.Windows.Ribbon.PanelBehavior.Alignment
        Me.sbPanelAlias.SizeStyle = Janus.Windows.Ribbon.CommandSizeStyle.Standard
        Me.sbPanelAlias.Text = "Alias"
        '
        'sbPanelServer
        '
        Me.sbPanelServer.AutoSize = System.Windows.Forms.StatusBarPanelAutoSize.Contents
        Me.sbPanelServer.Key = "sbPanelServer"
        Me.sbPanelServer.Name = "sbPanelServer"
        Me.sbPanelServer.SizeStyle = Janus.Windows.Ribbon.CommandSizeStyle.Standard
        Me.sbPanelServer.Text = "Server"
        '
        'sbPanelMailboxes
        '
        Me.sbPanelMailboxes.AutoSize = System.Windows.Forms.StatusBarPanelAutoSize.Contents
        Me.sbPanelMailboxes.Key = "StatusBarPanel10"
        Me.sbPanelMailboxes.Name = "StatusBarPanel10"
        Me.sbPanelMailboxes.PanelBehavior = Janus.Windows.Ribbon.PanelBehavior.Alignment
        Me.sbPanelMailboxes.SizeStyle = Janus.Windows.Ribbon.CommandSizeStyle.Standard
        Me.sbPanelMailboxes.Text = "Mailboxes"
        '
        'sbPanelLicense
        '
        Me.sbPanelLicense.AutoSize = System.Windows.Forms.StatusBarPanelAutoSize.Contents
        Me.sbPanelLicense.Key = "StatusBarPanel11"
        Me.sbPanelLicense.Name = "StatusBarPanel11"
        Me.sbPanelLicense.PanelBehavior = Janus.Windows.Ribbon.PanelBehavior.Alignment
        Me.sbPanelLicense.SizeStyle = Janus.Windows.Ribbon.CommandSizeStyle.Standard
        Me.sbPanelLicense.Text = "License"
        '
        'sbPanelVersion
        '
        Me.sbPanelVersion.AutoSize = System.Windows.Forms.StatusBarPanelAutoSize.Contents
        Me.sbPanelVersion.Key = "StatusBarPanel12"
        Me.sbPanelVersion.Name = "StatusBarPanel12"
        Me.sbPanelVersion.PanelBehavior = Janus.Windows.Ribbon.PanelBehavior.Alignment
        Me.sbPanelVersion.SizeStyle = Janus.Windows.Ribbon.CommandSizeStyle.Standard
        Me.sbPanelVersion.Text = "Version"
        '
        'Ribbon1
        '
        Me.Ribbon1.BackstageCommands.AddRange(New Janus.Windows.Ribbon.CommandBase() {Me.btLanguage, Me.bcOptions, Me.bcexit})
        Me.Ribbon1.BackstageMenuData = resources.GetString("Ribbon1.BackstageMenuData")
        Me.Ribbon1.ContextualTabs.AddRange(New Janus.Windows.Ribbon.RibbonContextualTab() {Me.ctUpdate})
        Me.Ribbon1.ControlBoxMenu.BottomCommands.AddRange(New Janus.Windows.Ribbon.CommandBase() {Me.ddcExit, Me.ddcProperties})
        Me.Ribbon1.ControlBoxMenu.LeftCommands.AddRange(New Janus.Windows.Ribbon.CommandBase() {Me.DropDownCommand3})
        Me.Ribbon1.ControlBoxMenu.LeftPanelWidth = 200
        Me.Ribbon1.EnableGlassEffect = False
        Me.Ribbon1.HelpButton.Image = CType(resources.GetObject("Ribbon1.HelpButton.Image"), System.Drawing.Image)
        Me.Ribbon1.HelpButton.Key = "HelpButton"
        Me.Ribbon1.HelpButton.Text = "Alle Benutzer"
        Me.Ribbon1.Location = New System.Drawing.Point(0, 0)
        Me.Ribbon1.Name = "Ribbon1"
        Me.Ribbon1.OfficeColorScheme = Janus.Windows.Ribbon.OfficeColorScheme.Office2007
        Me.Ribbon1.QuickAccessCommands.AddRange(New Janus.Windows.Ribbon.CommandBase() {Me.bclastview, Me.bcSearch, Me.bcRefresh})
        Me.Ribbon1.Size = New System.Drawing.Size(1438, 141)
        Me.Ribbon1.SuperTipComponent.AutoPopDelay = 2000
        Me.Ribbon1.SuperTipComponent.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Ribbon1.SuperTipComponent.ImageList = Nothing
        Me.Ribbon1.TabIndex = 6
        Me.Ribbon1.Tabs.AddRange(New Janus.Windows.Ribbon.RibbonTab() {Me.rtView, Me.rtTask, Me.rtAdmin})
        Me.Ribbon1.Text = ""
        Me.Ribbon1.VisualStyle = Janus.Windows.Ribbon.VisualStyle.Office2010
        '
        'btLanguage
        '
        Me.btLanguage.Font = Nothing
        Me.btLanguage.Icon = CType(resources.GetObject("btLanguage.Icon"), System.Drawing.Icon)
        Me.btLanguage.Key = "btLanguage"
        Me.btLanguage.Name = "btLanguage"
        Me.btLanguage.TabPage = Me.BackstageTabControl1
        Me.btLanguage.Text = "Sprache / Language"
        '
        'BackstageTabControl1
        '
        Me.BackstageTabControl1.Controls.Add(Me.gbLanguages)
        Me.BackstageTabControl1.Controls.Add(Me.lblLngInfo)
        Me.BackstageTabControl1.Controls.Add(Me.cbDoNotShowUsers)
        Me.BackstageTabControl1.Controls.Add(Me.cbAutoUpdateOOFStateInTree)
        Me.BackstageTabControl1.Controls.Add(Me.uibEnglish)
        Me.BackstageTabControl1.Controls.Add(Me.uibGerman)
        Me.BackstageTabControl1.Location = New System.Drawing.Point(0, 0)
        Me.BackstageTabControl1.Name = "BackstageTabControl1"
        Me.BackstageTabControl1.Size = New System.Drawing.Size(1006, 778)
        Me.BackstageTabControl1.TabIndex = 0
        '
        'gbLanguages
        '
        Me.gbLanguages.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.gbLanguages.Controls.Add(Me.lblLanguages)
        Me.gbLanguages.Controls.Add(Me.cboLanguages)
        Me.gbLanguages.Controls.Add(Me.uibAcceptOther)
        Me.gbLanguages.FrameStyle = Janus.Windows.EditControls.FrameStyle.Top
        Me.gbLanguages.Location = New System.Drawing.Point(60, 313)
        Me.gbLanguages.Name = "gbLanguages"
        Me.gbLanguages.Size = New System.Drawing.Size(902, 134)
        Me.gbLanguages.TabIndex = 26
        '
        'lblLanguages
        '
        Me.lblLanguages.AutoSize = True
        Me.lblLanguages.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLanguages.Location = New System.Drawing.Point(29, 21)
        Me.lblLanguages.Name = "lblLanguages"
        Me.lblLanguages.Size = New System.Drawing.Size(140, 21)
        Me.lblLanguages.TabIndex = 22
        Me.lblLanguages.Text = "Further Languages"
        '
        'cboLanguages
        '
        Me.cboLanguages.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboLanguages.Location = New System.Drawing.Point(33, 54)
        Me.cboLanguages.Name = "cboLanguages"
        Me.cboLanguages.OfficeColorScheme = Janus.Windows.UI.OfficeColorScheme.Office2007
        Me.cboLanguages.Size = New System.Drawing.Size(387, 20)
        Me.cboLanguages.TabIndex = 23
        Me.cboLanguages.VisualStyleManager = Me.VisualStyleManager1
        '
        'uibAcceptOther
        '
        Me.uibAcceptOther.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.uibAcceptOther.Icon = CType(resources.GetObject("uibAcceptOther.Icon"), System.Drawing.Icon)
        Me.uibAcceptOther.ImageSize = New System.Drawing.Size(48, 48)
        Me.uibAcceptOther.Location = New System.Drawing.Point(426, 40)
        Me.uibAcceptOther.Name = "uibAcceptOther"
        Me.uibAcceptOther.OfficeColorScheme = Janus.Windows.UI.OfficeColorScheme.Office2007
        Me.uibAcceptOther.Size = New System.Drawing.Size(60, 51)
        Me.uibAcceptOther.TabIndex = 24
        Me.uibAcceptOther.VisualStyleManager = Me.VisualStyleManager1
        '
        'lblLngInfo
        '
        Me.lblLngInfo.AutoSize = True
        Me.lblLngInfo.Location = New System.Drawing.Point(68, 282)
        Me.lblLngInfo.Name = "lblLngInfo"
        Me.lblLngInfo.Size = New System.Drawing.Size(16, 13)
        Me.lblLngInfo.TabIndex = 25
        Me.lblLngInfo.Text = "..."
        '
        'cbDoNotShowUsers
        '
        Me.cbDoNotShowUsers.AutoSize = True
        Me.cbDoNotShowUsers.Location = New System.Drawing.Point(327, 70)
        Me.cbDoNotShowUsers.Name = "cbDoNotShowUsers"
        Me.cbDoNotShowUsers.Size = New System.Drawing.Size(399, 19)
        Me.cbDoNotShowUsers.TabIndex = 21
        Me.cbDoNotShowUsers.Text = "If 'Show Groups without assigned template' active, show it without Users"
        '
        'cbAutoUpdateOOFStateInTree
        '
        Me.cbAutoUpdateOOFStateInTree.AutoSize = True
        Me.cbAutoUpdateOOFStateInTree.Location = New System.Drawing.Point(327, 45)
        Me.cbAutoUpdateOOFStateInTree.Name = "cbAutoUpdateOOFStateInTree"
        Me.cbAutoUpdateOOFStateInTree.Size = New System.Drawing.Size(154, 19)
        Me.cbAutoUpdateOOFStateInTree.TabIndex = 20
        Me.cbAutoUpdateOOFStateInTree.Text = "Always start in Userdialog"
        '
        'uibEnglish
        '
        Me.uibEnglish.Icon = CType(resources.GetObject("uibEnglish.Icon"), System.Drawing.Icon)
        Me.uibEnglish.ImageSize = New System.Drawing.Size(48, 48)
        Me.uibEnglish.Location = New System.Drawing.Point(60, 174)
        Me.uibEnglish.Name = "uibEnglish"
        Me.uibEnglish.OfficeColorScheme = Janus.Windows.UI.OfficeColorScheme.Office2007
        Me.uibEnglish.Size = New System.Drawing.Size(198, 99)
        Me.uibEnglish.TabIndex = 5
        Me.uibEnglish.Text = "English"
        Me.uibEnglish.VisualStyleManager = Me.VisualStyleManager1
        '
        'uibGerman
        '
        Me.uibGerman.Icon = CType(resources.GetObject("uibGerman.Icon"), System.Drawing.Icon)
        Me.uibGerman.ImageSize = New System.Drawing.Size(48, 48)
        Me.uibGerman.Location = New System.Drawing.Point(60, 45)
        Me.uibGerman.Name = "uibGerman"
        Me.uibGerman.OfficeColorScheme = Janus.Windows.UI.OfficeColorScheme.Office2007
        Me.uibGerman.Size = New System.Drawing.Size(198, 99)
        Me.uibGerman.TabIndex = 4
        Me.uibGerman.Text = "German"
        Me.uibGerman.VisualStyleManager = Me.VisualStyleManager1
        '
        'bcOptions
        '
        Me.bcOptions.Icon = CType(resources.GetObject("bcOptions.Icon"), System.Drawing.Icon)
        Me.bcOptions.Key = "bcOptions"
        Me.bcOptions.Name = "bcOptions"
        Me.bcOptions.SizeStyle = Janus.Windows.Ribbon.CommandSizeStyle.Standard
        Me.bcOptions.Text = "Options..."
        '
        'bcexit
        '
        Me.bcexit.Icon = CType(resources.GetObject("bcexit.Icon"), System.Drawing.Icon)
        Me.bcexit.Key = "bcexit"
        Me.bcexit.Name = "bcexit"
        Me.bcexit.SizeStyle = Janus.Windows.Ribbon.CommandSizeStyle.Standard
        Me.bcexit.Text = "Exit"
        '
        'ctUpdate
        '
        Me.ctUpdate.BackColor = System.Drawing.Color.FromArgb(CType(CType(201, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(119, Byte), Integer))
        Me.ctUpdate.Key = "ctUpdate"
        Me.ctUpdate.Name = "ctUpdate"
        Me.ctUpdate.Tabs.AddRange(New Janus.Windows.Ribbon.RibbonTab() {Me.rtUpdate})
        Me.ctUpdate.Text = "Internet Update"
        '
        'rtUpdate
        '
        Me.rtUpdate.Groups.AddRange(New Janus.Windows.Ribbon.RibbonGroup() {Me.rgUpdate})
        Me.rtUpdate.Key = "rtUpdate"
        Me.rtUpdate.Name = "rtUpdate"
        Me.rtUpdate.Text = "Update"
        '
        'rgUpdate
        '
        Me.rgUpdate.Commands.AddRange(New Janus.Windows.Ribbon.CommandBase() {Me.lblcmdUpdate1, Me.lblcmdUpdate2, Me.sc1, Me.lblcmdUpdate3, Me.lblcmdUpdate4, Me.sc2, Me.rcmdUpdate2, Me.bcUpdatePath2})
        Me.rgUpdate.DialogButtonSuperTipSettings.ImageListProvider = Me.rgUpdate
        Me.rgUpdate.Key = "rgUpdate"
        Me.rgUpdate.Name = "rgUpdate"
        Me.rgUpdate.Text = "Group 0"
        '
        'lblcmdUpdate1
        '
        Me.lblcmdUpdate1.Key = "lblcmdUpdate1"
        Me.lblcmdUpdate1.Name = "lblcmdUpdate1"
        Me.lblcmdUpdate1.Text = "lblcmdUpdate1"
        '
        'lblcmdUpdate2
        '
        Me.lblcmdUpdate2.Key = "lblcmdUpdate2"
        Me.lblcmdUpdate2.Name = "lblcmdUpdate2"
        Me.lblcmdUpdate2.Text = "lblcmdUpdate2"
        '
        'sc1
        '
        Me.sc1.Key = "sc1"
        Me.sc1.Name = "sc1"
        '
        'lblcmdUpdate3
        '
        Me.lblcmdUpdate3.Key = "lblcmdUpdate3"
        Me.lblcmdUpdate3.Name = "lblcmdUpdate3"
        Me.lblcmdUpdate3.Text = "lblcmdUpdate3"
        '
        'lblcmdUpdate4
        '
        Me.lblcmdUpdate4.Key = "lblcmdUpdate4"
        Me.lblcmdUpdate4.Name = "lblcmdUpdate4"
        Me.lblcmdUpdate4.Text = "lblcmdUpdate4"
        '
        'sc2
        '
        Me.sc2.Key = "sc2"
        Me.sc2.Name = "sc2"
        '
        'rcmdUpdate2
        '
        Me.rcmdUpdate2.Image = CType(resources.GetObject("rcmdUpdate2.Image"), System.Drawing.Image)
        Me.rcmdUpdate2.Key = "rcmdUpdate2"
        Me.rcmdUpdate2.Name = "rcmdUpdate2"
        Me.rcmdUpdate2.Text = "Internet Update"
        '
        'bcUpdatePath2
        '
        Me.bcUpdatePath2.Image = CType(resources.GetObject("bcUpdatePath2.Image"), System.Drawing.Image)
        Me.bcUpdatePath2.Key = "bcUpdatePath2"
        Me.bcUpdatePath2.Name = "bcUpdatePath2"
        Me.bcUpdatePath2.Text = "Update Path"
        '
        'ddcExit
        '
        Me.ddcExit.Key = "DropDownCommand1"
        Me.ddcExit.Name = "ddcExit"
        Me.ddcExit.Text = "&Beenden"
        '
        'ddcProperties
        '
        Me.ddcProperties.Image = CType(resources.GetObject("ddcProperties.Image"), System.Drawing.Image)
        Me.ddcProperties.Key = "DropDownCommand2"
        Me.ddcProperties.Name = "ddcProperties"
        Me.ddcProperties.Style = Janus.Windows.Ribbon.CommandStyle.ImageAndText
        Me.ddcProperties.Text = "&Einstellungen..."
        '
        'DropDownCommand3
        '
        Me.DropDownCommand3.Commands.AddRange(New Janus.Windows.Ribbon.CommandBase() {Me.ddcLngGerman, Me.ddcLngEnglish})
        Me.DropDownCommand3.Icon = CType(resources.GetObject("DropDownCommand3.Icon"), System.Drawing.Icon)
        Me.DropDownCommand3.Key = "DropDownCommand3"
        Me.DropDownCommand3.Name = "DropDownCommand3"
        Me.DropDownCommand3.SizeStyle = Janus.Windows.Ribbon.CommandSizeStyle.Small
        Me.DropDownCommand3.Text = "Sprache (Language)"
        '
        'ddcLngGerman
        '
        Me.ddcLngGerman.Icon = CType(resources.GetObject("ddcLngGerman.Icon"), System.Drawing.Icon)
        Me.ddcLngGerman.Key = "DropDownCommand4"
        Me.ddcLngGerman.Name = "ddcLngGerman"
        Me.ddcLngGerman.SizeStyle = Janus.Windows.Ribbon.CommandSizeStyle.Small
        Me.ddcLngGerman.Text = "Deutsch (German)"
        '
        'ddcLngEnglish
        '
        Me.ddcLngEnglish.Icon = CType(resources.GetObject("ddcLngEnglish.Icon"), System.Drawing.Icon)
        Me.ddcLngEnglish.Key = "DropDownCommand5"
        Me.ddcLngEnglish.Name = "ddcLngEnglish"
        Me.ddcLngEnglish.SizeStyle = Janus.Windows.Ribbon.CommandSizeStyle.Small
        Me.ddcLngEnglish.Text = "English (Englisch)"
        '
        'bclastview
        '
        Me.bclastview.Icon = CType(resources.GetObject("bclastview.Icon"), System.Drawing.Icon)
        Me.bclastview.Key = "bclastview"
        Me.bclastview.Name = "bclastview"
        Me.bclastview.Text = "last View"
        '
        'bcSearch
        '
        Me.bcSearch.Icon = CType(resources.GetObject("bcSearch.Icon"), System.Drawing.Icon)
        Me.bcSearch.Key = "bcSearch"
        Me.bcSearch.Name = "bcSearch"
        Me.bcSearch.Text = "Search"
        '
        'bcRefresh
        '
        Me.bcRefresh.Icon = CType(resources.GetObject("bcRefresh.Icon"), System.Drawing.Icon)
        Me.bcRefresh.Key = "ButtonCommand1"
        Me.bcRefresh.Name = "bcRefresh"
        Me.bcRefresh.Text = "Refresh"
        '
        'rtView
        '
        Me.rtView.Groups.AddRange(New Janus.Windows.Ribbon.RibbonGroup() {Me.rgMainView, Me.rgMainFunctions, Me.rgHelp, Me.RGLogon, Me.rgEWSInfo})
        Me.rtView.ImageKey = Nothing
        Me.rtView.Key = "rtView"
        Me.rtView.Name = "rtView"
        Me.rtView.Text = "Start"
        '
        'rgMainView
        '
        Me.rgMainView.Commands.AddRange(New Janus.Windows.Ribbon.CommandBase() {Me.bclastview, Me.bcRefresh, Me.btTimeline, Me.SeparatorCommand6, Me.bcShowAllAbsentees, Me.LabelCommand1, Me.SeparatorCommand5, Me.bcViewJustGroupsWithOutTemplates})
        Me.rgMainView.DialogButtonSuperTipSettings.ImageListProvider = Me.rgMainView
        Me.rgMainView.Icon = CType(resources.GetObject("rgMainView.Icon"), System.Drawing.Icon)
        Me.rgMainView.Key = "rgMainView"
        Me.rgMainView.Name = "rgMainView"
        Me.rgMainView.Text = "View"
        '
        'btTimeline
        '
        Me.btTimeline.Icon = CType(resources.GetObject("btTimeline.Icon"), System.Drawing.Icon)
        Me.btTimeline.Key = "ButtonCommand1"
        Me.btTimeline.Name = "btTimeline"
        Me.btTimeline.Text = "Timeline"
        '
        'SeparatorCommand6
        '
        Me.SeparatorCommand6.Key = "SeparatorCommand6"
        Me.SeparatorCommand6.Name = "SeparatorCommand6"
        '
        'bcShowAllAbsentees
        '
        Me.bcShowAllAbsentees.Image = CType(resources.GetObject("bcShowAllAbsentees.Image"), System.Drawing.Image)
        Me.bcShowAllAbsentees.Key = "ButtonCommand1"
        Me.bcShowAllAbsentees.Name = "bcShowAllAbsentees"
        Me.bcShowAllAbsentees.SizeStyle = Janus.Windows.Ribbon.CommandSizeStyle.Standard
        Me.bcShowAllAbsentees.Text = "Show absence users"
        '
        'LabelCommand1
        '
        Me.LabelCommand1.Key = "LabelCommand1"
        Me.LabelCommand1.Name = "LabelCommand1"
        Me.LabelCommand1.Text = "Alle Benutzer"
        '
        'SeparatorCommand5
        '
        Me.SeparatorCommand5.Key = "SeparatorCommand5"
        Me.SeparatorCommand5.Name = "SeparatorCommand5"
        '
        'bcViewJustGroupsWithOutTemplates
        '
        Me.bcViewJustGroupsWithOutTemplates.Icon = CType(resources.GetObject("bcViewJustGroupsWithOutTemplates.Icon"), System.Drawing.Icon)
        Me.bcViewJustGroupsWithOutTemplates.Key = "bcViewJustGroupsWithTamplates"
        Me.bcViewJustGroupsWithOutTemplates.Name = "bcViewJustGroupsWithOutTemplates"
        Me.bcViewJustGroupsWithOutTemplates.Text = "Show Groups without assigned template"
        '
        'rgMainFunctions
        '
        Me.rgMainFunctions.Commands.AddRange(New Janus.Windows.Ribbon.CommandBase() {Me.bcSearch, Me.bcCNOUSelector, Me.bcADUserSelector, Me.bcADGroupSelector, Me.bcOUSelector, Me.Gallery1, Me.bcShowMe})
        Me.rgMainFunctions.DialogButtonSuperTipSettings.ImageListProvider = Me.rgMainFunctions
        Me.rgMainFunctions.Icon = CType(resources.GetObject("rgMainFunctions.Icon"), System.Drawing.Icon)
        Me.rgMainFunctions.Key = "rgMainFunctions"
        Me.rgMainFunctions.Name = "rgMainFunctions"
        Me.rgMainFunctions.Text = "Functions"
        '
        'bcCNOUSelector
        '
        Me.bcCNOUSelector.CheckOnClick = True
        Me.bcCNOUSelector.Icon = CType(resources.GetObject("bcCNOUSelector.Icon"), System.Drawing.Icon)
        Me.bcCNOUSelector.Key = "bcCNOUSelector"
        Me.bcCNOUSelector.Name = "bcCNOUSelector"
        Me.bcCNOUSelector.Text = "CN / OU Selection"
        '
        'bcADUserSelector
        '
        Me.bcADUserSelector.Icon = CType(resources.GetObject("bcADUserSelector.Icon"), System.Drawing.Icon)
        Me.bcADUserSelector.Key = "bcADUserSelector"
        Me.bcADUserSelector.Name = "bcADUserSelector"
        Me.bcADUserSelector.Text = "AD User..."
        '
        'bcADGroupSelector
        '
        Me.bcADGroupSelector.Icon = CType(resources.GetObject("bcADGroupSelector.Icon"), System.Drawing.Icon)
        Me.bcADGroupSelector.Key = "bcADGroupSelector"
        Me.bcADGroupSelector.Name = "bcADGroupSelector"
        Me.bcADGroupSelector.Text = "AD Groups..."
        '
        'bcOUSelector
        '
        Me.bcOUSelector.Icon = CType(resources.GetObject("bcOUSelector.Icon"), System.Drawing.Icon)
        Me.bcOUSelector.Key = "bcOUSelector"
        Me.bcOUSelector.Name = "bcOUSelector"
        Me.bcOUSelector.Text = "OU Selection..."
        '
        'Gallery1
        '
        Me.Gallery1.ImageList = Me.Imltree16
        Me.Gallery1.ImageSize = New System.Drawing.Size(0, 0)
        Me.Gallery1.ItemsBackColor = System.Drawing.Color.Empty
        Me.Gallery1.Key = "Gallery1"
        Me.Gallery1.MaxGalleryColumns = 1
        Me.Gallery1.Name = "Gallery1"
        '
        'bcShowMe
        '
        Me.bcShowMe.Icon = CType(resources.GetObject("bcShowMe.Icon"), System.Drawing.Icon)
        Me.bcShowMe.Key = "bcShowMe"
        Me.bcShowMe.Name = "bcShowMe"
        '
        'rgHelp
        '
        Me.rgHelp.Commands.AddRange(New Janus.Windows.Ribbon.CommandBase() {Me.bcHelp})
        Me.rgHelp.DialogButtonSuperTipSettings.ImageListProvider = Me.rgHelp
        Me.rgHelp.Key = "rgHelp"
        Me.rgHelp.Name = "rgHelp"
        Me.rgHelp.Text = "Help"
        '
        'bcHelp
        '
        Me.bcHelp.Icon = CType(resources.GetObject("bcHelp.Icon"), System.Drawing.Icon)
        Me.bcHelp.Key = "bcHelp"
        Me.bcHelp.Name = "bcHelp"
        Me.bcHelp.Text = "Help"
        '
        'RGLogon
        '
        Me.RGLogon.Commands.AddRange(New Janus.Windows.Ribbon.CommandBase() {Me.bcLogon})
        Me.RGLogon.DialogButtonSuperTipSettings.ImageListProvider = Me.RGLogon
        Me.RGLogon.Key = "RibbonGroup1"
        Me.RGLogon.Name = "RGLogon"
        Me.RGLogon.Text = "Logon"
        '
        'bcLogon
        '
        Me.bcLogon.Icon = CType(resources.GetObject("bcLogon.Icon"), System.Drawing.Icon)
        Me.bcLogon.Key = "bcLogon"
        Me.bcLogon.Name = "bcLogon"
        Me.bcLogon.Text = "Logon"
        '
        'rgEWSInfo
        '
        Me.rgEWSInfo.Commands.AddRange(New Janus.Windows.Ribbon.CommandBase() {Me.LabelCommand3, Me.LabelCommand2, Me.LabelCommand4, Me.LabelCommand5})
        Me.rgEWSInfo.DialogButtonSuperTipSettings.ImageListProvider = Me.rgEWSInfo
        Me.rgEWSInfo.Key = "rgEWSInfo"
        Me.rgEWSInfo.MergeOrder = 10
        Me.rgEWSInfo.Name = "rgEWSInfo"
        Me.rgEWSInfo.Text = "EWS-Information"
        '
        'LabelCommand3
        '
        Me.LabelCommand3.Icon = CType(resources.GetObject("LabelCommand3.Icon"), System.Drawing.Icon)
        Me.LabelCommand3.Key = "LabelCommand3"
        Me.LabelCommand3.Name = "LabelCommand3"
        Me.LabelCommand3.SizeStyle = Janus.Windows.Ribbon.CommandSizeStyle.Small
        '
        'LabelCommand2
        '
        Me.LabelCommand2.Key = "LabelCommand2"
        Me.LabelCommand2.Name = "LabelCommand2"
        Me.LabelCommand2.SizeStyle = Janus.Windows.Ribbon.CommandSizeStyle.Standard
        Me.LabelCommand2.Text = "Userinformation"
        '
        'LabelCommand4
        '
        Me.LabelCommand4.Key = "LabelCommand4"
        Me.LabelCommand4.Name = "LabelCommand4"
        Me.LabelCommand4.Text = "LabelCommand4"
        '
        'LabelCommand5
        '
        Me.LabelCommand5.Key = "LabelCommand5"
        Me.LabelCommand5.Name = "LabelCommand5"
        Me.LabelCommand5.Text = "LabelCommand5"
        '
        'rtTask
        '
        Me.rtTask.Groups.AddRange(New Janus.Windows.Ribbon.RibbonGroup() {Me.rgMainAutomatic, Me.rgUser})
        Me.rtTask.Key = "rtTask"
        Me.rtTask.Name = "rtTask"
        Me.rtTask.Text = "Task"
        '
        'rgMainAutomatic
        '
        Me.rgMainAutomatic.Commands.AddRange(New Janus.Windows.Ribbon.CommandBase() {Me.bcParamOoF, Me.bcParamOoFReset, Me.bcParamOoFInit, Me.SeparatorCommand4, Me.bcParamSetAllOff, Me.bcParamSetAllOn, Me.bcParamReorg, Me.SeparatorCommand1, Me.ContainerControlCommand2, Me.bcJustSelected, Me.bcIgnoreAbsenceUsers, Me.SeparatorCommand3, Me.tbcCategory, Me.cbcState, Me.bcSetCategoryState, Me.SeparatorCommand7, Me.bcGroupSet})
        Me.rgMainAutomatic.DialogButtonSuperTipSettings.ImageListProvider = Me.rgMainAutomatic
        Me.rgMainAutomatic.Key = "rgMainAutomatic"
        Me.rgMainAutomatic.Name = "rgMainAutomatic"
        Me.rgMainAutomatic.Text = "Run and simulate task"
        '
        'bcParamOoF
        '
        Me.bcParamOoF.CheckOnClick = True
        Me.bcParamOoF.Icon = CType(resources.GetObject("bcParamOoF.Icon"), System.Drawing.Icon)
        Me.bcParamOoF.Key = "ButtonCommand1"
        Me.bcParamOoF.Name = "bcParamOoF"
        Me.bcParamOoF.SizeStyle = Janus.Windows.Ribbon.CommandSizeStyle.Standard
        Me.bcParamOoF.Text = "Set OOF-Messages (OoF)"
        '
        'bcParamOoFReset
        '
        Me.bcParamOoFReset.CheckOnClick = True
        Me.bcParamOoFReset.Icon = CType(resources.GetObject("bcParamOoFReset.Icon"), System.Drawing.Icon)
        Me.bcParamOoFReset.Key = "ButtonCommand3"
        Me.bcParamOoFReset.Name = "bcParamOoFReset"
        Me.bcParamOoFReset.SizeStyle = Janus.Windows.Ribbon.CommandSizeStyle.Standard
        Me.bcParamOoFReset.Text = "Reset OOF-State (OoFReset)"
        '
        'bcParamOoFInit
        '
        Me.bcParamOoFInit.CheckOnClick = True
        Me.bcParamOoFInit.Icon = CType(resources.GetObject("bcParamOoFInit.Icon"), System.Drawing.Icon)
        Me.bcParamOoFInit.Key = "ButtonCommand4"
        Me.bcParamOoFInit.Name = "bcParamOoFInit"
        Me.bcParamOoFInit.SizeStyle = Janus.Windows.Ribbon.CommandSizeStyle.Standard
        Me.bcParamOoFInit.Text = "Initialize OOF-Message (OoFInit)"
        '
        'SeparatorCommand4
        '
        Me.SeparatorCommand4.Key = "SeparatorCommand4"
        Me.SeparatorCommand4.Name = "SeparatorCommand4"
        '
        'bcParamSetAllOff
        '
        Me.bcParamSetAllOff.CheckOnClick = True
        Me.bcParamSetAllOff.Icon = CType(resources.GetObject("bcParamSetAllOff.Icon"), System.Drawing.Icon)
        Me.bcParamSetAllOff.Key = "ButtonCommand5"
        Me.bcParamSetAllOff.Name = "bcParamSetAllOff"
        Me.bcParamSetAllOff.SizeStyle = Janus.Windows.Ribbon.CommandSizeStyle.Standard
        Me.bcParamSetAllOff.Text = "Set all users state to out of office (SetAllOff)"
        '
        'bcParamSetAllOn
        '
        Me.bcParamSetAllOn.CheckOnClick = True
        Me.bcParamSetAllOn.Icon = CType(resources.GetObject("bcParamSetAllOn.Icon"), System.Drawing.Icon)
        Me.bcParamSetAllOn.Key = "ButtonCommand6"
        Me.bcParamSetAllOn.Name = "bcParamSetAllOn"
        Me.bcParamSetAllOn.SizeStyle = Janus.Windows.Ribbon.CommandSizeStyle.Standard
        Me.bcParamSetAllOn.Text = "Set all users state to in office (SetAllOn)"
        '
        'bcParamReorg
        '
        Me.bcParamReorg.CheckOnClick = True
        Me.bcParamReorg.Icon = CType(resources.GetObject("bcParamReorg.Icon"), System.Drawing.Icon)
        Me.bcParamReorg.Key = "bcParamReorg"
        Me.bcParamReorg.Name = "bcParamReorg"
        Me.bcParamReorg.SizeStyle = Janus.Windows.Ribbon.CommandSizeStyle.Standard
        Me.bcParamReorg.Text = "Reorganization"
        '
        'SeparatorCommand1
        '
        Me.SeparatorCommand1.Key = "SeparatorCommand1"
        Me.SeparatorCommand1.Name = "SeparatorCommand1"
        '
        'ContainerControlCommand2
        '
        Me.ContainerControlCommand2.Control = Me.ebTemplate
        Me.ContainerControlCommand2.ControlWidth = 210
        Me.ContainerControlCommand2.Key = "ContainerControlCommand2"
        Me.ContainerControlCommand2.Name = "ContainerControlCommand2"
        Me.ContainerControlCommand2.Text = "Template:"
        '
        'ebTemplate
        '
        Me.ebTemplate.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.ebTemplate.ButtonStyle = Janus.Windows.GridEX.EditControls.EditButtonStyle.Ellipsis
        Me.ebTemplate.Location = New System.Drawing.Point(534, 58)
        Me.ebTemplate.Name = "ebTemplate"
        Me.ebTemplate.Size = New System.Drawing.Size(210, 20)
        Me.ebTemplate.TabIndex = 0
        Me.ebTemplate.VisualStyleManager = Me.VisualStyleManager1
        '
        'bcJustSelected
        '
        Me.bcJustSelected.CheckOnClick = True
        Me.bcJustSelected.Icon = CType(resources.GetObject("bcJustSelected.Icon"), System.Drawing.Icon)
        Me.bcJustSelected.Key = "bcJustSelected"
        Me.bcJustSelected.Name = "bcJustSelected"
        Me.bcJustSelected.SizeStyle = Janus.Windows.Ribbon.CommandSizeStyle.Standard
        Me.bcJustSelected.Text = "Only selected groups"
        '
        'bcIgnoreAbsenceUsers
        '
        Me.bcIgnoreAbsenceUsers.CheckOnClick = True
        Me.bcIgnoreAbsenceUsers.Icon = CType(resources.GetObject("bcIgnoreAbsenceUsers.Icon"), System.Drawing.Icon)
        Me.bcIgnoreAbsenceUsers.Key = "bcIgnoreAbsenceUsers"
        Me.bcIgnoreAbsenceUsers.Name = "bcIgnoreAbsenceUsers"
        Me.bcIgnoreAbsenceUsers.SizeStyle = Janus.Windows.Ribbon.CommandSizeStyle.Standard
        Me.bcIgnoreAbsenceUsers.Text = "Ignore users with state out of office"
        '
        'SeparatorCommand3
        '
        Me.SeparatorCommand3.Key = "SeparatorCommand3"
        Me.SeparatorCommand3.Name = "SeparatorCommand3"
        '
        'tbcCategory
        '
        Me.tbcCategory.Key = "tbcCategory"
        Me.tbcCategory.Name = "tbcCategory"
        Me.tbcCategory.Text = "Category:"
        Me.tbcCategory.TextBox.Location = New System.Drawing.Point(814, 58)
        Me.tbcCategory.TextBox.Name = ""
        Me.tbcCategory.TextBox.TabIndex = 1
        '
        'cbcState
        '
        Me.cbcState.ComboBox.Location = New System.Drawing.Point(814, 80)
        Me.cbcState.ComboBox.Name = ""
        Me.cbcState.ComboBox.OfficeColorScheme = Janus.Windows.UI.OfficeColorScheme.Office2007
        Me.cbcState.ComboBox.Size = New System.Drawing.Size(100, 20)
        Me.cbcState.ComboBox.TabIndex = 2
        Me.cbcState.ComboBox.VisualStyle = Janus.Windows.UI.VisualStyle.Office2010
        Me.cbcState.Key = "cbcState"
        Me.cbcState.Name = "cbcState"
        Me.cbcState.Text = "State:"
        '
        'bcSetCategoryState
        '
        Me.bcSetCategoryState.CheckOnClick = True
        Me.bcSetCategoryState.Icon = CType(resources.GetObject("bcSetCategoryState.Icon"), System.Drawing.Icon)
        Me.bcSetCategoryState.Key = "bcSetCategoryState"
        Me.bcSetCategoryState.Name = "bcSetCategoryState"
        Me.bcSetCategoryState.SizeStyle = Janus.Windows.Ribbon.CommandSizeStyle.Standard
        Me.bcSetCategoryState.Text = "Change category state"
        '
        'SeparatorCommand7
        '
        Me.SeparatorCommand7.Key = "SeparatorCommand7"
        Me.SeparatorCommand7.Name = "SeparatorCommand7"
        '
        'bcGroupSet
        '
        Me.bcGroupSet.Image = CType(resources.GetObject("bcGroupSet.Image"), System.Drawing.Image)
        Me.bcGroupSet.Key = "ButtonCommand1"
        Me.bcGroupSet.Name = "bcGroupSet"
        Me.bcGroupSet.Text = "Run Task"
        '
        'rgUser
        '
        Me.rgUser.Commands.AddRange(New Janus.Windows.Ribbon.CommandBase() {Me.bcUsers})
        Me.rgUser.DialogButtonSuperTipSettings.ImageListProvider = Me.rgUser
        Me.rgUser.Key = "rgUser"
        Me.rgUser.Name = "rgUser"
        Me.rgUser.Text = "User"
        '
        'bcUsers
        '
        Me.bcUsers.Icon = CType(resources.GetObject("bcUsers.Icon"), System.Drawing.Icon)
        Me.bcUsers.Key = "bcUsers"
        Me.bcUsers.Name = "bcUsers"
        Me.bcUsers.Text = "Users..."
        '
        'rtAdmin
        '
        Me.rtAdmin.Groups.AddRange(New Janus.Windows.Ribbon.RibbonGroup() {Me.rgMainUpdate, Me.rgMigrate})
        Me.rtAdmin.ImageKey = Nothing
        Me.rtAdmin.Key = "rtAdmin"
        Me.rtAdmin.Name = "rtAdmin"
        Me.rtAdmin.Text = "Tools"
        '
        'rgMainUpdate
        '
        Me.rgMainUpdate.Commands.AddRange(New Janus.Windows.Ribbon.CommandBase() {Me.bcInternetUpdate, Me.bcUpdatePath})
        Me.rgMainUpdate.DialogButtonSuperTipSettings.ImageListProvider = Me.rgMainUpdate
        Me.rgMainUpdate.Key = "rgMainUpdate"
        Me.rgMainUpdate.Name = "rgMainUpdate"
        Me.rgMainUpdate.Text = "Update"
        '
        'bcInternetUpdate
        '
        Me.bcInternetUpdate.Icon = CType(resources.GetObject("bcInternetUpdate.Icon"), System.Drawing.Icon)
        Me.bcInternetUpdate.Key = "ButtonCommand1"
        Me.bcInternetUpdate.Name = "bcInternetUpdate"
        Me.bcInternetUpdate.Text = "Internet Update"
        '
        'bcUpdatePath
        '
        Me.bcUpdatePath.Image = CType(resources.GetObject("bcUpdatePath.Image"), System.Drawing.Image)
        Me.bcUpdatePath.Key = "bcUpdatePath"
        Me.bcUpdatePath.Name = "bcUpdatePath"
        Me.bcUpdatePath.Text = "Update-Path"
        '
        'rgMigrate
        '
        Me.rgMigrate.Commands.AddRange(New Janus.Windows.Ribbon.CommandBase() {Me.bcAD2Contact, Me.cccSyncFrom, Me.bcSyncAD2Contact, Me.bcViewUsers, Me.bcGroupEdit, Me.bcReplacements, Me.bcInfoLastRun})
        Me.rgMigrate.DialogButtonSuperTipSettings.ImageListProvider = Me.rgMigrate
        Me.rgMigrate.Key = "rgMigrate"
        Me.rgMigrate.Name = "rgMigrate"
        Me.rgMigrate.Text = "Migrate"
        '
        'bcAD2Contact
        '
        Me.bcAD2Contact.Icon = CType(resources.GetObject("bcAD2Contact.Icon"), System.Drawing.Icon)
        Me.bcAD2Contact.Key = "bcAD2Contact"
        Me.bcAD2Contact.Name = "bcAD2Contact"
        Me.bcAD2Contact.SizeStyle = Janus.Windows.Ribbon.CommandSizeStyle.Standard
        Me.bcAD2Contact.Text = "All AD Users -> Exchange Contact"
        '
        'cccSyncFrom
        '
        Me.cccSyncFrom.Control = Me.DateTimePicker1
        Me.cccSyncFrom.Icon = CType(resources.GetObject("cccSyncFrom.Icon"), System.Drawing.Icon)
        Me.cccSyncFrom.Key = "ContainerControlCommand3"
        Me.cccSyncFrom.Name = "cccSyncFrom"
        Me.cccSyncFrom.Text = "Syncronize from:"
        '
        'DateTimePicker1
        '
        Me.DateTimePicker1.DropDownCalendar.OfficeColorScheme = Janus.Windows.CalendarCombo.OfficeColorScheme.Office2007
        Me.DateTimePicker1.DropDownCalendar.VisualStyle = Janus.Windows.CalendarCombo.VisualStyle.Office2010
        Me.DateTimePicker1.Location = New System.Drawing.Point(273, 80)
        Me.DateTimePicker1.Name = "DateTimePicker1"
        Me.DateTimePicker1.OfficeColorScheme = Janus.Windows.CalendarCombo.OfficeColorScheme.Office2007
        Me.DateTimePicker1.Size = New System.Drawing.Size(100, 20)
        Me.DateTimePicker1.TabIndex = 63
        Me.DateTimePicker1.VisualStyle = Janus.Windows.CalendarCombo.VisualStyle.Office2010
        Me.DateTimePicker1.VisualStyleManager = Me.VisualStyleManager1
        '
        'bcSyncAD2Contact
        '
        Me.bcSyncAD2Contact.Icon = CType(resources.GetObject("bcSyncAD2Contact.Icon"), System.Drawing.Icon)
        Me.bcSyncAD2Contact.Key = "bcSyncAD2Contact"
        Me.bcSyncAD2Contact.Name = "bcSyncAD2Contact"
        Me.bcSyncAD2Contact.SizeStyle = Janus.Windows.Ribbon.CommandSizeStyle.Standard
        Me.bcSyncAD2Contact.Text = "Syncronize changed AD Users-> Contact"
        '
        'bcViewUsers
        '
        Me.bcViewUsers.Icon = CType(resources.GetObject("bcViewUsers.Icon"), System.Drawing.Icon)
        Me.bcViewUsers.Key = "ButtonCommand1"
        Me.bcViewUsers.Name = "bcViewUsers"
        Me.bcViewUsers.Text = "View Contacts"
        '
        'bcGroupEdit
        '
        Me.bcGroupEdit.Icon = CType(resources.GetObject("bcGroupEdit.Icon"), System.Drawing.Icon)
        Me.bcGroupEdit.Key = "bcGroupEdit"
        Me.bcGroupEdit.Name = "bcGroupEdit"
        Me.bcGroupEdit.Text = "Groups..."
        '
        'bcReplacements
        '
        Me.bcReplacements.Image = CType(resources.GetObject("bcReplacements.Image"), System.Drawing.Image)
        Me.bcReplacements.Key = "bcReplacements"
        Me.bcReplacements.Name = "bcReplacements"
        Me.bcReplacements.Text = "Replacements"
        '
        'bcInfoLastRun
        '
        Me.bcInfoLastRun.Image = CType(resources.GetObject("bcInfoLastRun.Image"), System.Drawing.Image)
        Me.bcInfoLastRun.Key = "bcInfoLastRun"
        Me.bcInfoLastRun.Name = "bcInfoLastRun"
        Me.bcInfoLastRun.Text = "Info - Last run"
        '
        'panelManager
        '
        Me.panelManager.AllowPanelDrag = False
        Me.panelManager.AllowPanelDrop = False
        Me.panelManager.ContainerControl = Me
        Me.panelManager.OfficeColorScheme = Janus.Windows.UI.OfficeColorScheme.Office2007
        Me.panelManager.VisualStyle = Janus.Windows.UI.Dock.PanelVisualStyle.Office2010
        Me.panelManager.VisualStyleManager = Me.VisualStyleManager1
        Me.uiPanelErr.Id = New System.Guid("b51a4ff2-84fb-411b-a155-c1dfb2146900")
        Me.panelManager.Panels.Add(Me.uiPanelErr)
        Me.uipNavigator.Id = New System.Guid("fa8b03c5-3fa8-483b-aff0-3d2bd1b035d3")
        Me.uipNavigator.StaticGroup = True
        Me.uiPanelht.Id = New System.Guid("14084739-2fd8-4f6b-8308-179740450a53")
        Me.uiPanelht.StaticGroup = True
        Me.uipDomain.Id = New System.Guid("b19e283b-cc11-4bf0-8be9-3f86a4c8ab9d")
        Me.uiPanelht.Panels.Add(Me.uipDomain)
        Me.uiPanel0.Id = New System.Guid("16e3e85b-fbc0-4668-b918-4e1b0519db53")
        Me.uiPanelht.Panels.Add(Me.uiPanel0)
        Me.uipNavigator.Panels.Add(Me.uiPanelht)
        Me.panelManager.Panels.Add(Me.uipNavigator)
        Me.uipEditor.Id = New System.Guid("be7f9c7c-f733-4936-8c9d-aabfbc616f19")
        Me.panelManager.Panels.Add(Me.uipEditor)
        Me.uipContentView.Id = New System.Guid("38d4077e-109d-481b-9a6b-3c8bc2244728")
        Me.panelManager.Panels.Add(Me.uipContentView)
        Me.panelManager.BeginPanelInfo()
        Me.panelManager.AddDockPanelInfo(New System.Guid("b51a4ff2-84fb-411b-a155-c1dfb2146900"), Janus.Windows.UI.Dock.PanelDockStyle.Top, New System.Drawing.Size(1432, 42), True)
        Me.panelManager.AddDockPanelInfo(New System.Guid("fa8b03c5-3fa8-483b-aff0-3d2bd1b035d3"), Janus.Windows.UI.Dock.PanelGroupStyle.Tab, Janus.Windows.UI.Dock.PanelDockStyle.Left, True, New System.Drawing.Size(308, 667), True)
        Me.panelManager.AddDockPanelInfo(New System.Guid("14084739-2fd8-4f6b-8308-179740450a53"), New System.Guid("fa8b03c5-3fa8-483b-aff0-3d2bd1b035d3"), Janus.Windows.UI.Dock.PanelGroupStyle.[Default], True, -1, True)
        Me.panelManager.AddDockPanelInfo(New System.Guid("b19e283b-cc11-4bf0-8be9-3f86a4c8ab9d"), New System.Guid("14084739-2fd8-4f6b-8308-179740450a53"), 590, True)
        Me.panelManager.AddDockPanelInfo(New System.Guid("16e3e85b-fbc0-4668-b918-4e1b0519db53"), New System.Guid("14084739-2fd8-4f6b-8308-179740450a53"), 558, True)
        Me.panelManager.AddDockPanelInfo(New System.Guid("be7f9c7c-f733-4936-8c9d-aabfbc616f19"), Janus.Windows.UI.Dock.PanelDockStyle.Fill, New System.Drawing.Size(907, 609), True)
        Me.panelManager.AddDockPanelInfo(New System.Guid("38d4077e-109d-481b-9a6b-3c8bc2244728"), Janus.Windows.UI.Dock.PanelDockStyle.Fill, New System.Drawing.Size(1124, 667), True)
        Me.panelManager.AddFloatingPanelInfo(New System.Guid("fa8b03c5-3fa8-483b-aff0-3d2bd1b035d3"), Janus.Windows.UI.Dock.PanelGroupStyle.Tab, True, New System.Drawing.Point(-1, -1), New System.Drawing.Size(-1, -1), False)
        Me.panelManager.AddFloatingPanelInfo(New System.Guid("38d4077e-109d-481b-9a6b-3c8bc2244728"), New System.Drawing.Point(-1, -1), New System.Drawing.Size(-1, -1), False)
        Me.panelManager.AddFloatingPanelInfo(New System.Guid("b19e283b-cc11-4bf0-8be9-3f86a4c8ab9d"), New System.Drawing.Point(-1, -1), New System.Drawing.Size(-1, -1), False)
        Me.panelManager.AddFloatingPanelInfo(New System.Guid("99baa326-84a7-4d53-928b-d31617f2e9dc"), New System.Drawing.Point(-1, -1), New System.Drawing.Size(-1, -1), False)
        Me.panelManager.AddFloatingPanelInfo(New System.Guid("14084739-2fd8-4f6b-8308-179740450a53"), Janus.Windows.UI.Dock.PanelGroupStyle.[Default], True, New System.Drawing.Point(-1, -1), New System.Drawing.Size(-1, -1), False)
        Me.panelManager.AddFloatingPanelInfo(New System.Guid("16e3e85b-fbc0-4668-b918-4e1b0519db53"), New System.Drawing.Point(-1, -1), New System.Drawing.Size(-1, -1), False)
        Me.panelManager.AddFloatingPanelInfo(New System.Guid("bd96e2c4-687e-4a2d-9418-d9526aec496a"), New System.Drawing.Point(-1, -1), New System.Drawing.Size(-1, -1), False)
        Me.panelManager.AddFloatingPanelInfo(New System.Guid("f74706b8-39b2-4d62-a671-925b3676ff08"), Janus.Windows.UI.Dock.PanelGroupStyle.[Default], True, New System.Drawing.Point(-1, -1), New System.Drawing.Size(-1, -1), False)
        Me.panelManager.AddFloatingPanelInfo(New System.Guid("270ed1ad-e081-43e8-b819-dcda545ad8d3"), New System.Drawing.Point(-1, -1), New System.Drawing.Size(-1, -1), False)
        Me.panelManager.AddFloatingPanelInfo(New System.Guid("be7f9c7c-f733-4936-8c9d-aabfbc616f19"), New System.Drawing.Point(-1, -1), New System.Drawing.Size(-1, -1), False)
        Me.panelManager.AddFloatingPanelInfo(New System.Guid("b51a4ff2-84fb-411b-a155-c1dfb2146900"), New System.Drawing.Point(-1, -1), New System.Drawing.Size(-1, -1), False)
        Me.panelManager.EndPanelInfo()
        '
        'uiPanelErr
        '
        Me.uiPanelErr.AllowResize = Janus.Windows.UI.InheritableBoolean.[False]
        Me.uiPanelErr.CaptionVisible = Janus.Windows.UI.InheritableBoolean.[False]
        Me.uiPanelErr.InnerContainer = Me.uiPanelErrContainer
        Me.uiPanelErr.Location = New System.Drawing.Point(3, 144)
        Me.uiPanelErr.Name = "uiPanelErr"
        Me.uiPanelErr.Size = New System.Drawing.Size(1432, 42)
        Me.uiPanelErr.TabIndex = 4
        Me.uiPanelErr.Text = "pnlError"
        '
        'uiPanelErrContainer
        '
        Me.uiPanelErrContainer.Controls.Add(Me.btUpdateErrors)
        Me.uiPanelErrContainer.Controls.Add(Me.llError)
        Me.uiPanelErrContainer.Controls.Add(Me.PictureBox1)
        Me.uiPanelErrContainer.Location = New System.Drawing.Point(1, 1)
        Me.uiPanelErrContainer.Name = "uiPanelErrContainer"
        Me.uiPanelErrContainer.Size = New System.Drawing.Size(1430, 36)
        Me.uiPanelErrContainer.TabIndex = 0
        '
        'btUpdateErrors
        '
        Me.btUpdateErrors.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btUpdateErrors.Image = My.Resources.Resources.arrow_circle2
        Me.btUpdateErrors.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btUpdateErrors.Location = New System.Drawing.Point(1345, 8)
        Me.btUpdateErrors.Name = "btUpdateErrors"
        Me.btUpdateErrors.Size = New System.Drawing.Size(76, 23)
        Me.btUpdateErrors.TabIndex = 3
        Me.btUpdateErrors.Text = "Update"
        Me.btUpdateErrors.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btUpdateErrors.UseVisualStyleBackColor = True
        '
        'llError
        '
        Me.llError.AutoSize = True
        Me.llError.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.llError.Location = New System.Drawing.Point(50, 8)
        Me.llError.Name = "llError"
        Me.llError.Size = New System.Drawing.Size(366, 21)
        Me.llError.TabIndex = 2
        Me.llError.TabStop = True
        Me.llError.Text = "One or more errors occured...    (Click to see details)"
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = My.Resources.Resources.sign_warning
        Me.PictureBox1.Location = New System.Drawing.Point(4, 2)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(32, 32)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBox1.TabIndex = 0
        Me.PictureBox1.TabStop = False
        '
        'uipEditor
        '
        Me.uipEditor.Closed = True
        Me.uipEditor.InnerContainer = Me.uipEditorContainer
        Me.uipEditor.Location = New System.Drawing.Point(267, 148)
        Me.uipEditor.Name = "uipEditor"
        Me.uipEditor.Size = New System.Drawing.Size(907, 609)
        Me.uipEditor.TabIndex = 4
        Me.uipEditor.Text = "HTM-Editor"
        '
        'uipEditorContainer
        '
        Me.uipEditorContainer.Location = New System.Drawing.Point(0, 0)
        Me.uipEditorContainer.Name = "uipEditorContainer"
        Me.uipEditorContainer.Size = New System.Drawing.Size(907, 609)
        Me.uipEditorContainer.TabIndex = 0
        '
        'RibbonContextMenu1
        '
        Me.RibbonContextMenu1.Commands.AddRange(New Janus.Windows.Ribbon.CommandBase() {Me.ddcExpAll, Me.ddcCloseAll, Me.ddcMultiSelect})
        Me.RibbonContextMenu1.Name = "RibbonContextMenu1"
        '
        'ddcExpAll
        '
        Me.ddcExpAll.Key = "DropDownCommand2"
        Me.ddcExpAll.Name = "DropDownCommand2"
        Me.ddcExpAll.Text = "Expand all / Alle aufklappen"
        '
        'ddcCloseAll
        '
        Me.ddcCloseAll.Key = "DropDownCommand4"
        Me.ddcCloseAll.Name = "DropDownCommand4"
        Me.ddcCloseAll.Text = "Collapse all / Alle zuklappen"
        '
        'ddcMultiSelect
        '
        Me.ddcMultiSelect.Key = "ddcMultiSelect"
        Me.ddcMultiSelect.Name = "ddcMultiSelect"
        Me.ddcMultiSelect.Text = "Multi-Selection / Multi-Auswahl"
        '
        'itemLoadWorker
        '
        Me.itemLoadWorker.WorkerReportsProgress = True
        '
        'itemSaveWorker
        '
        Me.itemSaveWorker.WorkerReportsProgress = True
        '
        'RibbonGroup7
        '
        Me.RibbonGroup7.DialogButtonSuperTipSettings.ImageListProvider = Me.RibbonGroup7
        Me.RibbonGroup7.Key = "RibbonGroup1"
        Me.RibbonGroup7.MergeType = Janus.Windows.Ribbon.CommandMergeType.Insert
        Me.RibbonGroup7.Name = "RibbonGroup1"
        '
        'RibbonGroup8
        '
        Me.RibbonGroup8.DialogButtonSuperTipSettings.ImageListProvider = Me.RibbonGroup8
        Me.RibbonGroup8.Key = "RibbonGroup1"
        Me.RibbonGroup8.MergeType = Janus.Windows.Ribbon.CommandMergeType.Insert
        Me.RibbonGroup8.Name = "RibbonGroup1"
        Me.RibbonGroup8.Text = "Workflow"
        '
        'RibbonGroupWF
        '
        Me.RibbonGroupWF.DialogButtonSuperTipSettings.ImageListProvider = Me.RibbonGroupWF
        Me.RibbonGroupWF.Key = "RibbonGroup1"
        Me.RibbonGroupWF.MergeType = Janus.Windows.Ribbon.CommandMergeType.Insert
        Me.RibbonGroupWF.Name = "RibbonGroupWF"
        Me.RibbonGroupWF.Text = "Workflow"
        '
        'RibbonGroup11
        '
        Me.RibbonGroup11.DialogButtonSuperTipSettings.ImageListProvider = Me.RibbonGroup11
        Me.RibbonGroup11.Key = "RibbonGroup1"
        Me.RibbonGroup11.MergeType = Janus.Windows.Ribbon.CommandMergeType.Insert
        Me.RibbonGroup11.Name = "RibbonGroupWF"
        Me.RibbonGroup11.Text = "Workflow"
        '
        'rcmdnew
        '
        Me.rcmdnew.Icon = CType(resources.GetObject("rcmdnew.Icon"), System.Drawing.Icon)
        Me.rcmdnew.Key = "rcmdnew"
        Me.rcmdnew.Name = "rcmdnew"
        Me.rcmdnew.Text = "Neu... (manuell)"
        '
        'BGWOOFUsersInTree
        '
        Me.BGWOOFUsersInTree.WorkerSupportsCancellation = True
        '
        'MainForm
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 15)
        Me.BackColor = System.Drawing.SystemColors.Window
        Me.ClientSize = New System.Drawing.Size(1438, 880)
        Me.Controls.Add(Me.uipContentView)
        Me.Controls.Add(Me.uipEditor)
        Me.Controls.Add(Me.uipNavigator)
        Me.Controls.Add(Me.uiPanelErr)
        Me.Controls.Add(Me.Ribbon1)
        Me.Controls.Add(Me.rbStatusBar)
        Me.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MinimumSize = New System.Drawing.Size(654, 429)
        Me.Name = "MainForm"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Out of Office Manager ©bralaria GmbH 2006-2017"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        CType(Me.uipNavigator, System.ComponentModel.ISupportInitialize).EndInit()
        Me.uipNavigator.ResumeLayout(False)
        CType(Me.uiPanelht, System.ComponentModel.ISupportInitialize).EndInit()
        Me.uiPanelht.ResumeLayout(False)
        CType(Me.uipDomain, System.ComponentModel.ISupportInitialize).EndInit()
        Me.uipDomain.ResumeLayout(False)
        Me.uipDomainContainer.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        CType(Me.uiPanel0, System.ComponentModel.ISupportInitialize).EndInit()
        Me.uiPanel0.ResumeLayout(False)
        Me.uiPanel0Container.ResumeLayout(False)
        CType(Me.GridEX1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.uipContentView, System.ComponentModel.ISupportInitialize).EndInit()
        Me.uipContentView.ResumeLayout(False)
        CType(Me.Ribbon1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.BackstageTabControl1.ResumeLayout(False)
        Me.BackstageTabControl1.PerformLayout()
        CType(Me.gbLanguages, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbLanguages.ResumeLayout(False)
        Me.gbLanguages.PerformLayout()
        CType(Me.panelManager, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.uiPanelErr, System.ComponentModel.ISupportInitialize).EndInit()
        Me.uiPanelErr.ResumeLayout(False)
        Me.uiPanelErrContainer.ResumeLayout(False)
        Me.uiPanelErrContainer.PerformLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.uipEditor, System.ComponentModel.ISupportInitialize).EndInit()
        Me.uipEditor.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
