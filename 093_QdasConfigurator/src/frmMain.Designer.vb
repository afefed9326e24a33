Partial Class frmMain
    Inherits System.Windows.Forms.Form


    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMain))
        Me.ToolStripContainer1 = New System.Windows.Forms.ToolStripContainer()
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.SplitContainer2 = New System.Windows.Forms.SplitContainer()
        Me.Group_PartData = New System.Windows.Forms.GroupBox()
        Me.dgvPartData = New System.Windows.Forms.DataGridView()
        Me.colKey = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colValue = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.grpSubCatalogData = New System.Windows.Forms.GroupBox()
        Me.dgvSubCatalogData = New System.Windows.Forms.DataGridView()
        Me.DataGridViewTextBoxColumn1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn2 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Group_CharacteristicsData = New System.Windows.Forms.GroupBox()
        Me.dgvCharacteristicsData = New System.Windows.Forms.DataGridView()
        Me.ToolStripMain = New System.Windows.Forms.ToolStrip()
        Me.NewFileToolButton = New System.Windows.Forms.ToolStripButton()
        Me.OpenFileToolButton = New System.Windows.Forms.ToolStripButton()
        Me.SaveToolButton = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.UpdateToolButton = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.QuickFindReplaceButton = New System.Windows.Forms.ToolStripDropDownButton()
        Me.QuickFindButton = New System.Windows.Forms.ToolStripMenuItem()
        Me.QuickReplaceButton = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.KFieldConfigurationToolStripLabel1 = New System.Windows.Forms.ToolStripLabel()
        Me.KFieldSettingsToolComboBox = New System.Windows.Forms.ToolStripComboBox()
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.CatalogNameToolStripLabel = New System.Windows.Forms.ToolStripLabel()
        Me.CatalogNameToolStripTextBox = New System.Windows.Forms.ToolStripTextBox()
        Me.ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator()
        Me.HelpToolButton = New System.Windows.Forms.ToolStripButton()
        Me.StatusStripMain = New System.Windows.Forms.StatusStrip()
        Me.StatusLabelMessage = New System.Windows.Forms.ToolStripStatusLabel()
        Me.MyProgressBar = New System.Windows.Forms.ToolStripProgressBar()
        Me.StatusLabelErrorNumber = New System.Windows.Forms.ToolStripStatusLabel()
        Me.StatusErrorCounter = New System.Windows.Forms.ToolStripStatusLabel()
        Me.menuFile = New System.Windows.Forms.ToolStripMenuItem()
        Me.menuOpen = New System.Windows.Forms.ToolStripMenuItem()
        Me.menuNew = New System.Windows.Forms.ToolStripMenuItem()
        Me.toolStripFileSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.menuUpdate = New System.Windows.Forms.ToolStripMenuItem()
        Me.menuUpdateWithDFQFile = New System.Windows.Forms.ToolStripMenuItem()
        Me.toolStripFileSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.menuClose = New System.Windows.Forms.ToolStripMenuItem()
        Me.toolStripFileSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.menuSave = New System.Windows.Forms.ToolStripMenuItem()
        Me.menuSaveAs = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem6 = New System.Windows.Forms.ToolStripSeparator()
        Me.menuRecentFiles = New System.Windows.Forms.ToolStripMenuItem()
        Me.toolStripFileSeparator5 = New System.Windows.Forms.ToolStripSeparator()
        Me.menuExit = New System.Windows.Forms.ToolStripMenuItem()
        Me.menuHelp = New System.Windows.Forms.ToolStripMenuItem()
        Me.menuHelpContent = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuStripMain = New System.Windows.Forms.MenuStrip()
        Me.menuEdit = New System.Windows.Forms.ToolStripMenuItem()
        Me.menuFindAndReplace = New System.Windows.Forms.ToolStripMenuItem()
        Me.menuQuickFind = New System.Windows.Forms.ToolStripMenuItem()
        Me.menuQuickReplace = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem5 = New System.Windows.Forms.ToolStripSeparator()
        Me.menuReportModeToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.menuLastExecutionModeToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem3 = New System.Windows.Forms.ToolStripSeparator()
        Me.menuCheckDuplicationForK2001AfterEdit = New System.Windows.Forms.ToolStripMenuItem()
        Me.menuView = New System.Windows.Forms.ToolStripMenuItem()
        Me.menuToolbar = New System.Windows.Forms.ToolStripMenuItem()
        Me.menuStatusbar = New System.Windows.Forms.ToolStripMenuItem()
        Me.menuSetup = New System.Windows.Forms.ToolStripMenuItem()
        Me.menuSetupKFieldConfiguration = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripSeparator()
        Me.menuSetupQDASCatalog = New System.Windows.Forms.ToolStripMenuItem()
        Me.menuSetupPredefinedValues = New System.Windows.Forms.ToolStripMenuItem()
        Me.menuSetupKeySettingsForStudies = New System.Windows.Forms.ToolStripMenuItem()
        Me.menuSetupInterfaceOptions = New System.Windows.Forms.ToolStripMenuItem()
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.ImageList2 = New System.Windows.Forms.ImageList(Me.components)
        Me.HelpProviderMain = New System.Windows.Forms.HelpProvider()
        Me.ContextMenuCellValue = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.menuForAll = New System.Windows.Forms.ToolStripMenuItem()
        Me.menuForAllMarked = New System.Windows.Forms.ToolStripMenuItem()
        Me.menuForAllEmpty = New System.Windows.Forms.ToolStripMenuItem()
        Me.menuSepCreateValue = New System.Windows.Forms.ToolStripSeparator()
        Me.menuCheckDuplicationedItems = New System.Windows.Forms.ToolStripMenuItem()
        Me.menuApplyK2001Rule = New System.Windows.Forms.ToolStripMenuItem()
        Me.menuDefaultRule = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem4 = New System.Windows.Forms.ToolStripSeparator()
        Me.menuGMRule = New System.Windows.Forms.ToolStripMenuItem()
        Me.ImageListFlags = New System.Windows.Forms.ImageList(Me.components)
        Me.ErrorProvider = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.fileWatcherQdasDataFile = New System.IO.FileSystemWatcher()
        Me.ToolStripContainer1.ContentPanel.SuspendLayout()
        Me.ToolStripContainer1.TopToolStripPanel.SuspendLayout()
        Me.ToolStripContainer1.SuspendLayout()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        CType(Me.SplitContainer2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer2.Panel1.SuspendLayout()
        Me.SplitContainer2.Panel2.SuspendLayout()
        Me.SplitContainer2.SuspendLayout()
        Me.Group_PartData.SuspendLayout()
        CType(Me.dgvPartData, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpSubCatalogData.SuspendLayout()
        CType(Me.dgvSubCatalogData, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Group_CharacteristicsData.SuspendLayout()
        CType(Me.dgvCharacteristicsData, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ToolStripMain.SuspendLayout()
        Me.StatusStripMain.SuspendLayout()
        Me.MenuStripMain.SuspendLayout()
        Me.ContextMenuCellValue.SuspendLayout()
        CType(Me.ErrorProvider, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.fileWatcherQdasDataFile, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'ToolStripContainer1.BottomToolStripPanel
        '
        Me.HelpProviderMain.SetShowHelp(Me.ToolStripContainer1.BottomToolStripPanel, CType(resources.GetObject("ToolStripContainer1.BottomToolStripPanel.ShowHelp"), Boolean))
        '
        'ToolStripContainer1.ContentPanel
        '
        Me.ToolStripContainer1.ContentPanel.Controls.Add(Me.SplitContainer1)
        resources.ApplyResources(Me.ToolStripContainer1.ContentPanel, "ToolStripContainer1.ContentPanel")
        Me.HelpProviderMain.SetShowHelp(Me.ToolStripContainer1.ContentPanel, CType(resources.GetObject("ToolStripContainer1.ContentPanel.ShowHelp"), Boolean))
        resources.ApplyResources(Me.ToolStripContainer1, "ToolStripContainer1")
        '
        'ToolStripContainer1.LeftToolStripPanel
        '
        Me.HelpProviderMain.SetShowHelp(Me.ToolStripContainer1.LeftToolStripPanel, CType(resources.GetObject("ToolStripContainer1.LeftToolStripPanel.ShowHelp"), Boolean))
        Me.ToolStripContainer1.Name = "ToolStripContainer1"
        '
        'ToolStripContainer1.RightToolStripPanel
        '
        Me.HelpProviderMain.SetShowHelp(Me.ToolStripContainer1.RightToolStripPanel, CType(resources.GetObject("ToolStripContainer1.RightToolStripPanel.ShowHelp"), Boolean))
        Me.HelpProviderMain.SetShowHelp(Me.ToolStripContainer1, CType(resources.GetObject("ToolStripContainer1.ShowHelp"), Boolean))
        '
        'ToolStripContainer1.TopToolStripPanel
        '
        Me.ToolStripContainer1.TopToolStripPanel.Controls.Add(Me.ToolStripMain)
        Me.HelpProviderMain.SetShowHelp(Me.ToolStripContainer1.TopToolStripPanel, CType(resources.GetObject("ToolStripContainer1.TopToolStripPanel.ShowHelp"), Boolean))
        '
        'SplitContainer1
        '
        resources.ApplyResources(Me.SplitContainer1, "SplitContainer1")
        Me.SplitContainer1.Name = "SplitContainer1"
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.SplitContainer2)
        Me.HelpProviderMain.SetShowHelp(Me.SplitContainer1.Panel1, CType(resources.GetObject("SplitContainer1.Panel1.ShowHelp"), Boolean))
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.Group_CharacteristicsData)
        Me.HelpProviderMain.SetShowHelp(Me.SplitContainer1.Panel2, CType(resources.GetObject("SplitContainer1.Panel2.ShowHelp"), Boolean))
        Me.HelpProviderMain.SetShowHelp(Me.SplitContainer1, CType(resources.GetObject("SplitContainer1.ShowHelp"), Boolean))
        '
        'SplitContainer2
        '
        resources.ApplyResources(Me.SplitContainer2, "SplitContainer2")
        Me.SplitContainer2.Name = "SplitContainer2"
        '
        'SplitContainer2.Panel1
        '
        Me.SplitContainer2.Panel1.Controls.Add(Me.Group_PartData)
        Me.HelpProviderMain.SetShowHelp(Me.SplitContainer2.Panel1, CType(resources.GetObject("SplitContainer2.Panel1.ShowHelp"), Boolean))
        '
        'SplitContainer2.Panel2
        '
        Me.SplitContainer2.Panel2.Controls.Add(Me.grpSubCatalogData)
        Me.HelpProviderMain.SetShowHelp(Me.SplitContainer2.Panel2, CType(resources.GetObject("SplitContainer2.Panel2.ShowHelp"), Boolean))
        Me.HelpProviderMain.SetShowHelp(Me.SplitContainer2, CType(resources.GetObject("SplitContainer2.ShowHelp"), Boolean))
        '
        'Group_PartData
        '
        Me.Group_PartData.Controls.Add(Me.dgvPartData)
        resources.ApplyResources(Me.Group_PartData, "Group_PartData")
        Me.Group_PartData.Name = "Group_PartData"
        Me.HelpProviderMain.SetShowHelp(Me.Group_PartData, CType(resources.GetObject("Group_PartData.ShowHelp"), Boolean))
        Me.Group_PartData.TabStop = False
        '
        'dgvPartData
        '
        Me.dgvPartData.AllowUserToAddRows = False
        Me.dgvPartData.AllowUserToDeleteRows = False
        Me.dgvPartData.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvPartData.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.colKey, Me.colValue})
        resources.ApplyResources(Me.dgvPartData, "dgvPartData")
        Me.dgvPartData.Name = "dgvPartData"
        Me.dgvPartData.RowHeadersVisible = False
        Me.dgvPartData.RowTemplate.Height = 23
        Me.HelpProviderMain.SetShowHelp(Me.dgvPartData, CType(resources.GetObject("dgvPartData.ShowHelp"), Boolean))
        '
        'colKey
        '
        Me.colKey.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        DataGridViewCellStyle3.BackColor = System.Drawing.Color.LightGray
        Me.colKey.DefaultCellStyle = DataGridViewCellStyle3
        resources.ApplyResources(Me.colKey, "colKey")
        Me.colKey.Name = "colKey"
        '
        'colValue
        '
        Me.colValue.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        DataGridViewCellStyle4.BackColor = System.Drawing.Color.AntiqueWhite
        Me.colValue.DefaultCellStyle = DataGridViewCellStyle4
        resources.ApplyResources(Me.colValue, "colValue")
        Me.colValue.Name = "colValue"
        '
        'grpSubCatalogData
        '
        Me.grpSubCatalogData.Controls.Add(Me.dgvSubCatalogData)
        resources.ApplyResources(Me.grpSubCatalogData, "grpSubCatalogData")
        Me.grpSubCatalogData.Name = "grpSubCatalogData"
        Me.HelpProviderMain.SetShowHelp(Me.grpSubCatalogData, CType(resources.GetObject("grpSubCatalogData.ShowHelp"), Boolean))
        Me.grpSubCatalogData.TabStop = False
        '
        'dgvSubCatalogData
        '
        Me.dgvSubCatalogData.AllowUserToAddRows = False
        Me.dgvSubCatalogData.AllowUserToDeleteRows = False
        Me.dgvSubCatalogData.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvSubCatalogData.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.DataGridViewTextBoxColumn1, Me.DataGridViewTextBoxColumn2})
        resources.ApplyResources(Me.dgvSubCatalogData, "dgvSubCatalogData")
        Me.dgvSubCatalogData.Name = "dgvSubCatalogData"
        Me.dgvSubCatalogData.RowHeadersVisible = False
        Me.dgvSubCatalogData.RowTemplate.Height = 23
        Me.HelpProviderMain.SetShowHelp(Me.dgvSubCatalogData, CType(resources.GetObject("dgvSubCatalogData.ShowHelp"), Boolean))
        '
        'DataGridViewTextBoxColumn1
        '
        Me.DataGridViewTextBoxColumn1.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        DataGridViewCellStyle1.BackColor = System.Drawing.Color.LightGray
        Me.DataGridViewTextBoxColumn1.DefaultCellStyle = DataGridViewCellStyle1
        resources.ApplyResources(Me.DataGridViewTextBoxColumn1, "DataGridViewTextBoxColumn1")
        Me.DataGridViewTextBoxColumn1.Name = "DataGridViewTextBoxColumn1"
        '
        'DataGridViewTextBoxColumn2
        '
        Me.DataGridViewTextBoxColumn2.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        DataGridViewCellStyle2.BackColor = System.Drawing.Color.AntiqueWhite
        Me.DataGridViewTextBoxColumn2.DefaultCellStyle = DataGridViewCellStyle2
        resources.ApplyResources(Me.DataGridViewTextBoxColumn2, "DataGridViewTextBoxColumn2")
        Me.DataGridViewTextBoxColumn2.Name = "DataGridViewTextBoxColumn2"
        '
        'Group_CharacteristicsData
        '
        Me.Group_CharacteristicsData.Controls.Add(Me.dgvCharacteristicsData)
        resources.ApplyResources(Me.Group_CharacteristicsData, "Group_CharacteristicsData")
        Me.Group_CharacteristicsData.Name = "Group_CharacteristicsData"
        Me.HelpProviderMain.SetShowHelp(Me.Group_CharacteristicsData, CType(resources.GetObject("Group_CharacteristicsData.ShowHelp"), Boolean))
        Me.Group_CharacteristicsData.TabStop = False
        '
        'dgvCharacteristicsData
        '
        Me.dgvCharacteristicsData.AllowDrop = True
        Me.dgvCharacteristicsData.AllowUserToAddRows = False
        Me.dgvCharacteristicsData.AllowUserToResizeRows = False
        Me.dgvCharacteristicsData.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.DisplayedCells
        Me.dgvCharacteristicsData.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.DisplayedCells
        Me.dgvCharacteristicsData.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        resources.ApplyResources(Me.dgvCharacteristicsData, "dgvCharacteristicsData")
        Me.dgvCharacteristicsData.Name = "dgvCharacteristicsData"
        Me.dgvCharacteristicsData.RowHeadersVisible = False
        Me.dgvCharacteristicsData.RowTemplate.Height = 23
        Me.HelpProviderMain.SetShowHelp(Me.dgvCharacteristicsData, CType(resources.GetObject("dgvCharacteristicsData.ShowHelp"), Boolean))
        '
        'ToolStripMain
        '
        resources.ApplyResources(Me.ToolStripMain, "ToolStripMain")
        Me.ToolStripMain.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.NewFileToolButton, Me.OpenFileToolButton, Me.SaveToolButton, Me.ToolStripSeparator1, Me.UpdateToolButton, Me.ToolStripSeparator2, Me.QuickFindReplaceButton, Me.ToolStripSeparator3, Me.KFieldConfigurationToolStripLabel1, Me.KFieldSettingsToolComboBox, Me.ToolStripSeparator4, Me.CatalogNameToolStripLabel, Me.CatalogNameToolStripTextBox, Me.ToolStripSeparator5, Me.HelpToolButton})
        Me.ToolStripMain.Name = "ToolStripMain"
        Me.HelpProviderMain.SetShowHelp(Me.ToolStripMain, CType(resources.GetObject("ToolStripMain.ShowHelp"), Boolean))
        '
        'NewFileToolButton
        '
        Me.NewFileToolButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        resources.ApplyResources(Me.NewFileToolButton, "NewFileToolButton")
        Me.NewFileToolButton.Name = "NewFileToolButton"
        '
        'OpenFileToolButton
        '
        Me.OpenFileToolButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        resources.ApplyResources(Me.OpenFileToolButton, "OpenFileToolButton")
        Me.OpenFileToolButton.Name = "OpenFileToolButton"
        '
        'SaveToolButton
        '
        Me.SaveToolButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        resources.ApplyResources(Me.SaveToolButton, "SaveToolButton")
        Me.SaveToolButton.Name = "SaveToolButton"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        resources.ApplyResources(Me.ToolStripSeparator1, "ToolStripSeparator1")
        '
        'UpdateToolButton
        '
        Me.UpdateToolButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        resources.ApplyResources(Me.UpdateToolButton, "UpdateToolButton")
        Me.UpdateToolButton.Name = "UpdateToolButton"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        resources.ApplyResources(Me.ToolStripSeparator2, "ToolStripSeparator2")
        '
        'QuickFindReplaceButton
        '
        Me.QuickFindReplaceButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.QuickFindReplaceButton.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.QuickFindButton, Me.QuickReplaceButton})
        resources.ApplyResources(Me.QuickFindReplaceButton, "QuickFindReplaceButton")
        Me.QuickFindReplaceButton.Name = "QuickFindReplaceButton"
        '
        'QuickFindButton
        '
        resources.ApplyResources(Me.QuickFindButton, "QuickFindButton")
        Me.QuickFindButton.Name = "QuickFindButton"
        '
        'QuickReplaceButton
        '
        resources.ApplyResources(Me.QuickReplaceButton, "QuickReplaceButton")
        Me.QuickReplaceButton.Name = "QuickReplaceButton"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        resources.ApplyResources(Me.ToolStripSeparator3, "ToolStripSeparator3")
        '
        'KFieldConfigurationToolStripLabel1
        '
        Me.KFieldConfigurationToolStripLabel1.Margin = New System.Windows.Forms.Padding(3, 1, 0, 2)
        Me.KFieldConfigurationToolStripLabel1.Name = "KFieldConfigurationToolStripLabel1"
        resources.ApplyResources(Me.KFieldConfigurationToolStripLabel1, "KFieldConfigurationToolStripLabel1")
        '
        'KFieldSettingsToolComboBox
        '
        resources.ApplyResources(Me.KFieldSettingsToolComboBox, "KFieldSettingsToolComboBox")
        Me.KFieldSettingsToolComboBox.AutoToolTip = True
        Me.KFieldSettingsToolComboBox.CausesValidation = False
        Me.KFieldSettingsToolComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.KFieldSettingsToolComboBox.DropDownWidth = 350
        Me.KFieldSettingsToolComboBox.Margin = New System.Windows.Forms.Padding(1, 0, 3, 0)
        Me.KFieldSettingsToolComboBox.Name = "KFieldSettingsToolComboBox"
        Me.KFieldSettingsToolComboBox.Sorted = True
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        resources.ApplyResources(Me.ToolStripSeparator4, "ToolStripSeparator4")
        '
        'CatalogNameToolStripLabel
        '
        Me.CatalogNameToolStripLabel.Margin = New System.Windows.Forms.Padding(3, 1, 0, 2)
        Me.CatalogNameToolStripLabel.Name = "CatalogNameToolStripLabel"
        resources.ApplyResources(Me.CatalogNameToolStripLabel, "CatalogNameToolStripLabel")
        '
        'CatalogNameToolStripTextBox
        '
        Me.CatalogNameToolStripTextBox.BackColor = System.Drawing.SystemColors.Control
        resources.ApplyResources(Me.CatalogNameToolStripTextBox, "CatalogNameToolStripTextBox")
        Me.CatalogNameToolStripTextBox.Margin = New System.Windows.Forms.Padding(1, 0, 3, 0)
        Me.CatalogNameToolStripTextBox.Name = "CatalogNameToolStripTextBox"
        Me.CatalogNameToolStripTextBox.ReadOnly = True
        '
        'ToolStripSeparator5
        '
        Me.ToolStripSeparator5.Name = "ToolStripSeparator5"
        resources.ApplyResources(Me.ToolStripSeparator5, "ToolStripSeparator5")
        '
        'HelpToolButton
        '
        Me.HelpToolButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        resources.ApplyResources(Me.HelpToolButton, "HelpToolButton")
        Me.HelpToolButton.Name = "HelpToolButton"
        '
        'StatusStripMain
        '
        Me.StatusStripMain.AllowDrop = True
        resources.ApplyResources(Me.StatusStripMain, "StatusStripMain")
        Me.StatusStripMain.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.StatusLabelMessage, Me.MyProgressBar, Me.StatusLabelErrorNumber, Me.StatusErrorCounter})
        Me.StatusStripMain.Name = "StatusStripMain"
        Me.HelpProviderMain.SetShowHelp(Me.StatusStripMain, CType(resources.GetObject("StatusStripMain.ShowHelp"), Boolean))
        '
        'StatusLabelMessage
        '
        Me.StatusLabelMessage.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        resources.ApplyResources(Me.StatusLabelMessage, "StatusLabelMessage")
        Me.StatusLabelMessage.Name = "StatusLabelMessage"
        Me.StatusLabelMessage.Spring = True
        '
        'MyProgressBar
        '
        Me.MyProgressBar.Name = "MyProgressBar"
        resources.ApplyResources(Me.MyProgressBar, "MyProgressBar")
        Me.MyProgressBar.Style = System.Windows.Forms.ProgressBarStyle.Continuous
        '
        'StatusLabelErrorNumber
        '
        Me.StatusLabelErrorNumber.BorderSides = System.Windows.Forms.ToolStripStatusLabelBorderSides.Left
        Me.StatusLabelErrorNumber.BorderStyle = System.Windows.Forms.Border3DStyle.Bump
        Me.StatusLabelErrorNumber.Margin = New System.Windows.Forms.Padding(5, 3, 0, 2)
        Me.StatusLabelErrorNumber.Name = "StatusLabelErrorNumber"
        resources.ApplyResources(Me.StatusLabelErrorNumber, "StatusLabelErrorNumber")
        '
        'StatusErrorCounter
        '
        Me.StatusErrorCounter.BorderSides = System.Windows.Forms.ToolStripStatusLabelBorderSides.Right
        Me.StatusErrorCounter.BorderStyle = System.Windows.Forms.Border3DStyle.Bump
        resources.ApplyResources(Me.StatusErrorCounter, "StatusErrorCounter")
        Me.StatusErrorCounter.Margin = New System.Windows.Forms.Padding(0, 3, 5, 2)
        Me.StatusErrorCounter.Name = "StatusErrorCounter"
        '
        'menuFile
        '
        Me.menuFile.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.menuOpen, Me.menuNew, Me.toolStripFileSeparator1, Me.menuUpdate, Me.menuUpdateWithDFQFile, Me.toolStripFileSeparator2, Me.menuClose, Me.toolStripFileSeparator3, Me.menuSave, Me.menuSaveAs, Me.ToolStripMenuItem6, Me.menuRecentFiles, Me.toolStripFileSeparator5, Me.menuExit})
        Me.menuFile.Name = "menuFile"
        resources.ApplyResources(Me.menuFile, "menuFile")
        '
        'menuOpen
        '
        resources.ApplyResources(Me.menuOpen, "menuOpen")
        Me.menuOpen.Name = "menuOpen"
        '
        'menuNew
        '
        resources.ApplyResources(Me.menuNew, "menuNew")
        Me.menuNew.Name = "menuNew"
        '
        'toolStripFileSeparator1
        '
        Me.toolStripFileSeparator1.Name = "toolStripFileSeparator1"
        resources.ApplyResources(Me.toolStripFileSeparator1, "toolStripFileSeparator1")
        '
        'menuUpdate
        '
        resources.ApplyResources(Me.menuUpdate, "menuUpdate")
        Me.menuUpdate.Name = "menuUpdate"
        '
        'menuUpdateWithDFQFile
        '
        resources.ApplyResources(Me.menuUpdateWithDFQFile, "menuUpdateWithDFQFile")
        Me.menuUpdateWithDFQFile.Name = "menuUpdateWithDFQFile"
        '
        'toolStripFileSeparator2
        '
        Me.toolStripFileSeparator2.Name = "toolStripFileSeparator2"
        resources.ApplyResources(Me.toolStripFileSeparator2, "toolStripFileSeparator2")
        '
        'menuClose
        '
        resources.ApplyResources(Me.menuClose, "menuClose")
        Me.menuClose.Name = "menuClose"
        '
        'toolStripFileSeparator3
        '
        Me.toolStripFileSeparator3.Name = "toolStripFileSeparator3"
        resources.ApplyResources(Me.toolStripFileSeparator3, "toolStripFileSeparator3")
        '
        'menuSave
        '
        resources.ApplyResources(Me.menuSave, "menuSave")
        Me.menuSave.Name = "menuSave"
        '
        'menuSaveAs
        '
        resources.ApplyResources(Me.menuSaveAs, "menuSaveAs")
        Me.menuSaveAs.Name = "menuSaveAs"
        '
        'ToolStripMenuItem6
        '
        Me.ToolStripMenuItem6.Name = "ToolStripMenuItem6"
        resources.ApplyResources(Me.ToolStripMenuItem6, "ToolStripMenuItem6")
        '
        'menuRecentFiles
        '
        Me.menuRecentFiles.Name = "menuRecentFiles"
        resources.ApplyResources(Me.menuRecentFiles, "menuRecentFiles")
        '
        'toolStripFileSeparator5
        '
        Me.toolStripFileSeparator5.Name = "toolStripFileSeparator5"
        resources.ApplyResources(Me.toolStripFileSeparator5, "toolStripFileSeparator5")
        '
        'menuExit
        '
        resources.ApplyResources(Me.menuExit, "menuExit")
        Me.menuExit.Name = "menuExit"
        '
        'menuHelp
        '
        Me.menuHelp.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.menuHelpContent})
        Me.menuHelp.Name = "menuHelp"
        resources.ApplyResources(Me.menuHelp, "menuHelp")
        '
        'menuHelpContent
        '
        resources.ApplyResources(Me.menuHelpContent, "menuHelpContent")
        Me.menuHelpContent.Name = "menuHelpContent"
        '
        'MenuStripMain
        '
        resources.ApplyResources(Me.MenuStripMain, "MenuStripMain")
        Me.HelpProviderMain.SetHelpNavigator(Me.MenuStripMain, CType(resources.GetObject("MenuStripMain.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.MenuStripMain.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.menuFile, Me.menuEdit, Me.menuView, Me.menuSetup, Me.menuHelp})
        Me.MenuStripMain.Name = "MenuStripMain"
        Me.HelpProviderMain.SetShowHelp(Me.MenuStripMain, CType(resources.GetObject("MenuStripMain.ShowHelp"), Boolean))
        '
        'menuEdit
        '
        Me.menuEdit.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.menuFindAndReplace, Me.ToolStripMenuItem5, Me.menuReportModeToolStripMenuItem, Me.menuLastExecutionModeToolStripMenuItem, Me.ToolStripMenuItem3, Me.menuCheckDuplicationForK2001AfterEdit})
        Me.menuEdit.Name = "menuEdit"
        resources.ApplyResources(Me.menuEdit, "menuEdit")
        '
        'menuFindAndReplace
        '
        Me.menuFindAndReplace.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.menuQuickFind, Me.menuQuickReplace})
        resources.ApplyResources(Me.menuFindAndReplace, "menuFindAndReplace")
        Me.menuFindAndReplace.Name = "menuFindAndReplace"
        '
        'menuQuickFind
        '
        resources.ApplyResources(Me.menuQuickFind, "menuQuickFind")
        Me.menuQuickFind.Name = "menuQuickFind"
        '
        'menuQuickReplace
        '
        resources.ApplyResources(Me.menuQuickReplace, "menuQuickReplace")
        Me.menuQuickReplace.Name = "menuQuickReplace"
        '
        'ToolStripMenuItem5
        '
        Me.ToolStripMenuItem5.Name = "ToolStripMenuItem5"
        resources.ApplyResources(Me.ToolStripMenuItem5, "ToolStripMenuItem5")
        '
        'menuReportModeToolStripMenuItem
        '
        Me.menuReportModeToolStripMenuItem.Name = "menuReportModeToolStripMenuItem"
        resources.ApplyResources(Me.menuReportModeToolStripMenuItem, "menuReportModeToolStripMenuItem")
        '
        'menuLastExecutionModeToolStripMenuItem
        '
        Me.menuLastExecutionModeToolStripMenuItem.Name = "menuLastExecutionModeToolStripMenuItem"
        resources.ApplyResources(Me.menuLastExecutionModeToolStripMenuItem, "menuLastExecutionModeToolStripMenuItem")
        '
        'ToolStripMenuItem3
        '
        Me.ToolStripMenuItem3.Name = "ToolStripMenuItem3"
        resources.ApplyResources(Me.ToolStripMenuItem3, "ToolStripMenuItem3")
        '
        'menuCheckDuplicationForK2001AfterEdit
        '
        Me.menuCheckDuplicationForK2001AfterEdit.Name = "menuCheckDuplicationForK2001AfterEdit"
        resources.ApplyResources(Me.menuCheckDuplicationForK2001AfterEdit, "menuCheckDuplicationForK2001AfterEdit")
        '
        'menuView
        '
        Me.menuView.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.menuToolbar, Me.menuStatusbar})
        Me.menuView.Name = "menuView"
        resources.ApplyResources(Me.menuView, "menuView")
        '
        'menuToolbar
        '
        Me.menuToolbar.Checked = True
        Me.menuToolbar.CheckState = System.Windows.Forms.CheckState.Checked
        Me.menuToolbar.Name = "menuToolbar"
        resources.ApplyResources(Me.menuToolbar, "menuToolbar")
        '
        'menuStatusbar
        '
        Me.menuStatusbar.Checked = True
        Me.menuStatusbar.CheckState = System.Windows.Forms.CheckState.Checked
        Me.menuStatusbar.Name = "menuStatusbar"
        resources.ApplyResources(Me.menuStatusbar, "menuStatusbar")
        '
        'menuSetup
        '
        Me.menuSetup.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.menuSetupKFieldConfiguration, Me.ToolStripMenuItem1, Me.menuSetupQDASCatalog, Me.menuSetupPredefinedValues, Me.menuSetupKeySettingsForStudies, Me.menuSetupInterfaceOptions})
        Me.menuSetup.Name = "menuSetup"
        resources.ApplyResources(Me.menuSetup, "menuSetup")
        '
        'menuSetupKFieldConfiguration
        '
        resources.ApplyResources(Me.menuSetupKFieldConfiguration, "menuSetupKFieldConfiguration")
        Me.menuSetupKFieldConfiguration.Name = "menuSetupKFieldConfiguration"
        '
        'ToolStripMenuItem1
        '
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        resources.ApplyResources(Me.ToolStripMenuItem1, "ToolStripMenuItem1")
        '
        'menuSetupQDASCatalog
        '
        resources.ApplyResources(Me.menuSetupQDASCatalog, "menuSetupQDASCatalog")
        Me.menuSetupQDASCatalog.Name = "menuSetupQDASCatalog"
        '
        'menuSetupPredefinedValues
        '
        resources.ApplyResources(Me.menuSetupPredefinedValues, "menuSetupPredefinedValues")
        Me.menuSetupPredefinedValues.Name = "menuSetupPredefinedValues"
        '
        'menuSetupKeySettingsForStudies
        '
        resources.ApplyResources(Me.menuSetupKeySettingsForStudies, "menuSetupKeySettingsForStudies")
        Me.menuSetupKeySettingsForStudies.Name = "menuSetupKeySettingsForStudies"
        '
        'menuSetupInterfaceOptions
        '
        resources.ApplyResources(Me.menuSetupInterfaceOptions, "menuSetupInterfaceOptions")
        Me.menuSetupInterfaceOptions.Name = "menuSetupInterfaceOptions"
        '
        'ImageList1
        '
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Magenta
        Me.ImageList1.Images.SetKeyName(0, "Connection.ico")
        Me.ImageList1.Images.SetKeyName(1, "Mon1.bmp")
        Me.ImageList1.Images.SetKeyName(2, "Mon2.bmp")
        '
        'ImageList2
        '
        Me.ImageList2.ImageStream = CType(resources.GetObject("ImageList2.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList2.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList2.Images.SetKeyName(0, "")
        Me.ImageList2.Images.SetKeyName(1, "")
        Me.ImageList2.Images.SetKeyName(2, "")
        Me.ImageList2.Images.SetKeyName(3, "")
        Me.ImageList2.Images.SetKeyName(4, "")
        Me.ImageList2.Images.SetKeyName(5, "")
        Me.ImageList2.Images.SetKeyName(6, "")
        Me.ImageList2.Images.SetKeyName(7, "")
        Me.ImageList2.Images.SetKeyName(8, "")
        Me.ImageList2.Images.SetKeyName(9, "")
        Me.ImageList2.Images.SetKeyName(10, "")
        Me.ImageList2.Images.SetKeyName(11, "hypervw.ICO")
        Me.ImageList2.Images.SetKeyName(12, "RUSSIA.ICO")
        '
        'HelpProviderMain
        '
        resources.ApplyResources(Me.HelpProviderMain, "HelpProviderMain")
        '
        'ContextMenuCellValue
        '
        Me.ContextMenuCellValue.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.menuForAll, Me.menuForAllMarked, Me.menuForAllEmpty, Me.menuSepCreateValue, Me.menuCheckDuplicationedItems, Me.menuApplyK2001Rule})
        Me.ContextMenuCellValue.Name = "ContextMenuCellValue"
        Me.HelpProviderMain.SetShowHelp(Me.ContextMenuCellValue, CType(resources.GetObject("ContextMenuCellValue.ShowHelp"), Boolean))
        resources.ApplyResources(Me.ContextMenuCellValue, "ContextMenuCellValue")
        '
        'menuForAll
        '
        Me.menuForAll.Name = "menuForAll"
        resources.ApplyResources(Me.menuForAll, "menuForAll")
        '
        'menuForAllMarked
        '
        Me.menuForAllMarked.Name = "menuForAllMarked"
        resources.ApplyResources(Me.menuForAllMarked, "menuForAllMarked")
        '
        'menuForAllEmpty
        '
        Me.menuForAllEmpty.Name = "menuForAllEmpty"
        resources.ApplyResources(Me.menuForAllEmpty, "menuForAllEmpty")
        '
        'menuSepCreateValue
        '
        Me.menuSepCreateValue.Name = "menuSepCreateValue"
        resources.ApplyResources(Me.menuSepCreateValue, "menuSepCreateValue")
        '
        'menuCheckDuplicationedItems
        '
        Me.menuCheckDuplicationedItems.Name = "menuCheckDuplicationedItems"
        resources.ApplyResources(Me.menuCheckDuplicationedItems, "menuCheckDuplicationedItems")
        '
        'menuApplyK2001Rule
        '
        Me.menuApplyK2001Rule.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.menuDefaultRule, Me.ToolStripMenuItem4, Me.menuGMRule})
        Me.menuApplyK2001Rule.Name = "menuApplyK2001Rule"
        resources.ApplyResources(Me.menuApplyK2001Rule, "menuApplyK2001Rule")
        '
        'menuDefaultRule
        '
        Me.menuDefaultRule.Name = "menuDefaultRule"
        resources.ApplyResources(Me.menuDefaultRule, "menuDefaultRule")
        '
        'ToolStripMenuItem4
        '
        Me.ToolStripMenuItem4.Name = "ToolStripMenuItem4"
        resources.ApplyResources(Me.ToolStripMenuItem4, "ToolStripMenuItem4")
        '
        'menuGMRule
        '
        Me.menuGMRule.Name = "menuGMRule"
        resources.ApplyResources(Me.menuGMRule, "menuGMRule")
        '
        'ImageListFlags
        '
        Me.ImageListFlags.ImageStream = CType(resources.GetObject("ImageListFlags.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageListFlags.TransparentColor = System.Drawing.Color.White
        Me.ImageListFlags.Images.SetKeyName(0, "Earch.png")
        Me.ImageListFlags.Images.SetKeyName(1, "USAFlag.png")
        Me.ImageListFlags.Images.SetKeyName(2, "RussianFlag.png")
        Me.ImageListFlags.Images.SetKeyName(3, "ChineseFlag.png")
        '
        'ErrorProvider
        '
        Me.ErrorProvider.ContainerControl = Me
        '
        'fileWatcherQdasDataFile
        '
        Me.fileWatcherQdasDataFile.EnableRaisingEvents = True
        Me.fileWatcherQdasDataFile.Filter = "QdasData.xml"
        Me.fileWatcherQdasDataFile.NotifyFilter = System.IO.NotifyFilters.LastWrite
        Me.fileWatcherQdasDataFile.SynchronizingObject = Me
        '
        'frmMain
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.ToolStripContainer1)
        Me.Controls.Add(Me.StatusStripMain)
        Me.Controls.Add(Me.MenuStripMain)
        Me.HelpButton = True
        Me.HelpProviderMain.SetHelpNavigator(Me, CType(resources.GetObject("$this.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.KeyPreview = True
        Me.MainMenuStrip = Me.MenuStripMain
        Me.Name = "frmMain"
        Me.HelpProviderMain.SetShowHelp(Me, CType(resources.GetObject("$this.ShowHelp"), Boolean))
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.ToolStripContainer1.ContentPanel.ResumeLayout(False)
        Me.ToolStripContainer1.TopToolStripPanel.ResumeLayout(False)
        Me.ToolStripContainer1.TopToolStripPanel.PerformLayout()
        Me.ToolStripContainer1.ResumeLayout(False)
        Me.ToolStripContainer1.PerformLayout()
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.ResumeLayout(False)
        Me.SplitContainer2.Panel1.ResumeLayout(False)
        Me.SplitContainer2.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer2.ResumeLayout(False)
        Me.Group_PartData.ResumeLayout(False)
        CType(Me.dgvPartData, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpSubCatalogData.ResumeLayout(False)
        CType(Me.dgvSubCatalogData, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Group_CharacteristicsData.ResumeLayout(False)
        CType(Me.dgvCharacteristicsData, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ToolStripMain.ResumeLayout(False)
        Me.ToolStripMain.PerformLayout()
        Me.StatusStripMain.ResumeLayout(False)
        Me.StatusStripMain.PerformLayout()
        Me.MenuStripMain.ResumeLayout(False)
        Me.MenuStripMain.PerformLayout()
        Me.ContextMenuCellValue.ResumeLayout(False)
        CType(Me.ErrorProvider, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.fileWatcherQdasDataFile, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
