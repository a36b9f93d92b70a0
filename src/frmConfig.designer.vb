Imports Microsoft.VisualBasic.CompilerServices

Imports DevComponents.DotNetBar
Imports DevComponents.DotNetBar.Metro

Partial Class frmConfig
    Inherits DevComponents.DotNetBar.Metro.MetroAppForm

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmConfig))
        Me.MetroShell1 = New DevComponents.DotNetBar.Metro.MetroShell()
        Me.MetroToolbar1 = New DevComponents.DotNetBar.Metro.MetroToolbar()
        Me.menuSaveCloseSettings = New DevComponents.DotNetBar.ButtonItem()
        Me.ddButton = New DevComponents.DotNetBar.ButtonItem()
        Me.bnItemExport = New DevComponents.DotNetBar.ButtonItem()
        Me.bnItemImport = New DevComponents.DotNetBar.ButtonItem()
        Me.bnItemImportCISign = New DevComponents.DotNetBar.ButtonItem()
        Me.menuHomePage = New DevComponents.DotNetBar.ButtonItem()
        Me.biExit = New DevComponents.DotNetBar.ButtonItem()
        Me.lbOnlineStatus = New DevComponents.DotNetBar.LabelItem()
        Me.MetroStatusBar1 = New DevComponents.DotNetBar.Metro.MetroStatusBar()
        Me.LabelItem1 = New DevComponents.DotNetBar.LabelItem()
        Me.LabelItem2 = New DevComponents.DotNetBar.LabelItem()
        Me.LabelItemRegister = New DevComponents.DotNetBar.LabelItem()
        Me.SideNav1 = New DevComponents.DotNetBar.Controls.SideNav()
        Me.SideNavPanel3 = New DevComponents.DotNetBar.Controls.SideNavPanel()
        Me.SuperTabControl3 = New DevComponents.DotNetBar.SuperTabControl()
        Me.SuperTabControlPanel19 = New DevComponents.DotNetBar.SuperTabControlPanel()
        Me.wbPreview = New System.Windows.Forms.WebBrowser()
        Me.pnlVarDetails = New DevComponents.DotNetBar.PanelEx()
        Me.lblFileName = New DevComponents.DotNetBar.LabelX()
        Me.bnSpecialVarSave = New DevComponents.DotNetBar.ButtonX()
        Me.Label11 = New DevComponents.DotNetBar.LabelX()
        Me.TextBox1 = New DevComponents.DotNetBar.Controls.TextBoxX()
        Me.lblVarDesc = New DevComponents.DotNetBar.LabelX()
        Me.Label14 = New DevComponents.DotNetBar.LabelX()
        Me.DateTimePicker2 = New System.Windows.Forms.DateTimePicker()
        Me.Label18 = New DevComponents.DotNetBar.LabelX()
        Me.DateTimePicker1 = New System.Windows.Forms.DateTimePicker()
        Me.stiPreview = New DevComponents.DotNetBar.SuperTabItem()
        Me.sPnl3 = New DevComponents.DotNetBar.PanelEx()
        Me.SuperTabControl2 = New DevComponents.DotNetBar.SuperTabControl()
        Me.SuperTabControlPanel16 = New DevComponents.DotNetBar.SuperTabControlPanel()
        Me.sgDisclaimer = New DevComponents.DotNetBar.SuperGrid.SuperGridControl()
        Me.GridColumn14 = New DevComponents.DotNetBar.SuperGrid.GridColumn()
        Me.Panel6 = New DevComponents.DotNetBar.PanelEx()
        Me.bnCopyDisclaimer = New DevComponents.DotNetBar.ButtonX()
        Me.bnrefresh = New DevComponents.DotNetBar.ButtonX()
        Me.ButtonX5 = New DevComponents.DotNetBar.ButtonX()
        Me.bnDisclaimerEdit = New DevComponents.DotNetBar.ButtonX()
        Me.bnDisclaimerDelete = New DevComponents.DotNetBar.ButtonX()
        Me.bnDisclaimerNew = New DevComponents.DotNetBar.ButtonX()
        Me.stiDisclaimerLeft = New DevComponents.DotNetBar.SuperTabItem()
        Me.SuperTabControlPanel17 = New DevComponents.DotNetBar.SuperTabControlPanel()
        Me.sgTemplates = New DevComponents.DotNetBar.SuperGrid.SuperGridControl()
        Me.GridColumn13 = New DevComponents.DotNetBar.SuperGrid.GridColumn()
        Me.PanelEx3 = New DevComponents.DotNetBar.PanelEx()
        Me.bnRefresh2 = New DevComponents.DotNetBar.ButtonX()
        Me.ButtonX12 = New DevComponents.DotNetBar.ButtonX()
        Me.ButtonX10 = New DevComponents.DotNetBar.ButtonX()
        Me.ButtonX11 = New DevComponents.DotNetBar.ButtonX()
        Me.ButtonX9 = New DevComponents.DotNetBar.ButtonX()
        Me.stiTemplatesLeft = New DevComponents.DotNetBar.SuperTabItem()
        Me.SuperTabControlPanel18 = New DevComponents.DotNetBar.SuperTabControlPanel()
        Me.PanelEx1 = New DevComponents.DotNetBar.PanelEx()
        Me.sgSpecialVarList = New DevComponents.DotNetBar.SuperGrid.SuperGridControl()
        Me.GridColumn7 = New DevComponents.DotNetBar.SuperGrid.GridColumn()
        Me.GridColumn8 = New DevComponents.DotNetBar.SuperGrid.GridColumn()
        Me.GridColumn9 = New DevComponents.DotNetBar.SuperGrid.GridColumn()
        Me.GridColumn10 = New DevComponents.DotNetBar.SuperGrid.GridColumn()
        Me.GridColumn11 = New DevComponents.DotNetBar.SuperGrid.GridColumn()
        Me.PanelEx2 = New DevComponents.DotNetBar.PanelEx()
        Me.bnCopySvar = New DevComponents.DotNetBar.ButtonX()
        Me.bnSpecialVarNew = New DevComponents.DotNetBar.ButtonX()
        Me.bnSpecialVarEdit = New DevComponents.DotNetBar.ButtonX()
        Me.bnSpecialVarDelete = New DevComponents.DotNetBar.ButtonX()
        Me.Panel7 = New DevComponents.DotNetBar.PanelEx()
        Me.sgSVar = New DevComponents.DotNetBar.SuperGrid.SuperGridControl()
        Me.GridColumn12 = New DevComponents.DotNetBar.SuperGrid.GridColumn()
        Me.Panel8 = New DevComponents.DotNetBar.PanelEx()
        Me.bnRefresh1 = New DevComponents.DotNetBar.ButtonX()
        Me.btTemplateAdd = New DevComponents.DotNetBar.ButtonX()
        Me.btTemplateDel = New DevComponents.DotNetBar.ButtonX()
        Me.stiMarketingLeft = New DevComponents.DotNetBar.SuperTabItem()
        Me.SideNavPanel4 = New DevComponents.DotNetBar.Controls.SideNavPanel()
        Me.SuperTabControl7 = New DevComponents.DotNetBar.SuperTabControl()
        Me.SuperTabControlPanel6 = New DevComponents.DotNetBar.SuperTabControlPanel()
        Me.gbReplaceByDate = New System.Windows.Forms.GroupBox()
        Me.cmdAddGroup = New DevComponents.DotNetBar.ButtonX()
        Me.gbReplaceGroupsOU = New System.Windows.Forms.GroupBox()
        Me.gbReplace = New System.Windows.Forms.GroupBox()
        Me.stiEmptyVars = New DevComponents.DotNetBar.SuperTabItem()
        Me.SuperTabControlPanel32 = New DevComponents.DotNetBar.SuperTabControlPanel()
        Me.gbReplaceInsideVars = New System.Windows.Forms.GroupBox()
        Me.bnTestRegex = New DevComponents.DotNetBar.ButtonX()
        Me.gbAutoGroup = New System.Windows.Forms.GroupBox()
        Me.stiReplaceAutoGroupandVars = New DevComponents.DotNetBar.SuperTabItem()
        Me.SuperTabControlPanel23 = New DevComponents.DotNetBar.SuperTabControlPanel()
        Me.gbRbCFG = New System.Windows.Forms.GroupBox()
        Me.gbRACFG = New System.Windows.Forms.GroupBox()
        Me.stiGOUinsideFile = New DevComponents.DotNetBar.SuperTabItem()
        Me.SuperTabControlPanel31 = New DevComponents.DotNetBar.SuperTabControlPanel()
        Me.gbrbcFormat = New System.Windows.Forms.GroupBox()
        Me.gbracFormat = New System.Windows.Forms.GroupBox()
        Me.stiReplaceFormat = New DevComponents.DotNetBar.SuperTabItem()
        Me.SideNavMenu = New DevComponents.DotNetBar.Controls.SideNavItem()
        Me.Separator1 = New DevComponents.DotNetBar.Separator()
        Me.SideNavSignatures = New DevComponents.DotNetBar.Controls.SideNavItem()
        Me.SideNavReplacements = New DevComponents.DotNetBar.Controls.SideNavItem()
        Me.SuperTabControlPanel3 = New DevComponents.DotNetBar.SuperTabControlPanel()
        Me.SuperTabItem1 = New DevComponents.DotNetBar.SuperTabItem()
        Me.StyleManager1 = New DevComponents.DotNetBar.StyleManager(Me.components)
        Me.ItemContainer1 = New DevComponents.DotNetBar.ItemContainer()
        Me.ItemContainer2 = New DevComponents.DotNetBar.ItemContainer()
        Me.ItemContainer3 = New DevComponents.DotNetBar.ItemContainer()
        Me.ItemContainer4 = New DevComponents.DotNetBar.ItemContainer()
        Me.ItemContainer5 = New DevComponents.DotNetBar.ItemContainer()
        Me.ItemContainer6 = New DevComponents.DotNetBar.ItemContainer()
        Me.ItemContainer7 = New DevComponents.DotNetBar.ItemContainer()
        Me.GridCell1 = New DevComponents.DotNetBar.SuperGrid.GridCell()
        Me.pnlConfig = New DevComponents.DotNetBar.PanelEx()
        Me.ItemContainer8 = New DevComponents.DotNetBar.ItemContainer()
        Me.ItemContainer9 = New DevComponents.DotNetBar.ItemContainer()
        Me.ItemContainer10 = New DevComponents.DotNetBar.ItemContainer()
        Me.ItemContainer11 = New DevComponents.DotNetBar.ItemContainer()
        Me.ItemContainer12 = New DevComponents.DotNetBar.ItemContainer()
        Me.ItemContainer13 = New DevComponents.DotNetBar.ItemContainer()
        Me.lblInfo = New DevComponents.DotNetBar.LabelX()
        Me.pbTransport = New System.Windows.Forms.PictureBox()
        Me.pbService = New System.Windows.Forms.PictureBox()
        Me.lblInfo2 = New DevComponents.DotNetBar.LabelX()
        Me.lblSettingsLastSaveDate2 = New DevComponents.DotNetBar.LabelX()
        Me.lblSettingsLastSaveDate1 = New DevComponents.DotNetBar.LabelX()
        Me.PictureBox2 = New System.Windows.Forms.PictureBox()
        Me.pnlServerInfo = New DevComponents.DotNetBar.PanelEx()
        Me.gvReplaceByDay = New OOFManager.myGrid()
        Me.gvReplace = New OOFManager.myGrid()
        Me.gvDeleteIfEmpty = New OOFManager.myGrid()
        Me.gvReplaceInVarAtRuntime = New OOFManager.myGrid()
        Me.gvAutoGroup = New OOFManager.myGrid()
        Me.gvRbCfG = New OOFManager.myGrid()
        Me.gvRACfG = New OOFManager.myGrid()
        Me.gvRbcFormat = New OOFManager.myGrid()
        Me.gvRacFormat = New OOFManager.myGrid()
        Me.SideNav1.SuspendLayout()
        Me.SideNavPanel3.SuspendLayout()
        CType(Me.SuperTabControl3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuperTabControl3.SuspendLayout()
        Me.SuperTabControlPanel19.SuspendLayout()
        Me.pnlVarDetails.SuspendLayout()
        CType(Me.SuperTabControl2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuperTabControl2.SuspendLayout()
        Me.SuperTabControlPanel16.SuspendLayout()
        Me.Panel6.SuspendLayout()
        Me.SuperTabControlPanel17.SuspendLayout()
        Me.PanelEx3.SuspendLayout()
        Me.SuperTabControlPanel18.SuspendLayout()
        Me.PanelEx1.SuspendLayout()
        Me.PanelEx2.SuspendLayout()
        Me.Panel7.SuspendLayout()
        Me.Panel8.SuspendLayout()
        Me.SideNavPanel4.SuspendLayout()
        CType(Me.SuperTabControl7, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuperTabControl7.SuspendLayout()
        Me.SuperTabControlPanel6.SuspendLayout()
        Me.gbReplaceByDate.SuspendLayout()
        Me.gbReplaceGroupsOU.SuspendLayout()
        Me.gbReplace.SuspendLayout()
        Me.SuperTabControlPanel32.SuspendLayout()
        Me.gbReplaceInsideVars.SuspendLayout()
        Me.gbAutoGroup.SuspendLayout()
        Me.SuperTabControlPanel23.SuspendLayout()
        Me.gbRbCFG.SuspendLayout()
        Me.gbRACFG.SuspendLayout()
        Me.SuperTabControlPanel31.SuspendLayout()
        Me.gbrbcFormat.SuspendLayout()
        Me.gbracFormat.SuspendLayout()
        CType(Me.pbTransport, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pbService, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlServerInfo.SuspendLayout()
        Me.SuspendLayout()
        '
        'MetroShell1
        '
        Me.MetroShell1.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.MetroShell1.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.MetroShell1.CaptionVisible = True
        Me.MetroShell1.Dock = System.Windows.Forms.DockStyle.Top
        Me.MetroShell1.Font = New System.Drawing.Font("Segoe UI", 8.25!)
        Me.MetroShell1.ForeColor = System.Drawing.Color.Black
        Me.MetroShell1.HelpButtonText = Nothing
        Me.MetroShell1.KeyTipsFont = New System.Drawing.Font("Segoe UI", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MetroShell1.Location = New System.Drawing.Point(1, 1)
        Me.MetroShell1.Name = "MetroShell1"
        Me.MetroShell1.SettingsButtonVisible = False
        Me.MetroShell1.Size = New System.Drawing.Size(1137, 31)
        '
        '
        '
        Me.MetroShell1.SystemText.MaximizeRibbonText = "&Maximize the Ribbon"
        Me.MetroShell1.SystemText.MinimizeRibbonText = "Mi&nimize the Ribbon"
        Me.MetroShell1.SystemText.QatAddItemText = "&Add to Quick Access Toolbar"
        Me.MetroShell1.SystemText.QatCustomizeMenuLabel = "<b>Customize Quick Access Toolbar</b>"
        Me.MetroShell1.SystemText.QatCustomizeText = "&Customize Quick Access Toolbar..."
        Me.MetroShell1.SystemText.QatDialogAddButton = "&Add >>"
        Me.MetroShell1.SystemText.QatDialogCancelButton = "Cancel"
        Me.MetroShell1.SystemText.QatDialogCaption = "Customize Quick Access Toolbar"
        Me.MetroShell1.SystemText.QatDialogCategoriesLabel = "&Choose commands from:"
        Me.MetroShell1.SystemText.QatDialogOkButton = "OK"
        Me.MetroShell1.SystemText.QatDialogPlacementCheckbox = "&Place Quick Access Toolbar below the Ribbon"
        Me.MetroShell1.SystemText.QatDialogRemoveButton = "&Remove"
        Me.MetroShell1.SystemText.QatPlaceAboveRibbonText = "&Place Quick Access Toolbar above the Ribbon"
        Me.MetroShell1.SystemText.QatPlaceBelowRibbonText = "&Place Quick Access Toolbar below the Ribbon"
        Me.MetroShell1.SystemText.QatRemoveItemText = "&Remove from Quick Access Toolbar"
        Me.MetroShell1.TabIndex = 7
        Me.MetroShell1.TabStripFont = New System.Drawing.Font("Segoe UI", 10.25!, System.Drawing.FontStyle.Bold)
        Me.MetroShell1.Text = "MetroShell1"
        '
        'MetroToolbar1
        '
        Me.MetroToolbar1.AutoScroll = True
        Me.MetroToolbar1.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        '
        '
        '
        Me.MetroToolbar1.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.MetroToolbar1.ContainerControlProcessDialogKey = True
        Me.MetroToolbar1.Dock = System.Windows.Forms.DockStyle.Top
        Me.MetroToolbar1.DragDropSupport = True
        Me.MetroToolbar1.ExpandButtonVisible = False
        Me.MetroToolbar1.Font = New System.Drawing.Font("Segoe UI", 10.25!)
        Me.MetroToolbar1.ForeColor = System.Drawing.Color.Black
        Me.MetroToolbar1.Items.AddRange(New DevComponents.DotNetBar.BaseItem() {Me.menuSaveCloseSettings, Me.ddButton, Me.menuHomePage, Me.biExit, Me.lbOnlineStatus})
        Me.MetroToolbar1.ItemSpacing = 15
        Me.MetroToolbar1.LicenseKey = "F962CEC7-CD8F-4911-A9E9-CAB39962FC1F"
        Me.MetroToolbar1.Location = New System.Drawing.Point(1, 32)
        Me.MetroToolbar1.Name = "MetroToolbar1"
        Me.MetroToolbar1.Size = New System.Drawing.Size(1137, 40)
        Me.MetroToolbar1.TabIndex = 8
        Me.MetroToolbar1.Text = "MetroToolbar1"
        '
        'menuSaveCloseSettings
        '
        Me.menuSaveCloseSettings.ButtonStyle = DevComponents.DotNetBar.eButtonStyle.ImageAndText
        Me.menuSaveCloseSettings.Enabled = False
        Me.menuSaveCloseSettings.Image = CType(resources.GetObject("menuSaveCloseSettings.Image"), System.Drawing.Image)
        Me.menuSaveCloseSettings.Name = "menuSaveCloseSettings"
        Me.menuSaveCloseSettings.Text = "Apply Settings"
        '
        'ddButton
        '
        Me.ddButton.BeginGroup = True
        Me.ddButton.ButtonStyle = DevComponents.DotNetBar.eButtonStyle.ImageAndText
        Me.ddButton.Image = CType(resources.GetObject("ddButton.Image"), System.Drawing.Image)
        Me.ddButton.Name = "ddButton"
        Me.ddButton.SubItems.AddRange(New DevComponents.DotNetBar.BaseItem() {Me.bnItemExport, Me.bnItemImport, Me.bnItemImportCISign})
        Me.ddButton.Text = "Export/Import"
        '
        'bnItemExport
        '
        Me.bnItemExport.Image = CType(resources.GetObject("bnItemExport.Image"), System.Drawing.Image)
        Me.bnItemExport.Name = "bnItemExport"
        Me.bnItemExport.Text = "Export"
        '
        'bnItemImport
        '
        Me.bnItemImport.Image = CType(resources.GetObject("bnItemImport.Image"), System.Drawing.Image)
        Me.bnItemImport.Name = "bnItemImport"
        Me.bnItemImport.Text = "Import"
        '
        'bnItemImportCISign
        '
        Me.bnItemImportCISign.BeginGroup = True
        Me.bnItemImportCISign.Image = CType(resources.GetObject("bnItemImportCISign.Image"), System.Drawing.Image)
        Me.bnItemImportCISign.Name = "bnItemImportCISign"
        Me.bnItemImportCISign.Text = "Import CI-Sign Settings"
        '
        'menuHomePage
        '
        Me.menuHomePage.BeginGroup = True
        Me.menuHomePage.ButtonStyle = DevComponents.DotNetBar.eButtonStyle.ImageAndText
        Me.menuHomePage.Image = CType(resources.GetObject("menuHomePage.Image"), System.Drawing.Image)
        Me.menuHomePage.Name = "menuHomePage"
        Me.menuHomePage.Text = "Website"
        '
        'biExit
        '
        Me.biExit.BeginGroup = True
        Me.biExit.ButtonStyle = DevComponents.DotNetBar.eButtonStyle.ImageAndText
        Me.biExit.Image = CType(resources.GetObject("biExit.Image"), System.Drawing.Image)
        Me.biExit.Name = "biExit"
        Me.biExit.Text = "Exit"
        '
        'lbOnlineStatus
        '
        Me.lbOnlineStatus.Name = "lbOnlineStatus"
        Me.lbOnlineStatus.TextAlignment = System.Drawing.StringAlignment.Far
        '
        'MetroStatusBar1
        '
        Me.MetroStatusBar1.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        '
        '
        '
        Me.MetroStatusBar1.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.MetroStatusBar1.ContainerControlProcessDialogKey = True
        Me.MetroStatusBar1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.MetroStatusBar1.DragDropSupport = True
        Me.MetroStatusBar1.Font = New System.Drawing.Font("Segoe UI", 10.25!, System.Drawing.FontStyle.Bold)
        Me.MetroStatusBar1.ForeColor = System.Drawing.Color.Black
        Me.MetroStatusBar1.Items.AddRange(New DevComponents.DotNetBar.BaseItem() {Me.LabelItem1, Me.LabelItem2, Me.LabelItemRegister})
        Me.MetroStatusBar1.LicenseKey = "F962CEC7-CD8F-4911-A9E9-CAB39962FC1F"
        Me.MetroStatusBar1.Location = New System.Drawing.Point(1, 806)
        Me.MetroStatusBar1.Name = "MetroStatusBar1"
        Me.MetroStatusBar1.Size = New System.Drawing.Size(1137, 24)
        Me.MetroStatusBar1.TabIndex = 9
        Me.MetroStatusBar1.Text = "MetroStatusBar1"
        Me.MetroStatusBar1.ThemeAware = True
        '
        'LabelItem1
        '
        Me.LabelItem1.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.LabelItem1.Name = "LabelItem1"
        Me.LabelItem1.Text = "© galveno solution GmbH"
        Me.LabelItem1.ThemeAware = True
        '
        'LabelItem2
        '
        Me.LabelItem2.Font = New System.Drawing.Font("Segoe UI", 8.25!)
        Me.LabelItem2.Name = "LabelItem2"
        Me.LabelItem2.Text = "version"
        Me.LabelItem2.ThemeAware = True
        '
        'LabelItemRegister
        '
        Me.LabelItemRegister.Font = New System.Drawing.Font("Segoe UI", 8.25!)
        Me.LabelItemRegister.Name = "LabelItemRegister"
        Me.LabelItemRegister.Text = "LabelItem3"
        Me.LabelItemRegister.ThemeAware = True
        '
        'SideNav1
        '
        Me.SideNav1.Controls.Add(Me.SideNavPanel4)
        Me.SideNav1.Controls.Add(Me.SideNavPanel3)
        Me.SideNav1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SideNav1.EnableClose = False
        Me.SideNav1.EnableMaximize = False
        Me.SideNav1.EnableSplitter = False
        Me.SideNav1.Font = New System.Drawing.Font("Segoe UI", 8.25!)
        Me.SideNav1.Items.AddRange(New DevComponents.DotNetBar.BaseItem() {Me.SideNavMenu, Me.Separator1, Me.SideNavReplacements, Me.SideNavSignatures})
        Me.SideNav1.Location = New System.Drawing.Point(1, 112)
        Me.SideNav1.Name = "SideNav1"
        Me.SideNav1.Padding = New System.Windows.Forms.Padding(1)
        Me.SideNav1.Size = New System.Drawing.Size(1137, 694)
        Me.SideNav1.TabIndex = 10
        Me.SideNav1.Text = "SideNav1"
        '
        'SideNavPanel3
        '
        Me.SideNavPanel3.BackColor = System.Drawing.Color.FromArgb(CType(CType(211, Byte), Integer), CType(CType(211, Byte), Integer), CType(CType(211, Byte), Integer))
        Me.SideNavPanel3.Controls.Add(Me.SuperTabControl3)
        Me.SideNavPanel3.Controls.Add(Me.sPnl3)
        Me.SideNavPanel3.Controls.Add(Me.SuperTabControl2)
        Me.SideNavPanel3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SideNavPanel3.ForeColor = System.Drawing.Color.Black
        Me.SideNavPanel3.Location = New System.Drawing.Point(176, 31)
        Me.SideNavPanel3.Name = "SideNavPanel3"
        Me.SideNavPanel3.Padding = New System.Windows.Forms.Padding(10)
        Me.SideNavPanel3.Size = New System.Drawing.Size(960, 662)
        Me.SideNavPanel3.TabIndex = 10
        Me.SideNavPanel3.Visible = False
        '
        'SuperTabControl3
        '
        Me.SuperTabControl3.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        '
        '
        '
        Me.SuperTabControl3.ControlBox.CloseBox.Name = ""
        '
        '
        '
        Me.SuperTabControl3.ControlBox.MenuBox.Name = ""
        Me.SuperTabControl3.ControlBox.Name = ""
        Me.SuperTabControl3.ControlBox.SubItems.AddRange(New DevComponents.DotNetBar.BaseItem() {Me.SuperTabControl3.ControlBox.MenuBox, Me.SuperTabControl3.ControlBox.CloseBox})
        Me.SuperTabControl3.ControlBox.Visible = False
        Me.SuperTabControl3.Controls.Add(Me.SuperTabControlPanel19)
        Me.SuperTabControl3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SuperTabControl3.ForeColor = System.Drawing.Color.Black
        Me.SuperTabControl3.Location = New System.Drawing.Point(297, 10)
        Me.SuperTabControl3.Name = "SuperTabControl3"
        Me.SuperTabControl3.ReorderTabsEnabled = True
        Me.SuperTabControl3.SelectedTabFont = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Bold)
        Me.SuperTabControl3.SelectedTabIndex = 0
        Me.SuperTabControl3.Size = New System.Drawing.Size(653, 642)
        Me.SuperTabControl3.TabFont = New System.Drawing.Font("Segoe UI", 9.75!)
        Me.SuperTabControl3.TabIndex = 124
        Me.SuperTabControl3.Tabs.AddRange(New DevComponents.DotNetBar.BaseItem() {Me.stiPreview})
        Me.SuperTabControl3.TabStyle = DevComponents.DotNetBar.eSuperTabStyle.Office2010BackstageBlue
        Me.SuperTabControl3.Text = "SuperTabControl3"
        '
        'SuperTabControlPanel19
        '
        Me.SuperTabControlPanel19.Controls.Add(Me.wbPreview)
        Me.SuperTabControlPanel19.Controls.Add(Me.pnlVarDetails)
        Me.SuperTabControlPanel19.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SuperTabControlPanel19.Location = New System.Drawing.Point(0, 28)
        Me.SuperTabControlPanel19.Name = "SuperTabControlPanel19"
        Me.SuperTabControlPanel19.Size = New System.Drawing.Size(653, 614)
        Me.SuperTabControlPanel19.TabIndex = 1
        Me.SuperTabControlPanel19.TabItem = Me.stiPreview
        '
        'wbPreview
        '
        Me.wbPreview.Dock = System.Windows.Forms.DockStyle.Fill
        Me.wbPreview.IsWebBrowserContextMenuEnabled = False
        Me.wbPreview.Location = New System.Drawing.Point(0, 127)
        Me.wbPreview.MinimumSize = New System.Drawing.Size(20, 20)
        Me.wbPreview.Name = "wbPreview"
        Me.wbPreview.ScriptErrorsSuppressed = True
        Me.wbPreview.Size = New System.Drawing.Size(653, 487)
        Me.wbPreview.TabIndex = 0
        Me.wbPreview.WebBrowserShortcutsEnabled = False
        '
        'pnlVarDetails
        '
        Me.pnlVarDetails.Controls.Add(Me.lblFileName)
        Me.pnlVarDetails.Controls.Add(Me.bnSpecialVarSave)
        Me.pnlVarDetails.Controls.Add(Me.Label11)
        Me.pnlVarDetails.Controls.Add(Me.TextBox1)
        Me.pnlVarDetails.Controls.Add(Me.lblVarDesc)
        Me.pnlVarDetails.Controls.Add(Me.Label14)
        Me.pnlVarDetails.Controls.Add(Me.DateTimePicker2)
        Me.pnlVarDetails.Controls.Add(Me.Label18)
        Me.pnlVarDetails.Controls.Add(Me.DateTimePicker1)
        Me.pnlVarDetails.DisabledBackColor = System.Drawing.Color.Empty
        Me.pnlVarDetails.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlVarDetails.Location = New System.Drawing.Point(0, 0)
        Me.pnlVarDetails.Name = "pnlVarDetails"
        Me.pnlVarDetails.Size = New System.Drawing.Size(653, 127)
        Me.pnlVarDetails.TabIndex = 1
        Me.pnlVarDetails.Visible = False
        '
        'lblFileName
        '
        Me.lblFileName.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblFileName.AutoSize = True
        '
        '
        '
        Me.lblFileName.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.lblFileName.ForeColor = System.Drawing.Color.Black
        Me.lblFileName.Location = New System.Drawing.Point(405, 85)
        Me.lblFileName.Name = "lblFileName"
        Me.lblFileName.Size = New System.Drawing.Size(58, 17)
        Me.lblFileName.TabIndex = 61
        Me.lblFileName.Text = "lblFilename"
        Me.lblFileName.Visible = False
        '
        'bnSpecialVarSave
        '
        Me.bnSpecialVarSave.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.bnSpecialVarSave.ColorTable = DevComponents.DotNetBar.eButtonColor.Office2007WithBackground
        Me.bnSpecialVarSave.Font = New System.Drawing.Font("Segoe UI", 9.75!)
        Me.bnSpecialVarSave.Image = CType(resources.GetObject("bnSpecialVarSave.Image"), System.Drawing.Image)
        Me.bnSpecialVarSave.Location = New System.Drawing.Point(382, 35)
        Me.bnSpecialVarSave.Name = "bnSpecialVarSave"
        Me.bnSpecialVarSave.Size = New System.Drawing.Size(116, 24)
        Me.bnSpecialVarSave.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.bnSpecialVarSave.TabIndex = 60
        Me.bnSpecialVarSave.Text = "Save"
        Me.bnSpecialVarSave.Tooltip = "Save rule"
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        '
        '
        '
        Me.Label11.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.Label11.ForeColor = System.Drawing.Color.Black
        Me.Label11.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label11.Location = New System.Drawing.Point(14, 88)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(60, 17)
        Me.Label11.TabIndex = 59
        Me.Label11.Text = "Description:"
        '
        'TextBox1
        '
        Me.TextBox1.BackColor = System.Drawing.Color.White
        '
        '
        '
        Me.TextBox1.Border.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.TextBox1.DisabledBackColor = System.Drawing.Color.White
        Me.TextBox1.Enabled = False
        Me.TextBox1.ForeColor = System.Drawing.Color.Black
        Me.TextBox1.Location = New System.Drawing.Point(87, 85)
        Me.TextBox1.Multiline = True
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.Size = New System.Drawing.Size(269, 30)
        Me.TextBox1.TabIndex = 58
        '
        'lblVarDesc
        '
        Me.lblVarDesc.AutoSize = True
        Me.lblVarDesc.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        '
        '
        '
        Me.lblVarDesc.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.lblVarDesc.Font = New System.Drawing.Font("Segoe UI", 12.0!)
        Me.lblVarDesc.ForeColor = System.Drawing.Color.Black
        Me.lblVarDesc.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblVarDesc.Location = New System.Drawing.Point(14, 9)
        Me.lblVarDesc.Name = "lblVarDesc"
        Me.lblVarDesc.Size = New System.Drawing.Size(60, 24)
        Me.lblVarDesc.TabIndex = 57
        Me.lblVarDesc.Text = "Variable"
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        '
        '
        '
        Me.Label14.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.Label14.ForeColor = System.Drawing.Color.Black
        Me.Label14.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label14.Location = New System.Drawing.Point(14, 65)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(41, 17)
        Me.Label14.TabIndex = 56
        Me.Label14.Text = "valid to:"
        '
        'DateTimePicker2
        '
        Me.DateTimePicker2.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.DateTimePicker2.Checked = False
        Me.DateTimePicker2.ForeColor = System.Drawing.Color.Black
        Me.DateTimePicker2.Location = New System.Drawing.Point(87, 61)
        Me.DateTimePicker2.Name = "DateTimePicker2"
        Me.DateTimePicker2.ShowCheckBox = True
        Me.DateTimePicker2.Size = New System.Drawing.Size(269, 22)
        Me.DateTimePicker2.TabIndex = 55
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        '
        '
        '
        Me.Label18.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.Label18.ForeColor = System.Drawing.Color.Black
        Me.Label18.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label18.Location = New System.Drawing.Point(14, 41)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(54, 17)
        Me.Label18.TabIndex = 54
        Me.Label18.Text = "valid from:"
        '
        'DateTimePicker1
        '
        Me.DateTimePicker1.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.DateTimePicker1.Checked = False
        Me.DateTimePicker1.ForeColor = System.Drawing.Color.Black
        Me.DateTimePicker1.Location = New System.Drawing.Point(87, 37)
        Me.DateTimePicker1.Name = "DateTimePicker1"
        Me.DateTimePicker1.ShowCheckBox = True
        Me.DateTimePicker1.Size = New System.Drawing.Size(269, 22)
        Me.DateTimePicker1.TabIndex = 53
        '
        'stiPreview
        '
        Me.stiPreview.AttachedControl = Me.SuperTabControlPanel19
        Me.stiPreview.GlobalItem = False
        Me.stiPreview.Name = "stiPreview"
        Me.stiPreview.Text = "Preview"
        '
        'sPnl3
        '
        Me.sPnl3.DisabledBackColor = System.Drawing.Color.Empty
        Me.sPnl3.Dock = System.Windows.Forms.DockStyle.Left
        Me.sPnl3.Location = New System.Drawing.Point(287, 10)
        Me.sPnl3.Name = "sPnl3"
        Me.sPnl3.Size = New System.Drawing.Size(10, 642)
        Me.sPnl3.TabIndex = 125
        '
        'SuperTabControl2
        '
        Me.SuperTabControl2.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        '
        '
        '
        Me.SuperTabControl2.ControlBox.CloseBox.Name = ""
        '
        '
        '
        Me.SuperTabControl2.ControlBox.MenuBox.Name = ""
        Me.SuperTabControl2.ControlBox.Name = ""
        Me.SuperTabControl2.ControlBox.SubItems.AddRange(New DevComponents.DotNetBar.BaseItem() {Me.SuperTabControl2.ControlBox.MenuBox, Me.SuperTabControl2.ControlBox.CloseBox})
        Me.SuperTabControl2.Controls.Add(Me.SuperTabControlPanel16)
        Me.SuperTabControl2.Controls.Add(Me.SuperTabControlPanel17)
        Me.SuperTabControl2.Controls.Add(Me.SuperTabControlPanel18)
        Me.SuperTabControl2.Dock = System.Windows.Forms.DockStyle.Left
        Me.SuperTabControl2.ForeColor = System.Drawing.Color.Black
        Me.SuperTabControl2.Location = New System.Drawing.Point(10, 10)
        Me.SuperTabControl2.Name = "SuperTabControl2"
        Me.SuperTabControl2.ReorderTabsEnabled = True
        Me.SuperTabControl2.SelectedTabFont = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Bold)
        Me.SuperTabControl2.SelectedTabIndex = 0
        Me.SuperTabControl2.Size = New System.Drawing.Size(277, 642)
        Me.SuperTabControl2.TabFont = New System.Drawing.Font("Segoe UI", 9.75!)
        Me.SuperTabControl2.TabIndex = 123
        Me.SuperTabControl2.Tabs.AddRange(New DevComponents.DotNetBar.BaseItem() {Me.stiDisclaimerLeft, Me.stiMarketingLeft, Me.stiTemplatesLeft})
        Me.SuperTabControl2.TabStyle = DevComponents.DotNetBar.eSuperTabStyle.Office2010BackstageBlue
        Me.SuperTabControl2.Text = "SuperTabControl2"
        '
        'SuperTabControlPanel16
        '
        Me.SuperTabControlPanel16.Controls.Add(Me.sgDisclaimer)
        Me.SuperTabControlPanel16.Controls.Add(Me.Panel6)
        Me.SuperTabControlPanel16.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SuperTabControlPanel16.Location = New System.Drawing.Point(0, 28)
        Me.SuperTabControlPanel16.Name = "SuperTabControlPanel16"
        Me.SuperTabControlPanel16.Size = New System.Drawing.Size(277, 614)
        Me.SuperTabControlPanel16.TabIndex = 1
        Me.SuperTabControlPanel16.TabItem = Me.stiDisclaimerLeft
        '
        'sgDisclaimer
        '
        Me.sgDisclaimer.BackColor = System.Drawing.Color.Transparent
        Me.sgDisclaimer.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.sgDisclaimer.Dock = System.Windows.Forms.DockStyle.Fill
        Me.sgDisclaimer.FilterExprColors.SysFunction = System.Drawing.Color.DarkRed
        Me.sgDisclaimer.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sgDisclaimer.ForeColor = System.Drawing.Color.Black
        Me.sgDisclaimer.LicenseKey = "F962CEC7-CD8F-4911-A9E9-CAB39962FC1F"
        Me.sgDisclaimer.Location = New System.Drawing.Point(0, 55)
        Me.sgDisclaimer.Name = "sgDisclaimer"
        '
        '
        '
        Me.sgDisclaimer.PrimaryGrid.ActiveRowIndicatorStyle = DevComponents.DotNetBar.SuperGrid.ActiveRowIndicatorStyle.None
        Me.sgDisclaimer.PrimaryGrid.AutoGenerateColumns = False
        Me.sgDisclaimer.PrimaryGrid.AutoSelectDeleteBoundRows = False
        Me.sgDisclaimer.PrimaryGrid.AutoSelectNewBoundRows = False
        Me.sgDisclaimer.PrimaryGrid.Caption.Text = "Rules"
        Me.sgDisclaimer.PrimaryGrid.Caption.Visible = False
        Me.sgDisclaimer.PrimaryGrid.CellDragBehavior = DevComponents.DotNetBar.SuperGrid.CellDragBehavior.None
        Me.sgDisclaimer.PrimaryGrid.ColumnHeader.FilterImageVisibility = DevComponents.DotNetBar.SuperGrid.ImageVisibility.NotSet
        Me.sgDisclaimer.PrimaryGrid.ColumnHeader.RowHeight = 20
        Me.sgDisclaimer.PrimaryGrid.ColumnHeader.Visible = False
        Me.sgDisclaimer.PrimaryGrid.ColumnHeaderClickBehavior = DevComponents.DotNetBar.SuperGrid.ColumnHeaderClickBehavior.None
        Me.sgDisclaimer.PrimaryGrid.Columns.Add(Me.GridColumn14)
        Me.sgDisclaimer.PrimaryGrid.DefaultVisualStyles.CellStyles.ReadOnly.TextColor = System.Drawing.Color.Black
        Me.sgDisclaimer.PrimaryGrid.EnableSelectionBuffering = False
        Me.sgDisclaimer.PrimaryGrid.ExpandButtonType = DevComponents.DotNetBar.SuperGrid.ExpandButtonType.None
        Me.sgDisclaimer.PrimaryGrid.GridLines = DevComponents.DotNetBar.SuperGrid.GridLines.Horizontal
        Me.sgDisclaimer.PrimaryGrid.GroupRowHeaderVisibility = DevComponents.DotNetBar.SuperGrid.RowHeaderVisibility.Checks
        Me.sgDisclaimer.PrimaryGrid.Header.Visible = False
        Me.sgDisclaimer.PrimaryGrid.IndentGroups = False
        Me.sgDisclaimer.PrimaryGrid.InitialSelection = DevComponents.DotNetBar.SuperGrid.RelativeSelection.LastColumn
        Me.sgDisclaimer.PrimaryGrid.MultiSelect = False
        Me.sgDisclaimer.PrimaryGrid.ReadOnly = True
        Me.sgDisclaimer.PrimaryGrid.SelectionGranularity = DevComponents.DotNetBar.SuperGrid.SelectionGranularity.Row
        Me.sgDisclaimer.PrimaryGrid.ShowColumnHeader = False
        Me.sgDisclaimer.PrimaryGrid.ShowRowDirtyMarker = False
        Me.sgDisclaimer.PrimaryGrid.ShowRowHeaders = False
        Me.sgDisclaimer.ShowCustomFilterHelp = False
        Me.sgDisclaimer.Size = New System.Drawing.Size(277, 559)
        Me.sgDisclaimer.SizingStyle = DevComponents.DotNetBar.SuperGrid.Style.StyleType.Default
        Me.sgDisclaimer.TabIndex = 115
        Me.sgDisclaimer.TabSelection = DevComponents.DotNetBar.SuperGrid.TabSelection.Row
        Me.sgDisclaimer.Text = "SuperGridControl3"
        '
        'GridColumn14
        '
        Me.GridColumn14.AutoSizeMode = DevComponents.DotNetBar.SuperGrid.ColumnAutoSizeMode.Fill
        Me.GridColumn14.Name = "File"
        '
        'Panel6
        '
        Me.Panel6.ColorSchemeStyle = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.Panel6.Controls.Add(Me.bnCopyDisclaimer)
        Me.Panel6.Controls.Add(Me.bnrefresh)
        Me.Panel6.Controls.Add(Me.ButtonX5)
        Me.Panel6.Controls.Add(Me.bnDisclaimerEdit)
        Me.Panel6.Controls.Add(Me.bnDisclaimerDelete)
        Me.Panel6.Controls.Add(Me.bnDisclaimerNew)
        Me.Panel6.DisabledBackColor = System.Drawing.Color.Empty
        Me.Panel6.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel6.Location = New System.Drawing.Point(0, 0)
        Me.Panel6.Name = "Panel6"
        Me.Panel6.Size = New System.Drawing.Size(277, 55)
        Me.Panel6.Style.Alignment = System.Drawing.StringAlignment.Center
        Me.Panel6.Style.BackColor1.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground
        Me.Panel6.Style.Border = DevComponents.DotNetBar.eBorderType.SingleLine
        Me.Panel6.Style.BorderColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBorder
        Me.Panel6.Style.ForeColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelText
        Me.Panel6.Style.GradientAngle = 90
        Me.Panel6.TabIndex = 89
        '
        'bnCopyDisclaimer
        '
        Me.bnCopyDisclaimer.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.bnCopyDisclaimer.ColorTable = DevComponents.DotNetBar.eButtonColor.Office2007WithBackground
        Me.bnCopyDisclaimer.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Bold)
        Me.bnCopyDisclaimer.Image = CType(resources.GetObject("bnCopyDisclaimer.Image"), System.Drawing.Image)
        Me.bnCopyDisclaimer.Location = New System.Drawing.Point(194, 3)
        Me.bnCopyDisclaimer.Name = "bnCopyDisclaimer"
        Me.bnCopyDisclaimer.Size = New System.Drawing.Size(24, 24)
        Me.bnCopyDisclaimer.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.bnCopyDisclaimer.TabIndex = 90
        '
        'bnrefresh
        '
        Me.bnrefresh.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.bnrefresh.ColorTable = DevComponents.DotNetBar.eButtonColor.Office2007WithBackground
        Me.bnrefresh.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Bold)
        Me.bnrefresh.Image = CType(resources.GetObject("bnrefresh.Image"), System.Drawing.Image)
        Me.bnrefresh.Location = New System.Drawing.Point(29, 3)
        Me.bnrefresh.Name = "bnrefresh"
        Me.bnrefresh.Size = New System.Drawing.Size(24, 24)
        Me.bnrefresh.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.bnrefresh.TabIndex = 89
        '
        'ButtonX5
        '
        Me.ButtonX5.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.ButtonX5.ColorTable = DevComponents.DotNetBar.eButtonColor.Office2007WithBackground
        Me.ButtonX5.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Bold)
        Me.ButtonX5.Image = CType(resources.GetObject("ButtonX5.Image"), System.Drawing.Image)
        Me.ButtonX5.Location = New System.Drawing.Point(3, 3)
        Me.ButtonX5.Name = "ButtonX5"
        Me.ButtonX5.Size = New System.Drawing.Size(24, 24)
        Me.ButtonX5.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.ButtonX5.TabIndex = 88
        '
        'bnDisclaimerEdit
        '
        Me.bnDisclaimerEdit.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.bnDisclaimerEdit.ColorTable = DevComponents.DotNetBar.eButtonColor.Office2007WithBackground
        Me.bnDisclaimerEdit.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Bold)
        Me.bnDisclaimerEdit.Image = CType(resources.GetObject("bnDisclaimerEdit.Image"), System.Drawing.Image)
        Me.bnDisclaimerEdit.Location = New System.Drawing.Point(246, 3)
        Me.bnDisclaimerEdit.Name = "bnDisclaimerEdit"
        Me.bnDisclaimerEdit.Size = New System.Drawing.Size(24, 24)
        Me.bnDisclaimerEdit.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.bnDisclaimerEdit.TabIndex = 85
        '
        'bnDisclaimerDelete
        '
        Me.bnDisclaimerDelete.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.bnDisclaimerDelete.ColorTable = DevComponents.DotNetBar.eButtonColor.Office2007WithBackground
        Me.bnDisclaimerDelete.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Bold)
        Me.bnDisclaimerDelete.Image = CType(resources.GetObject("bnDisclaimerDelete.Image"), System.Drawing.Image)
        Me.bnDisclaimerDelete.Location = New System.Drawing.Point(220, 3)
        Me.bnDisclaimerDelete.Name = "bnDisclaimerDelete"
        Me.bnDisclaimerDelete.Size = New System.Drawing.Size(24, 24)
        Me.bnDisclaimerDelete.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.bnDisclaimerDelete.TabIndex = 84
        '
        'bnDisclaimerNew
        '
        Me.bnDisclaimerNew.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.bnDisclaimerNew.ColorTable = DevComponents.DotNetBar.eButtonColor.Office2007WithBackground
        Me.bnDisclaimerNew.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Bold)
        Me.bnDisclaimerNew.Image = CType(resources.GetObject("bnDisclaimerNew.Image"), System.Drawing.Image)
        Me.bnDisclaimerNew.Location = New System.Drawing.Point(168, 3)
        Me.bnDisclaimerNew.Name = "bnDisclaimerNew"
        Me.bnDisclaimerNew.Size = New System.Drawing.Size(24, 24)
        Me.bnDisclaimerNew.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.bnDisclaimerNew.TabIndex = 86
        '
        'stiDisclaimerLeft
        '
        Me.stiDisclaimerLeft.AttachedControl = Me.SuperTabControlPanel16
        Me.stiDisclaimerLeft.GlobalItem = False
        Me.stiDisclaimerLeft.Name = "stiDisclaimerLeft"
        Me.stiDisclaimerLeft.Text = "Disclaimer"
        '
        'SuperTabControlPanel17
        '
        Me.SuperTabControlPanel17.Controls.Add(Me.sgTemplates)
        Me.SuperTabControlPanel17.Controls.Add(Me.PanelEx3)
        Me.SuperTabControlPanel17.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SuperTabControlPanel17.Location = New System.Drawing.Point(0, 28)
        Me.SuperTabControlPanel17.Name = "SuperTabControlPanel17"
        Me.SuperTabControlPanel17.Size = New System.Drawing.Size(277, 614)
        Me.SuperTabControlPanel17.TabIndex = 0
        Me.SuperTabControlPanel17.TabItem = Me.stiTemplatesLeft
        '
        'sgTemplates
        '
        Me.sgTemplates.BackColor = System.Drawing.Color.Transparent
        Me.sgTemplates.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.sgTemplates.Dock = System.Windows.Forms.DockStyle.Fill
        Me.sgTemplates.FilterExprColors.SysFunction = System.Drawing.Color.DarkRed
        Me.sgTemplates.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sgTemplates.ForeColor = System.Drawing.Color.Black
        Me.sgTemplates.LicenseKey = "F962CEC7-CD8F-4911-A9E9-CAB39962FC1F"
        Me.sgTemplates.Location = New System.Drawing.Point(0, 55)
        Me.sgTemplates.Name = "sgTemplates"
        '
        '
        '
        Me.sgTemplates.PrimaryGrid.ActiveRowIndicatorStyle = DevComponents.DotNetBar.SuperGrid.ActiveRowIndicatorStyle.None
        Me.sgTemplates.PrimaryGrid.AutoGenerateColumns = False
        Me.sgTemplates.PrimaryGrid.AutoSelectDeleteBoundRows = False
        Me.sgTemplates.PrimaryGrid.AutoSelectNewBoundRows = False
        Me.sgTemplates.PrimaryGrid.Caption.Text = "Rules"
        Me.sgTemplates.PrimaryGrid.Caption.Visible = False
        Me.sgTemplates.PrimaryGrid.CellDragBehavior = DevComponents.DotNetBar.SuperGrid.CellDragBehavior.None
        Me.sgTemplates.PrimaryGrid.ColumnHeader.FilterImageVisibility = DevComponents.DotNetBar.SuperGrid.ImageVisibility.NotSet
        Me.sgTemplates.PrimaryGrid.ColumnHeader.RowHeight = 20
        Me.sgTemplates.PrimaryGrid.ColumnHeader.Visible = False
        Me.sgTemplates.PrimaryGrid.ColumnHeaderClickBehavior = DevComponents.DotNetBar.SuperGrid.ColumnHeaderClickBehavior.None
        Me.sgTemplates.PrimaryGrid.Columns.Add(Me.GridColumn13)
        Me.sgTemplates.PrimaryGrid.DefaultVisualStyles.CellStyles.ReadOnly.TextColor = System.Drawing.Color.Black
        Me.sgTemplates.PrimaryGrid.EnableSelectionBuffering = False
        Me.sgTemplates.PrimaryGrid.ExpandButtonType = DevComponents.DotNetBar.SuperGrid.ExpandButtonType.None
        Me.sgTemplates.PrimaryGrid.GridLines = DevComponents.DotNetBar.SuperGrid.GridLines.Horizontal
        Me.sgTemplates.PrimaryGrid.GroupRowHeaderVisibility = DevComponents.DotNetBar.SuperGrid.RowHeaderVisibility.Checks
        Me.sgTemplates.PrimaryGrid.Header.Visible = False
        Me.sgTemplates.PrimaryGrid.IndentGroups = False
        Me.sgTemplates.PrimaryGrid.InitialSelection = DevComponents.DotNetBar.SuperGrid.RelativeSelection.LastColumn
        Me.sgTemplates.PrimaryGrid.MultiSelect = False
        Me.sgTemplates.PrimaryGrid.ReadOnly = True
        Me.sgTemplates.PrimaryGrid.SelectionGranularity = DevComponents.DotNetBar.SuperGrid.SelectionGranularity.Row
        Me.sgTemplates.PrimaryGrid.ShowColumnHeader = False
        Me.sgTemplates.PrimaryGrid.ShowRowDirtyMarker = False
        Me.sgTemplates.PrimaryGrid.ShowRowHeaders = False
        Me.sgTemplates.ShowCustomFilterHelp = False
        Me.sgTemplates.Size = New System.Drawing.Size(277, 559)
        Me.sgTemplates.SizingStyle = DevComponents.DotNetBar.SuperGrid.Style.StyleType.Default
        Me.sgTemplates.TabIndex = 114
        Me.sgTemplates.TabSelection = DevComponents.DotNetBar.SuperGrid.TabSelection.Row
        Me.sgTemplates.Text = "SuperGridControl3"
        '
        'GridColumn13
        '
        Me.GridColumn13.AutoSizeMode = DevComponents.DotNetBar.SuperGrid.ColumnAutoSizeMode.Fill
        Me.GridColumn13.Name = "File"
        '
        'PanelEx3
        '
        Me.PanelEx3.CanvasColor = System.Drawing.SystemColors.Control
        Me.PanelEx3.ColorSchemeStyle = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.PanelEx3.Controls.Add(Me.bnRefresh2)
        Me.PanelEx3.Controls.Add(Me.ButtonX12)
        Me.PanelEx3.Controls.Add(Me.ButtonX10)
        Me.PanelEx3.Controls.Add(Me.ButtonX11)
        Me.PanelEx3.Controls.Add(Me.ButtonX9)
        Me.PanelEx3.DisabledBackColor = System.Drawing.Color.Empty
        Me.PanelEx3.Dock = System.Windows.Forms.DockStyle.Top
        Me.PanelEx3.Location = New System.Drawing.Point(0, 0)
        Me.PanelEx3.Name = "PanelEx3"
        Me.PanelEx3.Size = New System.Drawing.Size(277, 55)
        Me.PanelEx3.Style.Alignment = System.Drawing.StringAlignment.Center
        Me.PanelEx3.Style.BackColor1.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground
        Me.PanelEx3.Style.Border = DevComponents.DotNetBar.eBorderType.SingleLine
        Me.PanelEx3.Style.BorderColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBorder
        Me.PanelEx3.Style.ForeColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelText
        Me.PanelEx3.Style.GradientAngle = 90
        Me.PanelEx3.TabIndex = 90
        '
        'bnRefresh2
        '
        Me.bnRefresh2.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.bnRefresh2.ColorTable = DevComponents.DotNetBar.eButtonColor.Office2007WithBackground
        Me.bnRefresh2.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Bold)
        Me.bnRefresh2.Image = CType(resources.GetObject("bnRefresh2.Image"), System.Drawing.Image)
        Me.bnRefresh2.Location = New System.Drawing.Point(28, 3)
        Me.bnRefresh2.Name = "bnRefresh2"
        Me.bnRefresh2.Size = New System.Drawing.Size(24, 24)
        Me.bnRefresh2.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.bnRefresh2.TabIndex = 90
        '
        'ButtonX12
        '
        Me.ButtonX12.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.ButtonX12.ColorTable = DevComponents.DotNetBar.eButtonColor.Office2007WithBackground
        Me.ButtonX12.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Bold)
        Me.ButtonX12.Image = CType(resources.GetObject("ButtonX12.Image"), System.Drawing.Image)
        Me.ButtonX12.Location = New System.Drawing.Point(3, 3)
        Me.ButtonX12.Name = "ButtonX12"
        Me.ButtonX12.Size = New System.Drawing.Size(24, 24)
        Me.ButtonX12.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.ButtonX12.TabIndex = 89
        '
        'ButtonX10
        '
        Me.ButtonX10.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.ButtonX10.ColorTable = DevComponents.DotNetBar.eButtonColor.Office2007WithBackground
        Me.ButtonX10.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Bold)
        Me.ButtonX10.Image = CType(resources.GetObject("ButtonX10.Image"), System.Drawing.Image)
        Me.ButtonX10.Location = New System.Drawing.Point(246, 3)
        Me.ButtonX10.Name = "ButtonX10"
        Me.ButtonX10.Size = New System.Drawing.Size(24, 24)
        Me.ButtonX10.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.ButtonX10.TabIndex = 85
        '
        'ButtonX11
        '
        Me.ButtonX11.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.ButtonX11.ColorTable = DevComponents.DotNetBar.eButtonColor.Office2007WithBackground
        Me.ButtonX11.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Bold)
        Me.ButtonX11.Image = CType(resources.GetObject("ButtonX11.Image"), System.Drawing.Image)
        Me.ButtonX11.Location = New System.Drawing.Point(221, 3)
        Me.ButtonX11.Name = "ButtonX11"
        Me.ButtonX11.Size = New System.Drawing.Size(24, 24)
        Me.ButtonX11.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.ButtonX11.TabIndex = 84
        '
        'ButtonX9
        '
        Me.ButtonX9.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.ButtonX9.ColorTable = DevComponents.DotNetBar.eButtonColor.Office2007WithBackground
        Me.ButtonX9.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Bold)
        Me.ButtonX9.Image = CType(resources.GetObject("ButtonX9.Image"), System.Drawing.Image)
        Me.ButtonX9.Location = New System.Drawing.Point(196, 3)
        Me.ButtonX9.Name = "ButtonX9"
        Me.ButtonX9.Size = New System.Drawing.Size(24, 24)
        Me.ButtonX9.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.ButtonX9.TabIndex = 86
        '
        'stiTemplatesLeft
        '
        Me.stiTemplatesLeft.AttachedControl = Me.SuperTabControlPanel17
        Me.stiTemplatesLeft.GlobalItem = False
        Me.stiTemplatesLeft.Name = "stiTemplatesLeft"
        Me.stiTemplatesLeft.Text = "Templates"
        '
        'SuperTabControlPanel18
        '
        Me.SuperTabControlPanel18.Controls.Add(Me.PanelEx1)
        Me.SuperTabControlPanel18.Controls.Add(Me.Panel7)
        Me.SuperTabControlPanel18.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SuperTabControlPanel18.Location = New System.Drawing.Point(0, 28)
        Me.SuperTabControlPanel18.Name = "SuperTabControlPanel18"
        Me.SuperTabControlPanel18.Size = New System.Drawing.Size(277, 614)
        Me.SuperTabControlPanel18.TabIndex = 0
        Me.SuperTabControlPanel18.TabItem = Me.stiMarketingLeft
        '
        'PanelEx1
        '
        Me.PanelEx1.CanvasColor = System.Drawing.SystemColors.Control
        Me.PanelEx1.ColorSchemeStyle = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.PanelEx1.Controls.Add(Me.sgSpecialVarList)
        Me.PanelEx1.Controls.Add(Me.PanelEx2)
        Me.PanelEx1.DisabledBackColor = System.Drawing.Color.Empty
        Me.PanelEx1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PanelEx1.Location = New System.Drawing.Point(0, 170)
        Me.PanelEx1.Name = "PanelEx1"
        Me.PanelEx1.Size = New System.Drawing.Size(277, 444)
        Me.PanelEx1.Style.Alignment = System.Drawing.StringAlignment.Center
        Me.PanelEx1.Style.BackColor1.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground
        Me.PanelEx1.Style.Border = DevComponents.DotNetBar.eBorderType.SingleLine
        Me.PanelEx1.Style.BorderColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBorder
        Me.PanelEx1.Style.ForeColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelText
        Me.PanelEx1.Style.GradientAngle = 90
        Me.PanelEx1.TabIndex = 99
        '
        'sgSpecialVarList
        '
        Me.sgSpecialVarList.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.sgSpecialVarList.Dock = System.Windows.Forms.DockStyle.Fill
        Me.sgSpecialVarList.FilterExprColors.SysFunction = System.Drawing.Color.DarkRed
        Me.sgSpecialVarList.FilterUseExtendedCustomDialog = True
        Me.sgSpecialVarList.Font = New System.Drawing.Font("Segoe UI", 8.25!)
        Me.sgSpecialVarList.ForeColor = System.Drawing.Color.Black
        Me.sgSpecialVarList.LicenseKey = "F962CEC7-CD8F-4911-A9E9-CAB39962FC1F"
        Me.sgSpecialVarList.Location = New System.Drawing.Point(0, 55)
        Me.sgSpecialVarList.Name = "sgSpecialVarList"
        '
        '
        '
        Me.sgSpecialVarList.PrimaryGrid.Columns.Add(Me.GridColumn7)
        Me.sgSpecialVarList.PrimaryGrid.Columns.Add(Me.GridColumn8)
        Me.sgSpecialVarList.PrimaryGrid.Columns.Add(Me.GridColumn9)
        Me.sgSpecialVarList.PrimaryGrid.Columns.Add(Me.GridColumn10)
        Me.sgSpecialVarList.PrimaryGrid.Columns.Add(Me.GridColumn11)
        Me.sgSpecialVarList.PrimaryGrid.DefaultVisualStyles.CellStyles.ReadOnly.TextColor = System.Drawing.Color.Black
        Me.sgSpecialVarList.PrimaryGrid.EnableColumnFiltering = True
        Me.sgSpecialVarList.PrimaryGrid.EnableFiltering = True
        Me.sgSpecialVarList.PrimaryGrid.EnterKeySelectsNextRow = False
        Me.sgSpecialVarList.PrimaryGrid.Filter.ShowPanelFilterExpr = True
        Me.sgSpecialVarList.PrimaryGrid.Filter.Visible = True
        Me.sgSpecialVarList.PrimaryGrid.FilterLevel = DevComponents.DotNetBar.SuperGrid.FilterLevel.Master
        Me.sgSpecialVarList.PrimaryGrid.FilterMatchType = DevComponents.DotNetBar.SuperGrid.FilterMatchType.Both
        Me.sgSpecialVarList.PrimaryGrid.MultiSelect = False
        Me.sgSpecialVarList.PrimaryGrid.ReadOnly = True
        Me.sgSpecialVarList.PrimaryGrid.SelectionGranularity = DevComponents.DotNetBar.SuperGrid.SelectionGranularity.Row
        Me.sgSpecialVarList.PrimaryGrid.ShowRowHeaders = False
        Me.sgSpecialVarList.PrimaryGrid.Title.Visible = False
        Me.sgSpecialVarList.Size = New System.Drawing.Size(277, 389)
        Me.sgSpecialVarList.TabIndex = 102
        Me.sgSpecialVarList.Text = "SuperGridControl1"
        '
        'GridColumn7
        '
        Me.GridColumn7.Name = "Variable"
        Me.GridColumn7.SortCycle = DevComponents.DotNetBar.SuperGrid.SortCycle.AscDescNone
        Me.GridColumn7.Width = 180
        '
        'GridColumn8
        '
        Me.GridColumn8.Name = "Value"
        Me.GridColumn8.Visible = False
        '
        'GridColumn9
        '
        Me.GridColumn9.EditorType = GetType(DevComponents.DotNetBar.SuperGrid.GridDateTimeInputEditControl)
        Me.GridColumn9.Name = "Start"
        '
        'GridColumn10
        '
        Me.GridColumn10.EditorType = GetType(DevComponents.DotNetBar.SuperGrid.GridDateTimeInputEditControl)
        Me.GridColumn10.Name = "End"
        '
        'GridColumn11
        '
        Me.GridColumn11.Name = "Description"
        '
        'PanelEx2
        '
        Me.PanelEx2.CanvasColor = System.Drawing.SystemColors.Control
        Me.PanelEx2.ColorSchemeStyle = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.PanelEx2.Controls.Add(Me.bnCopySvar)
        Me.PanelEx2.Controls.Add(Me.bnSpecialVarNew)
        Me.PanelEx2.Controls.Add(Me.bnSpecialVarEdit)
        Me.PanelEx2.Controls.Add(Me.bnSpecialVarDelete)
        Me.PanelEx2.DisabledBackColor = System.Drawing.Color.Empty
        Me.PanelEx2.Dock = System.Windows.Forms.DockStyle.Top
        Me.PanelEx2.Location = New System.Drawing.Point(0, 0)
        Me.PanelEx2.Name = "PanelEx2"
        Me.PanelEx2.Size = New System.Drawing.Size(277, 55)
        Me.PanelEx2.Style.Alignment = System.Drawing.StringAlignment.Center
        Me.PanelEx2.Style.BackColor1.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground
        Me.PanelEx2.Style.Border = DevComponents.DotNetBar.eBorderType.SingleLine
        Me.PanelEx2.Style.BorderColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBorder
        Me.PanelEx2.Style.ForeColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelText
        Me.PanelEx2.Style.GradientAngle = 90
        Me.PanelEx2.TabIndex = 98
        '
        'bnCopySvar
        '
        Me.bnCopySvar.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.bnCopySvar.ColorTable = DevComponents.DotNetBar.eButtonColor.Office2007WithBackground
        Me.bnCopySvar.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Bold)
        Me.bnCopySvar.Image = CType(resources.GetObject("bnCopySvar.Image"), System.Drawing.Image)
        Me.bnCopySvar.Location = New System.Drawing.Point(193, 3)
        Me.bnCopySvar.Name = "bnCopySvar"
        Me.bnCopySvar.Size = New System.Drawing.Size(24, 24)
        Me.bnCopySvar.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.bnCopySvar.TabIndex = 97
        '
        'bnSpecialVarNew
        '
        Me.bnSpecialVarNew.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.bnSpecialVarNew.ColorTable = DevComponents.DotNetBar.eButtonColor.Office2007WithBackground
        Me.bnSpecialVarNew.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Bold)
        Me.bnSpecialVarNew.Image = CType(resources.GetObject("bnSpecialVarNew.Image"), System.Drawing.Image)
        Me.bnSpecialVarNew.Location = New System.Drawing.Point(167, 3)
        Me.bnSpecialVarNew.Name = "bnSpecialVarNew"
        Me.bnSpecialVarNew.Size = New System.Drawing.Size(24, 24)
        Me.bnSpecialVarNew.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.bnSpecialVarNew.TabIndex = 96
        '
        'bnSpecialVarEdit
        '
        Me.bnSpecialVarEdit.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.bnSpecialVarEdit.ColorTable = DevComponents.DotNetBar.eButtonColor.Office2007WithBackground
        Me.bnSpecialVarEdit.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Bold)
        Me.bnSpecialVarEdit.Image = CType(resources.GetObject("bnSpecialVarEdit.Image"), System.Drawing.Image)
        Me.bnSpecialVarEdit.Location = New System.Drawing.Point(244, 3)
        Me.bnSpecialVarEdit.Name = "bnSpecialVarEdit"
        Me.bnSpecialVarEdit.Size = New System.Drawing.Size(24, 24)
        Me.bnSpecialVarEdit.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.bnSpecialVarEdit.TabIndex = 95
        '
        'bnSpecialVarDelete
        '
        Me.bnSpecialVarDelete.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.bnSpecialVarDelete.ColorTable = DevComponents.DotNetBar.eButtonColor.Office2007WithBackground
        Me.bnSpecialVarDelete.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Bold)
        Me.bnSpecialVarDelete.Image = CType(resources.GetObject("bnSpecialVarDelete.Image"), System.Drawing.Image)
        Me.bnSpecialVarDelete.Location = New System.Drawing.Point(219, 3)
        Me.bnSpecialVarDelete.Name = "bnSpecialVarDelete"
        Me.bnSpecialVarDelete.Size = New System.Drawing.Size(24, 24)
        Me.bnSpecialVarDelete.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.bnSpecialVarDelete.TabIndex = 94
        '
        'Panel7
        '
        Me.Panel7.Controls.Add(Me.sgSVar)
        Me.Panel7.Controls.Add(Me.Panel8)
        Me.Panel7.DisabledBackColor = System.Drawing.Color.Empty
        Me.Panel7.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel7.Location = New System.Drawing.Point(0, 0)
        Me.Panel7.Name = "Panel7"
        Me.Panel7.Size = New System.Drawing.Size(277, 170)
        Me.Panel7.TabIndex = 98
        '
        'sgSVar
        '
        Me.sgSVar.BackColor = System.Drawing.Color.Transparent
        Me.sgSVar.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.sgSVar.Dock = System.Windows.Forms.DockStyle.Fill
        Me.sgSVar.FilterExprColors.SysFunction = System.Drawing.Color.DarkRed
        Me.sgSVar.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sgSVar.ForeColor = System.Drawing.Color.Black
        Me.sgSVar.LicenseKey = "F962CEC7-CD8F-4911-A9E9-CAB39962FC1F"
        Me.sgSVar.Location = New System.Drawing.Point(0, 55)
        Me.sgSVar.Name = "sgSVar"
        '
        '
        '
        Me.sgSVar.PrimaryGrid.ActiveRowIndicatorStyle = DevComponents.DotNetBar.SuperGrid.ActiveRowIndicatorStyle.None
        Me.sgSVar.PrimaryGrid.AutoGenerateColumns = False
        Me.sgSVar.PrimaryGrid.AutoSelectDeleteBoundRows = False
        Me.sgSVar.PrimaryGrid.AutoSelectNewBoundRows = False
        Me.sgSVar.PrimaryGrid.Caption.Text = "Rules"
        Me.sgSVar.PrimaryGrid.Caption.Visible = False
        Me.sgSVar.PrimaryGrid.CellDragBehavior = DevComponents.DotNetBar.SuperGrid.CellDragBehavior.None
        Me.sgSVar.PrimaryGrid.ColumnHeader.FilterImageVisibility = DevComponents.DotNetBar.SuperGrid.ImageVisibility.NotSet
        Me.sgSVar.PrimaryGrid.ColumnHeader.RowHeight = 20
        Me.sgSVar.PrimaryGrid.ColumnHeader.Visible = False
        Me.sgSVar.PrimaryGrid.ColumnHeaderClickBehavior = DevComponents.DotNetBar.SuperGrid.ColumnHeaderClickBehavior.None
        Me.sgSVar.PrimaryGrid.Columns.Add(Me.GridColumn12)
        Me.sgSVar.PrimaryGrid.DefaultVisualStyles.CellStyles.ReadOnly.TextColor = System.Drawing.Color.Black
        Me.sgSVar.PrimaryGrid.EnableSelectionBuffering = False
        Me.sgSVar.PrimaryGrid.ExpandButtonType = DevComponents.DotNetBar.SuperGrid.ExpandButtonType.None
        Me.sgSVar.PrimaryGrid.GridLines = DevComponents.DotNetBar.SuperGrid.GridLines.Horizontal
        Me.sgSVar.PrimaryGrid.GroupRowHeaderVisibility = DevComponents.DotNetBar.SuperGrid.RowHeaderVisibility.Checks
        Me.sgSVar.PrimaryGrid.Header.Visible = False
        Me.sgSVar.PrimaryGrid.IndentGroups = False
        Me.sgSVar.PrimaryGrid.InitialSelection = DevComponents.DotNetBar.SuperGrid.RelativeSelection.LastColumn
        Me.sgSVar.PrimaryGrid.MultiSelect = False
        Me.sgSVar.PrimaryGrid.ReadOnly = True
        Me.sgSVar.PrimaryGrid.SelectionGranularity = DevComponents.DotNetBar.SuperGrid.SelectionGranularity.Row
        Me.sgSVar.PrimaryGrid.ShowColumnHeader = False
        Me.sgSVar.PrimaryGrid.ShowRowDirtyMarker = False
        Me.sgSVar.PrimaryGrid.ShowRowHeaders = False
        Me.sgSVar.ShowCustomFilterHelp = False
        Me.sgSVar.Size = New System.Drawing.Size(277, 115)
        Me.sgSVar.SizingStyle = DevComponents.DotNetBar.SuperGrid.Style.StyleType.Default
        Me.sgSVar.TabIndex = 113
        Me.sgSVar.TabSelection = DevComponents.DotNetBar.SuperGrid.TabSelection.Row
        Me.sgSVar.Text = "SuperGridControl3"
        '
        'GridColumn12
        '
        Me.GridColumn12.AutoSizeMode = DevComponents.DotNetBar.SuperGrid.ColumnAutoSizeMode.Fill
        Me.GridColumn12.Name = "File"
        '
        'Panel8
        '
        Me.Panel8.CanvasColor = System.Drawing.SystemColors.Control
        Me.Panel8.ColorSchemeStyle = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.Panel8.Controls.Add(Me.bnRefresh1)
        Me.Panel8.Controls.Add(Me.btTemplateAdd)
        Me.Panel8.Controls.Add(Me.btTemplateDel)
        Me.Panel8.DisabledBackColor = System.Drawing.Color.Empty
        Me.Panel8.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel8.Location = New System.Drawing.Point(0, 0)
        Me.Panel8.Name = "Panel8"
        Me.Panel8.Size = New System.Drawing.Size(277, 55)
        Me.Panel8.Style.Alignment = System.Drawing.StringAlignment.Center
        Me.Panel8.Style.BackColor1.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground
        Me.Panel8.Style.Border = DevComponents.DotNetBar.eBorderType.SingleLine
        Me.Panel8.Style.BorderColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBorder
        Me.Panel8.Style.ForeColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelText
        Me.Panel8.Style.GradientAngle = 90
        Me.Panel8.TabIndex = 93
        '
        'bnRefresh1
        '
        Me.bnRefresh1.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.bnRefresh1.ColorTable = DevComponents.DotNetBar.eButtonColor.Office2007WithBackground
        Me.bnRefresh1.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Bold)
        Me.bnRefresh1.Image = CType(resources.GetObject("bnRefresh1.Image"), System.Drawing.Image)
        Me.bnRefresh1.Location = New System.Drawing.Point(3, 3)
        Me.bnRefresh1.Name = "bnRefresh1"
        Me.bnRefresh1.Size = New System.Drawing.Size(24, 24)
        Me.bnRefresh1.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.bnRefresh1.TabIndex = 93
        '
        'btTemplateAdd
        '
        Me.btTemplateAdd.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btTemplateAdd.ColorTable = DevComponents.DotNetBar.eButtonColor.Office2007WithBackground
        Me.btTemplateAdd.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Bold)
        Me.btTemplateAdd.Image = CType(resources.GetObject("btTemplateAdd.Image"), System.Drawing.Image)
        Me.btTemplateAdd.Location = New System.Drawing.Point(221, 3)
        Me.btTemplateAdd.Name = "btTemplateAdd"
        Me.btTemplateAdd.Size = New System.Drawing.Size(24, 24)
        Me.btTemplateAdd.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.btTemplateAdd.TabIndex = 91
        '
        'btTemplateDel
        '
        Me.btTemplateDel.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btTemplateDel.ColorTable = DevComponents.DotNetBar.eButtonColor.Office2007WithBackground
        Me.btTemplateDel.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Bold)
        Me.btTemplateDel.Image = CType(resources.GetObject("btTemplateDel.Image"), System.Drawing.Image)
        Me.btTemplateDel.Location = New System.Drawing.Point(246, 3)
        Me.btTemplateDel.Name = "btTemplateDel"
        Me.btTemplateDel.Size = New System.Drawing.Size(24, 24)
        Me.btTemplateDel.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.btTemplateDel.TabIndex = 89
        '
        'stiMarketingLeft
        '
        Me.stiMarketingLeft.AttachedControl = Me.SuperTabControlPanel18
        Me.stiMarketingLeft.GlobalItem = False
        Me.stiMarketingLeft.Name = "stiMarketingLeft"
        Me.stiMarketingLeft.Text = "Marketing"
        '
        'SideNavPanel4
        '
        Me.SideNavPanel4.BackColor = System.Drawing.Color.FromArgb(CType(CType(211, Byte), Integer), CType(CType(211, Byte), Integer), CType(CType(211, Byte), Integer))
        Me.SideNavPanel4.Controls.Add(Me.SuperTabControl7)
        Me.SideNavPanel4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SideNavPanel4.ForeColor = System.Drawing.Color.Black
        Me.SideNavPanel4.Location = New System.Drawing.Point(176, 31)
        Me.SideNavPanel4.Name = "SideNavPanel4"
        Me.SideNavPanel4.Padding = New System.Windows.Forms.Padding(10)
        Me.SideNavPanel4.Size = New System.Drawing.Size(960, 662)
        Me.SideNavPanel4.TabIndex = 14
        '
        'SuperTabControl7
        '
        Me.SuperTabControl7.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        '
        '
        '
        Me.SuperTabControl7.ControlBox.CloseBox.Name = ""
        '
        '
        '
        Me.SuperTabControl7.ControlBox.MenuBox.Name = ""
        Me.SuperTabControl7.ControlBox.Name = ""
        Me.SuperTabControl7.ControlBox.SubItems.AddRange(New DevComponents.DotNetBar.BaseItem() {Me.SuperTabControl7.ControlBox.MenuBox, Me.SuperTabControl7.ControlBox.CloseBox})
        Me.SuperTabControl7.Controls.Add(Me.SuperTabControlPanel6)
        Me.SuperTabControl7.Controls.Add(Me.SuperTabControlPanel32)
        Me.SuperTabControl7.Controls.Add(Me.SuperTabControlPanel23)
        Me.SuperTabControl7.Controls.Add(Me.SuperTabControlPanel31)
        Me.SuperTabControl7.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SuperTabControl7.ForeColor = System.Drawing.Color.Black
        Me.SuperTabControl7.Location = New System.Drawing.Point(10, 10)
        Me.SuperTabControl7.Margin = New System.Windows.Forms.Padding(0)
        Me.SuperTabControl7.Name = "SuperTabControl7"
        Me.SuperTabControl7.ReorderTabsEnabled = True
        Me.SuperTabControl7.SelectedTabFont = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Bold)
        Me.SuperTabControl7.SelectedTabIndex = 0
        Me.SuperTabControl7.Size = New System.Drawing.Size(940, 642)
        Me.SuperTabControl7.TabFont = New System.Drawing.Font("Segoe UI", 9.75!)
        Me.SuperTabControl7.TabIndex = 142
        Me.SuperTabControl7.Tabs.AddRange(New DevComponents.DotNetBar.BaseItem() {Me.stiEmptyVars, Me.stiGOUinsideFile, Me.stiReplaceFormat, Me.stiReplaceAutoGroupandVars})
        Me.SuperTabControl7.TabStyle = DevComponents.DotNetBar.eSuperTabStyle.Office2010BackstageBlue
        Me.SuperTabControl7.Text = "SuperTabControl7"
        '
        'SuperTabControlPanel6
        '
        Me.SuperTabControlPanel6.Controls.Add(Me.gbReplaceByDate)
        Me.SuperTabControlPanel6.Controls.Add(Me.gbReplaceGroupsOU)
        Me.SuperTabControlPanel6.Controls.Add(Me.gbReplace)
        Me.SuperTabControlPanel6.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SuperTabControlPanel6.Location = New System.Drawing.Point(0, 28)
        Me.SuperTabControlPanel6.Name = "SuperTabControlPanel6"
        Me.SuperTabControlPanel6.Size = New System.Drawing.Size(940, 614)
        Me.SuperTabControlPanel6.TabIndex = 1
        Me.SuperTabControlPanel6.TabItem = Me.stiEmptyVars
        '
        'gbReplaceByDate
        '
        Me.gbReplaceByDate.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.gbReplaceByDate.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.gbReplaceByDate.Controls.Add(Me.cmdAddGroup)
        Me.gbReplaceByDate.Controls.Add(Me.gvReplaceByDay)
        Me.gbReplaceByDate.ForeColor = System.Drawing.Color.Black
        Me.gbReplaceByDate.Location = New System.Drawing.Point(5, 378)
        Me.gbReplaceByDate.Name = "gbReplaceByDate"
        Me.gbReplaceByDate.Size = New System.Drawing.Size(921, 180)
        Me.gbReplaceByDate.TabIndex = 6
        Me.gbReplaceByDate.TabStop = False
        Me.gbReplaceByDate.Text = "Replace by Date"
        '
        'cmdAddGroup
        '
        Me.cmdAddGroup.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.cmdAddGroup.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdAddGroup.BackColor = System.Drawing.Color.White
        Me.cmdAddGroup.ColorTable = DevComponents.DotNetBar.eButtonColor.Office2007WithBackground
        Me.cmdAddGroup.Location = New System.Drawing.Point(886, 152)
        Me.cmdAddGroup.Name = "cmdAddGroup"
        Me.cmdAddGroup.Size = New System.Drawing.Size(30, 30)
        Me.cmdAddGroup.TabIndex = 99
        Me.cmdAddGroup.Visible = False
        '
        'gbReplaceGroupsOU
        '
        Me.gbReplaceGroupsOU.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.gbReplaceGroupsOU.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.gbReplaceGroupsOU.Controls.Add(Me.gvReplace)
        Me.gbReplaceGroupsOU.ForeColor = System.Drawing.Color.Black
        Me.gbReplaceGroupsOU.Location = New System.Drawing.Point(6, 192)
        Me.gbReplaceGroupsOU.Name = "gbReplaceGroupsOU"
        Me.gbReplaceGroupsOU.Size = New System.Drawing.Size(921, 180)
        Me.gbReplaceGroupsOU.TabIndex = 5
        Me.gbReplaceGroupsOU.TabStop = False
        Me.gbReplaceGroupsOU.Text = "Replace by AD-Groups and OU's"
        '
        'gbReplace
        '
        Me.gbReplace.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.gbReplace.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.gbReplace.Controls.Add(Me.gvDeleteIfEmpty)
        Me.gbReplace.ForeColor = System.Drawing.Color.Black
        Me.gbReplace.Location = New System.Drawing.Point(6, 6)
        Me.gbReplace.Name = "gbReplace"
        Me.gbReplace.Size = New System.Drawing.Size(921, 177)
        Me.gbReplace.TabIndex = 4
        Me.gbReplace.TabStop = False
        Me.gbReplace.Text = "Replace on Empty Variable"
        '
        'stiEmptyVars
        '
        Me.stiEmptyVars.AttachedControl = Me.SuperTabControlPanel6
        Me.stiEmptyVars.GlobalItem = False
        Me.stiEmptyVars.Name = "stiEmptyVars"
        Me.stiEmptyVars.Text = "Empty variables, Groups and date"
        '
        'SuperTabControlPanel32
        '
        Me.SuperTabControlPanel32.Controls.Add(Me.gbReplaceInsideVars)
        Me.SuperTabControlPanel32.Controls.Add(Me.gbAutoGroup)
        Me.SuperTabControlPanel32.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SuperTabControlPanel32.Location = New System.Drawing.Point(0, 28)
        Me.SuperTabControlPanel32.Name = "SuperTabControlPanel32"
        Me.SuperTabControlPanel32.Size = New System.Drawing.Size(940, 574)
        Me.SuperTabControlPanel32.TabIndex = 0
        Me.SuperTabControlPanel32.TabItem = Me.stiReplaceAutoGroupandVars
        '
        'gbReplaceInsideVars
        '
        Me.gbReplaceInsideVars.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.gbReplaceInsideVars.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.gbReplaceInsideVars.Controls.Add(Me.bnTestRegex)
        Me.gbReplaceInsideVars.Controls.Add(Me.gvReplaceInVarAtRuntime)
        Me.gbReplaceInsideVars.ForeColor = System.Drawing.Color.Black
        Me.gbReplaceInsideVars.Location = New System.Drawing.Point(6, 287)
        Me.gbReplaceInsideVars.Name = "gbReplaceInsideVars"
        Me.gbReplaceInsideVars.Size = New System.Drawing.Size(921, 272)
        Me.gbReplaceInsideVars.TabIndex = 6
        Me.gbReplaceInsideVars.TabStop = False
        Me.gbReplaceInsideVars.Text = "Replace in Variable at Runtime"
        '
        'bnTestRegex
        '
        Me.bnTestRegex.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.bnTestRegex.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.bnTestRegex.BackColor = System.Drawing.Color.Transparent
        Me.bnTestRegex.Location = New System.Drawing.Point(886, 151)
        Me.bnTestRegex.Name = "bnTestRegex"
        Me.bnTestRegex.Size = New System.Drawing.Size(30, 30)
        Me.bnTestRegex.TabIndex = 2
        '
        'gbAutoGroup
        '
        Me.gbAutoGroup.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.gbAutoGroup.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.gbAutoGroup.Controls.Add(Me.gvAutoGroup)
        Me.gbAutoGroup.ForeColor = System.Drawing.Color.Black
        Me.gbAutoGroup.Location = New System.Drawing.Point(6, 6)
        Me.gbAutoGroup.Name = "gbAutoGroup"
        Me.gbAutoGroup.Size = New System.Drawing.Size(921, 275)
        Me.gbAutoGroup.TabIndex = 5
        Me.gbAutoGroup.TabStop = False
        Me.gbAutoGroup.Text = "Add Member to Group at Runtime"
        '
        'stiReplaceAutoGroupandVars
        '
        Me.stiReplaceAutoGroupandVars.AttachedControl = Me.SuperTabControlPanel32
        Me.stiReplaceAutoGroupandVars.GlobalItem = False
        Me.stiReplaceAutoGroupandVars.Name = "stiReplaceAutoGroupandVars"
        Me.stiReplaceAutoGroupandVars.Text = "Autogroups and variables"
        '
        'SuperTabControlPanel23
        '
        Me.SuperTabControlPanel23.Controls.Add(Me.gbRbCFG)
        Me.SuperTabControlPanel23.Controls.Add(Me.gbRACFG)
        Me.SuperTabControlPanel23.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SuperTabControlPanel23.Location = New System.Drawing.Point(0, 28)
        Me.SuperTabControlPanel23.Name = "SuperTabControlPanel23"
        Me.SuperTabControlPanel23.Size = New System.Drawing.Size(940, 576)
        Me.SuperTabControlPanel23.TabIndex = 0
        Me.SuperTabControlPanel23.TabItem = Me.stiGOUinsideFile
        '
        'gbRbCFG
        '
        Me.gbRbCFG.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.gbRbCFG.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.gbRbCFG.Controls.Add(Me.gvRbCfG)
        Me.gbRbCFG.ForeColor = System.Drawing.Color.Black
        Me.gbRbCFG.Location = New System.Drawing.Point(6, 6)
        Me.gbRbCFG.Name = "gbRbCFG"
        Me.gbRbCFG.Size = New System.Drawing.Size(921, 275)
        Me.gbRbCFG.TabIndex = 106
        Me.gbRbCFG.TabStop = False
        Me.gbRbCFG.Text = "Replace by AD-Groups inside Files (bevore convert)"
        '
        'gbRACFG
        '
        Me.gbRACFG.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.gbRACFG.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.gbRACFG.Controls.Add(Me.gvRACfG)
        Me.gbRACFG.ForeColor = System.Drawing.Color.Black
        Me.gbRACFG.Location = New System.Drawing.Point(6, 287)
        Me.gbRACFG.Name = "gbRACFG"
        Me.gbRACFG.Size = New System.Drawing.Size(921, 274)
        Me.gbRACFG.TabIndex = 105
        Me.gbRACFG.TabStop = False
        Me.gbRACFG.Text = "Replace by AD-Groups inside Files (after convert)"
        '
        'stiGOUinsideFile
        '
        Me.stiGOUinsideFile.AttachedControl = Me.SuperTabControlPanel23
        Me.stiGOUinsideFile.GlobalItem = False
        Me.stiGOUinsideFile.Name = "stiGOUinsideFile"
        Me.stiGOUinsideFile.Text = "Groups or OU's inside Files"
        '
        'SuperTabControlPanel31
        '
        Me.SuperTabControlPanel31.Controls.Add(Me.gbrbcFormat)
        Me.SuperTabControlPanel31.Controls.Add(Me.gbracFormat)
        Me.SuperTabControlPanel31.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SuperTabControlPanel31.Location = New System.Drawing.Point(0, 28)
        Me.SuperTabControlPanel31.Name = "SuperTabControlPanel31"
        Me.SuperTabControlPanel31.Size = New System.Drawing.Size(940, 576)
        Me.SuperTabControlPanel31.TabIndex = 0
        Me.SuperTabControlPanel31.TabItem = Me.stiReplaceFormat
        '
        'gbrbcFormat
        '
        Me.gbrbcFormat.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.gbrbcFormat.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.gbrbcFormat.Controls.Add(Me.gvRbcFormat)
        Me.gbrbcFormat.ForeColor = System.Drawing.Color.Black
        Me.gbrbcFormat.Location = New System.Drawing.Point(5, 7)
        Me.gbrbcFormat.Name = "gbrbcFormat"
        Me.gbrbcFormat.Size = New System.Drawing.Size(921, 275)
        Me.gbrbcFormat.TabIndex = 108
        Me.gbrbcFormat.TabStop = False
        Me.gbrbcFormat.Text = "Replace by Format inside Files (bevore convert)"
        '
        'gbracFormat
        '
        Me.gbracFormat.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.gbracFormat.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.gbracFormat.Controls.Add(Me.gvRacFormat)
        Me.gbracFormat.ForeColor = System.Drawing.Color.Black
        Me.gbracFormat.Location = New System.Drawing.Point(5, 288)
        Me.gbracFormat.Name = "gbracFormat"
        Me.gbracFormat.Size = New System.Drawing.Size(921, 274)
        Me.gbracFormat.TabIndex = 107
        Me.gbracFormat.TabStop = False
        Me.gbracFormat.Text = "Replace by Format inside Files (after convert)"
        '
        'stiReplaceFormat
        '
        Me.stiReplaceFormat.AttachedControl = Me.SuperTabControlPanel31
        Me.stiReplaceFormat.GlobalItem = False
        Me.stiReplaceFormat.Name = "stiReplaceFormat"
        Me.stiReplaceFormat.Text = "Format"
        '
        'SideNavMenu
        '
        Me.SideNavMenu.IsSystemMenu = True
        Me.SideNavMenu.Name = "SideNavMenu"
        Me.SideNavMenu.Symbol = ChrW(&HF0C9)
        Me.SideNavMenu.Text = "Menu"
        '
        'Separator1
        '
        Me.Separator1.FixedSize = New System.Drawing.Size(3, 1)
        Me.Separator1.Name = "Separator1"
        Me.Separator1.Padding.Bottom = 2
        Me.Separator1.Padding.Left = 6
        Me.Separator1.Padding.Right = 6
        Me.Separator1.Padding.Top = 2
        Me.Separator1.SeparatorOrientation = DevComponents.DotNetBar.eDesignMarkerOrientation.Vertical
        '
        'SideNavSignatures
        '
        Me.SideNavSignatures.Image = CType(resources.GetObject("SideNavSignatures.Image"), System.Drawing.Image)
        Me.SideNavSignatures.Name = "SideNavSignatures"
        Me.SideNavSignatures.Panel = Me.SideNavPanel3
        Me.SideNavSignatures.Text = "Signatures && Marketing"
        '
        'SideNavReplacements
        '
        Me.SideNavReplacements.Checked = True
        Me.SideNavReplacements.Image = CType(resources.GetObject("SideNavReplacements.Image"), System.Drawing.Image)
        Me.SideNavReplacements.Name = "SideNavReplacements"
        Me.SideNavReplacements.Panel = Me.SideNavPanel4
        Me.SideNavReplacements.Text = "Replacements"
        '
        'SuperTabControlPanel3
        '
        Me.SuperTabControlPanel3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SuperTabControlPanel3.Location = New System.Drawing.Point(0, 0)
        Me.SuperTabControlPanel3.Name = "SuperTabControlPanel3"
        Me.SuperTabControlPanel3.Size = New System.Drawing.Size(895, 10)
        Me.SuperTabControlPanel3.TabIndex = 1
        Me.SuperTabControlPanel3.TabItem = Me.SuperTabItem1
        '
        'SuperTabItem1
        '
        Me.SuperTabItem1.GlobalItem = False
        Me.SuperTabItem1.Name = "SuperTabItem1"
        '
        'StyleManager1
        '
        Me.StyleManager1.ManagerStyle = DevComponents.DotNetBar.eStyle.Office2016
        Me.StyleManager1.MetroColorParameters = New DevComponents.DotNetBar.Metro.ColorTables.MetroColorGeneratorParameters(System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer)), System.Drawing.Color.FromArgb(CType(CType(1, Byte), Integer), CType(CType(115, Byte), Integer), CType(CType(199, Byte), Integer)))
        '
        'ItemContainer1
        '
        Me.ItemContainer1.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.ItemContainer1.LayoutOrientation = DevComponents.DotNetBar.eOrientation.Vertical
        Me.ItemContainer1.Name = "ItemContainer1"
        Me.ItemContainer1.TitleMouseOverStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.ItemContainer1.TitleStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        '
        'ItemContainer2
        '
        Me.ItemContainer2.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.ItemContainer2.LayoutOrientation = DevComponents.DotNetBar.eOrientation.Vertical
        Me.ItemContainer2.Name = "ItemContainer2"
        Me.ItemContainer2.TitleMouseOverStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.ItemContainer2.TitleStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        '
        'ItemContainer3
        '
        Me.ItemContainer3.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.ItemContainer3.Name = "ItemContainer3"
        Me.ItemContainer3.TitleMouseOverStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.ItemContainer3.TitleStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        '
        'ItemContainer4
        '
        Me.ItemContainer4.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.ItemContainer4.Name = "ItemContainer4"
        Me.ItemContainer4.TitleMouseOverStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.ItemContainer4.TitleStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        '
        'ItemContainer5
        '
        Me.ItemContainer5.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.ItemContainer5.Name = "ItemContainer5"
        Me.ItemContainer5.TitleMouseOverStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.ItemContainer5.TitleStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        '
        'ItemContainer6
        '
        Me.ItemContainer6.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.ItemContainer6.LayoutOrientation = DevComponents.DotNetBar.eOrientation.Vertical
        Me.ItemContainer6.Name = "ItemContainer6"
        Me.ItemContainer6.TitleMouseOverStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.ItemContainer6.TitleStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        '
        'ItemContainer7
        '
        Me.ItemContainer7.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.ItemContainer7.Name = "ItemContainer7"
        Me.ItemContainer7.TitleMouseOverStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.ItemContainer7.TitleStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        '
        'GridCell1
        '
        Me.GridCell1.Value = "dwedwe"
        '
        'pnlConfig
        '
        Me.pnlConfig.AutoScroll = True
        Me.pnlConfig.DisabledBackColor = System.Drawing.Color.Empty
        Me.pnlConfig.Location = New System.Drawing.Point(2, 73)
        Me.pnlConfig.Name = "pnlConfig"
        Me.pnlConfig.Size = New System.Drawing.Size(5, 5)
        Me.pnlConfig.TabIndex = 14
        Me.pnlConfig.Visible = False
        '
        'ItemContainer8
        '
        Me.ItemContainer8.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.ItemContainer8.Name = "ItemContainer8"
        Me.ItemContainer8.TitleMouseOverStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.ItemContainer8.TitleStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        '
        'ItemContainer9
        '
        Me.ItemContainer9.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.ItemContainer9.Name = "ItemContainer9"
        Me.ItemContainer9.TitleMouseOverStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.ItemContainer9.TitleStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        '
        'ItemContainer10
        '
        Me.ItemContainer10.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.ItemContainer10.Name = "ItemContainer10"
        Me.ItemContainer10.TitleMouseOverStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.ItemContainer10.TitleStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        '
        'ItemContainer11
        '
        Me.ItemContainer11.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.ItemContainer11.Name = "ItemContainer11"
        Me.ItemContainer11.TitleMouseOverStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.ItemContainer11.TitleStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        '
        'ItemContainer12
        '
        Me.ItemContainer12.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.ItemContainer12.LayoutOrientation = DevComponents.DotNetBar.eOrientation.Vertical
        Me.ItemContainer12.Name = "ItemContainer12"
        Me.ItemContainer12.TitleMouseOverStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.ItemContainer12.TitleStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        '
        'ItemContainer13
        '
        Me.ItemContainer13.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.ItemContainer13.Name = "ItemContainer13"
        Me.ItemContainer13.TitleMouseOverStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.ItemContainer13.TitleStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        '
        'lblInfo
        '
        Me.lblInfo.AutoSize = True
        Me.lblInfo.BackColor = System.Drawing.Color.Transparent
        '
        '
        '
        Me.lblInfo.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.lblInfo.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblInfo.ForeColor = System.Drawing.Color.Black
        Me.lblInfo.Location = New System.Drawing.Point(103, 5)
        Me.lblInfo.Name = "lblInfo"
        Me.lblInfo.Size = New System.Drawing.Size(27, 20)
        Me.lblInfo.TabIndex = 16
        Me.lblInfo.Text = "Info"
        '
        'pbTransport
        '
        Me.pbTransport.ForeColor = System.Drawing.Color.Black
        Me.pbTransport.Image = CType(resources.GetObject("pbTransport.Image"), System.Drawing.Image)
        Me.pbTransport.Location = New System.Drawing.Point(11, 4)
        Me.pbTransport.Name = "pbTransport"
        Me.pbTransport.Size = New System.Drawing.Size(32, 32)
        Me.pbTransport.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.pbTransport.TabIndex = 17
        Me.pbTransport.TabStop = False
        '
        'pbService
        '
        Me.pbService.ForeColor = System.Drawing.Color.Black
        Me.pbService.Image = CType(resources.GetObject("pbService.Image"), System.Drawing.Image)
        Me.pbService.Location = New System.Drawing.Point(54, 4)
        Me.pbService.Name = "pbService"
        Me.pbService.Size = New System.Drawing.Size(32, 32)
        Me.pbService.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.pbService.TabIndex = 18
        Me.pbService.TabStop = False
        '
        'lblInfo2
        '
        Me.lblInfo2.AutoSize = True
        '
        '
        '
        Me.lblInfo2.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.lblInfo2.ForeColor = System.Drawing.Color.Black
        Me.lblInfo2.Location = New System.Drawing.Point(109, 24)
        Me.lblInfo2.Name = "lblInfo2"
        Me.lblInfo2.Size = New System.Drawing.Size(423, 15)
        Me.lblInfo2.TabIndex = 19
        Me.lblInfo2.Text = "Es ist für das Ändern der Einstellungen nicht erforderlich mit dem Server zu verb" & _
    "inden."
        '
        'lblSettingsLastSaveDate2
        '
        Me.lblSettingsLastSaveDate2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        '
        '
        '
        Me.lblSettingsLastSaveDate2.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.lblSettingsLastSaveDate2.ForeColor = System.Drawing.Color.Black
        Me.lblSettingsLastSaveDate2.Location = New System.Drawing.Point(883, 21)
        Me.lblSettingsLastSaveDate2.Name = "lblSettingsLastSaveDate2"
        Me.lblSettingsLastSaveDate2.Size = New System.Drawing.Size(211, 15)
        Me.lblSettingsLastSaveDate2.TabIndex = 21
        Me.lblSettingsLastSaveDate2.Text = "00-00-0000 00:00"
        Me.lblSettingsLastSaveDate2.TextAlignment = System.Drawing.StringAlignment.Far
        '
        'lblSettingsLastSaveDate1
        '
        Me.lblSettingsLastSaveDate1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        '
        '
        '
        Me.lblSettingsLastSaveDate1.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.lblSettingsLastSaveDate1.ForeColor = System.Drawing.Color.Black
        Me.lblSettingsLastSaveDate1.Location = New System.Drawing.Point(883, 5)
        Me.lblSettingsLastSaveDate1.Name = "lblSettingsLastSaveDate1"
        Me.lblSettingsLastSaveDate1.Size = New System.Drawing.Size(211, 15)
        Me.lblSettingsLastSaveDate1.TabIndex = 22
        Me.lblSettingsLastSaveDate1.Text = "Settings last saved date:"
        Me.lblSettingsLastSaveDate1.TextAlignment = System.Drawing.StringAlignment.Far
        '
        'PictureBox2
        '
        Me.PictureBox2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PictureBox2.ForeColor = System.Drawing.Color.Black
        Me.PictureBox2.Image = CType(resources.GetObject("PictureBox2.Image"), System.Drawing.Image)
        Me.PictureBox2.Location = New System.Drawing.Point(1102, 4)
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.Size = New System.Drawing.Size(32, 32)
        Me.PictureBox2.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBox2.TabIndex = 23
        Me.PictureBox2.TabStop = False
        '
        'pnlServerInfo
        '
        Me.pnlServerInfo.CanvasColor = System.Drawing.SystemColors.Info
        Me.pnlServerInfo.ColorSchemeStyle = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.pnlServerInfo.Controls.Add(Me.PictureBox2)
        Me.pnlServerInfo.Controls.Add(Me.lblSettingsLastSaveDate1)
        Me.pnlServerInfo.Controls.Add(Me.lblSettingsLastSaveDate2)
        Me.pnlServerInfo.Controls.Add(Me.lblInfo2)
        Me.pnlServerInfo.Controls.Add(Me.pbService)
        Me.pnlServerInfo.Controls.Add(Me.pbTransport)
        Me.pnlServerInfo.Controls.Add(Me.lblInfo)
        Me.pnlServerInfo.DisabledBackColor = System.Drawing.Color.Empty
        Me.pnlServerInfo.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlServerInfo.Location = New System.Drawing.Point(1, 72)
        Me.pnlServerInfo.Name = "pnlServerInfo"
        Me.pnlServerInfo.Size = New System.Drawing.Size(1137, 40)
        Me.pnlServerInfo.Style.Alignment = System.Drawing.StringAlignment.Center
        Me.pnlServerInfo.Style.BackColor1.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground
        Me.pnlServerInfo.Style.Border = DevComponents.DotNetBar.eBorderType.SingleLine
        Me.pnlServerInfo.Style.BorderColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBorder
        Me.pnlServerInfo.Style.ForeColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelText
        Me.pnlServerInfo.Style.GradientAngle = 90
        Me.pnlServerInfo.TabIndex = 4
        '
        'gvReplaceByDay
        '
        Me.gvReplaceByDay.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.gvReplaceByDay.Dock = System.Windows.Forms.DockStyle.Fill
        Me.gvReplaceByDay.ForeColor = System.Drawing.Color.Black
        Me.gvReplaceByDay.Location = New System.Drawing.Point(3, 18)
        Me.gvReplaceByDay.Name = "gvReplaceByDay"
        Me.gvReplaceByDay.Size = New System.Drawing.Size(915, 159)
        Me.gvReplaceByDay.TabIndex = 100
        '
        'gvReplace
        '
        Me.gvReplace.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.gvReplace.Dock = System.Windows.Forms.DockStyle.Fill
        Me.gvReplace.ForeColor = System.Drawing.Color.Black
        Me.gvReplace.Location = New System.Drawing.Point(3, 18)
        Me.gvReplace.Name = "gvReplace"
        Me.gvReplace.Size = New System.Drawing.Size(915, 159)
        Me.gvReplace.TabIndex = 0
        '
        'gvDeleteIfEmpty
        '
        Me.gvDeleteIfEmpty.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.gvDeleteIfEmpty.Dock = System.Windows.Forms.DockStyle.Fill
        Me.gvDeleteIfEmpty.ForeColor = System.Drawing.Color.Black
        Me.gvDeleteIfEmpty.Location = New System.Drawing.Point(3, 18)
        Me.gvDeleteIfEmpty.Name = "gvDeleteIfEmpty"
        Me.gvDeleteIfEmpty.Size = New System.Drawing.Size(915, 156)
        Me.gvDeleteIfEmpty.TabIndex = 0
        '
        'gvReplaceInVarAtRuntime
        '
        Me.gvReplaceInVarAtRuntime.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.gvReplaceInVarAtRuntime.Dock = System.Windows.Forms.DockStyle.Fill
        Me.gvReplaceInVarAtRuntime.ForeColor = System.Drawing.Color.Black
        Me.gvReplaceInVarAtRuntime.Location = New System.Drawing.Point(3, 18)
        Me.gvReplaceInVarAtRuntime.Name = "gvReplaceInVarAtRuntime"
        Me.gvReplaceInVarAtRuntime.Size = New System.Drawing.Size(915, 251)
        Me.gvReplaceInVarAtRuntime.TabIndex = 3
        '
        'gvAutoGroup
        '
        Me.gvAutoGroup.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.gvAutoGroup.Dock = System.Windows.Forms.DockStyle.Fill
        Me.gvAutoGroup.ForeColor = System.Drawing.Color.Black
        Me.gvAutoGroup.Location = New System.Drawing.Point(3, 18)
        Me.gvAutoGroup.Name = "gvAutoGroup"
        Me.gvAutoGroup.Size = New System.Drawing.Size(915, 254)
        Me.gvAutoGroup.TabIndex = 0
        '
        'gvRbCfG
        '
        Me.gvRbCfG.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.gvRbCfG.Dock = System.Windows.Forms.DockStyle.Fill
        Me.gvRbCfG.ForeColor = System.Drawing.Color.Black
        Me.gvRbCfG.Location = New System.Drawing.Point(3, 18)
        Me.gvRbCfG.Name = "gvRbCfG"
        Me.gvRbCfG.Size = New System.Drawing.Size(915, 254)
        Me.gvRbCfG.TabIndex = 0
        '
        'gvRACfG
        '
        Me.gvRACfG.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.gvRACfG.Dock = System.Windows.Forms.DockStyle.Fill
        Me.gvRACfG.ForeColor = System.Drawing.Color.Black
        Me.gvRACfG.Location = New System.Drawing.Point(3, 18)
        Me.gvRACfG.Name = "gvRACfG"
        Me.gvRACfG.Size = New System.Drawing.Size(915, 253)
        Me.gvRACfG.TabIndex = 0
        '
        'gvRbcFormat
        '
        Me.gvRbcFormat.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.gvRbcFormat.Dock = System.Windows.Forms.DockStyle.Fill
        Me.gvRbcFormat.ForeColor = System.Drawing.Color.Black
        Me.gvRbcFormat.Location = New System.Drawing.Point(3, 18)
        Me.gvRbcFormat.Name = "gvRbcFormat"
        Me.gvRbcFormat.Size = New System.Drawing.Size(915, 254)
        Me.gvRbcFormat.TabIndex = 0
        '
        'gvRacFormat
        '
        Me.gvRacFormat.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.gvRacFormat.Dock = System.Windows.Forms.DockStyle.Fill
        Me.gvRacFormat.ForeColor = System.Drawing.Color.Black
        Me.gvRacFormat.Location = New System.Drawing.Point(3, 18)
        Me.gvRacFormat.Name = "gvRacFormat"
        Me.gvRacFormat.Size = New System.Drawing.Size(915, 253)
        Me.gvRacFormat.TabIndex = 0
        '
        'frmConfig
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1139, 831)
        Me.Controls.Add(Me.pnlConfig)
        Me.Controls.Add(Me.SideNav1)
        Me.Controls.Add(Me.pnlServerInfo)
        Me.Controls.Add(Me.MetroStatusBar1)
        Me.Controls.Add(Me.MetroToolbar1)
        Me.Controls.Add(Me.MetroShell1)
        Me.DoubleBuffered = True
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmConfig"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "© galveno solution GmbH"
        Me.SideNav1.ResumeLayout(False)
        Me.SideNav1.PerformLayout()
        Me.SideNavPanel3.ResumeLayout(False)
        CType(Me.SuperTabControl3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SuperTabControl3.ResumeLayout(False)
        Me.SuperTabControlPanel19.ResumeLayout(False)
        Me.pnlVarDetails.ResumeLayout(False)
        Me.pnlVarDetails.PerformLayout()
        CType(Me.SuperTabControl2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SuperTabControl2.ResumeLayout(False)
        Me.SuperTabControlPanel16.ResumeLayout(False)
        Me.Panel6.ResumeLayout(False)
        Me.SuperTabControlPanel17.ResumeLayout(False)
        Me.PanelEx3.ResumeLayout(False)
        Me.SuperTabControlPanel18.ResumeLayout(False)
        Me.PanelEx1.ResumeLayout(False)
        Me.PanelEx2.ResumeLayout(False)
        Me.Panel7.ResumeLayout(False)
        Me.Panel8.ResumeLayout(False)
        Me.SideNavPanel4.ResumeLayout(False)
        CType(Me.SuperTabControl7, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SuperTabControl7.ResumeLayout(False)
        Me.SuperTabControlPanel6.ResumeLayout(False)
        Me.gbReplaceByDate.ResumeLayout(False)
        Me.gbReplaceGroupsOU.ResumeLayout(False)
        Me.gbReplace.ResumeLayout(False)
        Me.SuperTabControlPanel32.ResumeLayout(False)
        Me.gbReplaceInsideVars.ResumeLayout(False)
        Me.gbAutoGroup.ResumeLayout(False)
        Me.SuperTabControlPanel23.ResumeLayout(False)
        Me.gbRbCFG.ResumeLayout(False)
        Me.gbRACFG.ResumeLayout(False)
        Me.SuperTabControlPanel31.ResumeLayout(False)
        Me.gbrbcFormat.ResumeLayout(False)
        Me.gbracFormat.ResumeLayout(False)
        CType(Me.pbTransport, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pbService, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlServerInfo.ResumeLayout(False)
        Me.pnlServerInfo.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

End Class
