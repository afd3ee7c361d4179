Partial Class usrTreeServer
    Inherits System.Windows.Forms.UserControl

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(usrTreeServer))
        Me.toolServer = New System.Windows.Forms.ToolStrip()
        Me.btnAddServer = New System.Windows.Forms.ToolStripButton()
        Me.btnRemoveServer = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator31 = New System.Windows.Forms.ToolStripSeparator()
        Me.btnConnect = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator32 = New System.Windows.Forms.ToolStripSeparator()
        Me.btnShowSummaryPanel = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator()
        Me.imgObjects = New System.Windows.Forms.ImageList(Me.components)
        Me.cntServer = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.ctxManageServer = New System.Windows.Forms.ToolStripMenuItem()
        Me.ctxServerStart = New System.Windows.Forms.ToolStripMenuItem()
        Me.ctxServerStartRemoteDesktop = New System.Windows.Forms.ToolStripMenuItem()
        Me.ctxServerStartRemoteDesktopConsole = New System.Windows.Forms.ToolStripMenuItem()
        Me.ctxServerStartWindowsExplorer = New System.Windows.Forms.ToolStripMenuItem()
        Me.ctxServerStartCommandShell = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator8 = New System.Windows.Forms.ToolStripSeparator()
        Me.ctxServerStartQuery = New System.Windows.Forms.ToolStripMenuItem()
        Me.ctxServerStartFilesBrowser = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator25 = New System.Windows.Forms.ToolStripSeparator()
        Me.ctxServerServices = New System.Windows.Forms.ToolStripMenuItem()
        Me.ctxServiceSqlServer = New System.Windows.Forms.ToolStripMenuItem()
        Me.ctxSqlServerServiceStatus = New System.Windows.Forms.ToolStripMenuItem()
        Me.ctxServicesSqlAgent = New System.Windows.Forms.ToolStripMenuItem()
        Me.ctxSqlServerAgentStatus = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator29 = New System.Windows.Forms.ToolStripSeparator()
        Me.ctxSqlServerAgentServiceStart = New System.Windows.Forms.ToolStripMenuItem()
        Me.ctxSqlServerAgentServiceStop = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator12 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuNewDb = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuNewDbEmpty = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuAttachDb = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator10 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuNewDbFromBackup = New System.Windows.Forms.ToolStripMenuItem()
        Me.RegisterBackupFileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PointInTimeToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator18 = New System.Windows.Forms.ToolStripSeparator()
        Me.ExternalFileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator6 = New System.Windows.Forms.ToolStripSeparator()
        Me.ctxServerFastImplementation = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuRules = New System.Windows.Forms.ToolStripMenuItem()
        Me.ApplyMaintenanceSuiteToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmbServerApplyMaintenanceSuiteDatabases = New System.Windows.Forms.ToolStripComboBox()
        Me.mnuSeekForDatabaseWithOutMaintenanceRulesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator7 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuRulesDetach = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuNotification = New System.Windows.Forms.ToolStripMenuItem()
        Me.ctxServerNotificationActiveAlerts = New System.Windows.Forms.ToolStripMenuItem()
        Me.ctxServerImmediateNotificationCheck = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator17 = New System.Windows.Forms.ToolStripSeparator()
        Me.ApplyServerNotificationSuiteToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmbServerApplyNotificationSuiteServer = New System.Windows.Forms.ToolStripComboBox()
        Me.ApplyNotificationSuiteToAllDatabasesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmbServerApplyNotificationSuiteDatabases = New System.Windows.Forms.ToolStripComboBox()
        Me.mnuShowAllDatabaseWithoutActiveAlertsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.RemoveAllNotificationSettingsFromServerToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.RemoveAllActiveAlertsFromServerToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator15 = New System.Windows.Forms.ToolStripSeparator()
        Me.RemoveAllNotificationSettingsFromAllDatabasesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.RemoveAllActiveAlertsFromAllDatabasesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator21 = New System.Windows.Forms.ToolStripSeparator()
        Me.ctxServerAdvanced = New System.Windows.Forms.ToolStripMenuItem()
        Me.ctxActivate = New System.Windows.Forms.ToolStripMenuItem()
        Me.ctxServerSqlManageInformation = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator20 = New System.Windows.Forms.ToolStripSeparator()
        Me.ctxSqlServerOptions = New System.Windows.Forms.ToolStripMenuItem()
        Me.ctxServerAdvEnableCmdshell = New System.Windows.Forms.ToolStripMenuItem()
        Me.ctxServerAdvDisableCmdshell = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator22 = New System.Windows.Forms.ToolStripSeparator()
        Me.ctxServerAdvClearCache = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator24 = New System.Windows.Forms.ToolStripSeparator()
        Me.ctxServerAdvEnableOle = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator27 = New System.Windows.Forms.ToolStripSeparator()
        Me.ctxServerAdvRecreateSps = New System.Windows.Forms.ToolStripMenuItem()
        Me.ctxServerModifyServerGroup = New System.Windows.Forms.ToolStripMenuItem()
        Me.pnlSummary = New System.Windows.Forms.Panel()
        Me.lblSummaryPanelRefresh = New System.Windows.Forms.Label()
        Me.txtSummary = New System.Windows.Forms.RichTextBox()
        Me.ToolStripSeparator26 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripSeparator11 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.cntDatabase = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.ctxManageDatabase = New System.Windows.Forms.ToolStripMenuItem()
        Me.QuickStartToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ctxDatabaseStartTables = New System.Windows.Forms.ToolStripMenuItem()
        Me.ctxDatabaseStartQuery = New System.Windows.Forms.ToolStripMenuItem()
        Me.ctxDatabaseStatus = New System.Windows.Forms.ToolStripMenuItem()
        Me.ctxDatabaseStatusOnline = New System.Windows.Forms.ToolStripMenuItem()
        Me.ctxDatabaseStatusOffline = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuImmediate = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuDataBackup = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuLogBackup = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuDifferentialBackup = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator23 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuImmediateReindex = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuImmediateShrink = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuUpdateStatistics = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator9 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuIntegrityCheck = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuRestore = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuRestoreRegistered = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuRestorePointOfTime = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator13 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuRestoreExternal = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator33 = New System.Windows.Forms.ToolStripSeparator()
        Me.ctxDatabaseCloseUnfinishedRestore = New System.Windows.Forms.ToolStripMenuItem()
        Me.ctxDbMaint = New System.Windows.Forms.ToolStripMenuItem()
        Me.ApplyMaintenanceSuiteToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmbDatabaseApplyMaintenanceSuiteDatabase = New System.Windows.Forms.ToolStripComboBox()
        Me.ToolStripSeparator14 = New System.Windows.Forms.ToolStripSeparator()
        Me.ctxDbMaintDetach = New System.Windows.Forms.ToolStripMenuItem()
        Me.ctxDbNotification = New System.Windows.Forms.ToolStripMenuItem()
        Me.ctxDatabaseNotificationActiveAlerts = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator19 = New System.Windows.Forms.ToolStripSeparator()
        Me.ApplyNotificationSuiteToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmbDatabaseApplyNotificationSuiteDatabase = New System.Windows.Forms.ToolStripComboBox()
        Me.ToolStripSeparator16 = New System.Windows.Forms.ToolStripSeparator()
        Me.ctxDbNotificationsRemove = New System.Windows.Forms.ToolStripMenuItem()
        Me.ctxDbDismissAlerts = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuRemoveDb = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuRemoveDbDelete = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuRemoveDbDetach = New System.Windows.Forms.ToolStripMenuItem()
        Me.ttpNodeInfo = New System.Windows.Forms.ToolTip(Me.components)
        Me.ctxServerGroup = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.ctxServerGroupFastImplementation = New System.Windows.Forms.ToolStripMenuItem()
        Me.ctxServerGroupMaintenanceSettings = New System.Windows.Forms.ToolStripMenuItem()
        Me.ctxServerGroupMaintenanceSettingsApply = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmbServerGroupMaintenanceSettingsApply = New System.Windows.Forms.ToolStripComboBox()
        Me.ShowDatabasesWithNoMaintenanceRulesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator37 = New System.Windows.Forms.ToolStripSeparator()
        Me.ctxServerGroupMaintenanceSettingsDetach = New System.Windows.Forms.ToolStripMenuItem()
        Me.ctxServerGroupNotificationSettings = New System.Windows.Forms.ToolStripMenuItem()
        Me.ctxServerGroupNotificationSettingsApplyServers = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmbServerGroupNotificationSettingsApplyServers = New System.Windows.Forms.ToolStripComboBox()
        Me.ctxServerGroupNotificationSettingsApplyDatabases = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmbServerGroupNotificationSettingsApplyDatabases = New System.Windows.Forms.ToolStripComboBox()
        Me.ShowDatabasesWithNoNotificationSettingsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator38 = New System.Windows.Forms.ToolStripSeparator()
        Me.ctxServerGroupNotificationSettingsRemoveServerSettings = New System.Windows.Forms.ToolStripMenuItem()
        Me.ctxServerGroupNotificationSettingsRemoveServersAlerts = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator39 = New System.Windows.Forms.ToolStripSeparator()
        Me.ctxServerGroupNotificationSettingsRemoveDatabasesSettings = New System.Windows.Forms.ToolStripMenuItem()
        Me.ctxServerGroupNotificationSettingsRemoveDatabasesAlerts = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator40 = New System.Windows.Forms.ToolStripSeparator()
        Me.ctxServerGroupAdvanced = New System.Windows.Forms.ToolStripMenuItem()
        Me.ctxServerGroupAdvancedActivation = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator41 = New System.Windows.Forms.ToolStripSeparator()
        Me.ctxServerGroupAdvancedOptions = New System.Windows.Forms.ToolStripMenuItem()
        Me.ctxServerGroupAdvancedOptionsEnableCmdShell = New System.Windows.Forms.ToolStripMenuItem()
        Me.ctxServerGroupAdvancedOptionsDisableCmdShell = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator42 = New System.Windows.Forms.ToolStripSeparator()
        Me.ctxServerGroupAdvancedOptionsClearCache = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator43 = New System.Windows.Forms.ToolStripSeparator()
        Me.ctxServerGroupAdvancedOptionsEnableOle = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator44 = New System.Windows.Forms.ToolStripSeparator()
        Me.ctxServerGroupAdvancedOptionsRecreateProc = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuRenameGroupToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.usrTree = New BelvoNor.Pro.Console.usrTreeView()
        Me.toolServer.SuspendLayout()
        Me.cntServer.SuspendLayout()
        Me.pnlSummary.SuspendLayout()
        Me.cntDatabase.SuspendLayout()
        Me.ctxServerGroup.SuspendLayout()
        Me.SuspendLayout()
        '
        'toolServer
        '
        Me.toolServer.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btnAddServer, Me.btnRemoveServer, Me.ToolStripSeparator31, Me.btnConnect, Me.ToolStripSeparator32, Me.btnShowSummaryPanel})
        Me.toolServer.Location = New System.Drawing.Point(0, 0)
        Me.toolServer.Name = "toolServer"
        Me.toolServer.Size = New System.Drawing.Size(184, 25)
        Me.toolServer.TabIndex = 1
        Me.toolServer.Text = "toolServer"
        '
        'btnAddServer
        '
        Me.btnAddServer.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnAddServer.Image = CType(resources.GetObject("btnAddServer.Image"), System.Drawing.Image)
        Me.btnAddServer.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnAddServer.Name = "btnAddServer"
        Me.btnAddServer.Size = New System.Drawing.Size(23, 22)
        Me.btnAddServer.Text = "Register a new SQL Server"
        '
        'btnRemoveServer
        '
        Me.btnRemoveServer.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnRemoveServer.Image = CType(resources.GetObject("btnRemoveServer.Image"), System.Drawing.Image)
        Me.btnRemoveServer.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnRemoveServer.Name = "btnRemoveServer"
        Me.btnRemoveServer.Size = New System.Drawing.Size(23, 22)
        Me.btnRemoveServer.Text = "Unregister selected SQL Server"
        '
        'ToolStripSeparator31
        '
        Me.ToolStripSeparator31.Name = "ToolStripSeparator31"
        Me.ToolStripSeparator31.Size = New System.Drawing.Size(6, 25)
        '
        'btnConnect
        '
        Me.btnConnect.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnConnect.Image = CType(resources.GetObject("btnConnect.Image"), System.Drawing.Image)
        Me.btnConnect.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnConnect.Name = "btnConnect"
        Me.btnConnect.Size = New System.Drawing.Size(23, 22)
        Me.btnConnect.Text = "Reconnect and synchronize selected SQL Server"
        Me.btnConnect.ToolTipText = "Reconnect and synchronize selected SQL Server"
        '
        'ToolStripSeparator32
        '
        Me.ToolStripSeparator32.Name = "ToolStripSeparator32"
        Me.ToolStripSeparator32.Size = New System.Drawing.Size(6, 25)
        '
        'btnShowSummaryPanel
        '
        Me.btnShowSummaryPanel.CheckOnClick = True
        Me.btnShowSummaryPanel.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnShowSummaryPanel.Image = CType(resources.GetObject("btnShowSummaryPanel.Image"), System.Drawing.Image)
        Me.btnShowSummaryPanel.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnShowSummaryPanel.Name = "btnShowSummaryPanel"
        Me.btnShowSummaryPanel.Size = New System.Drawing.Size(23, 22)
        Me.btnShowSummaryPanel.ToolTipText = "Show/Hide Summary Panel"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(6, 25)
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(6, 25)
        '
        'ToolStripSeparator5
        '
        Me.ToolStripSeparator5.Name = "ToolStripSeparator5"
        Me.ToolStripSeparator5.Size = New System.Drawing.Size(6, 25)
        '
        'imgObjects
        '
        Me.imgObjects.ImageStream = CType(resources.GetObject("imgObjects.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.imgObjects.TransparentColor = System.Drawing.Color.Transparent
        Me.imgObjects.Images.SetKeyName(0, "Server")
        Me.imgObjects.Images.SetKeyName(1, "Database")
        Me.imgObjects.Images.SetKeyName(2, "Table")
        Me.imgObjects.Images.SetKeyName(3, "DatabaseOffline")
        Me.imgObjects.Images.SetKeyName(4, "System")
        Me.imgObjects.Images.SetKeyName(5, "View")
        Me.imgObjects.Images.SetKeyName(6, "ServerWarning")
        Me.imgObjects.Images.SetKeyName(7, "ServerError")
        Me.imgObjects.Images.SetKeyName(8, "DatabaseWarning")
        Me.imgObjects.Images.SetKeyName(9, "DatabaseError")
        Me.imgObjects.Images.SetKeyName(10, "SystemWarning")
        Me.imgObjects.Images.SetKeyName(11, "SystemError")
        Me.imgObjects.Images.SetKeyName(12, "ServerInfo")
        Me.imgObjects.Images.SetKeyName(13, "ServerExclamation")
        Me.imgObjects.Images.SetKeyName(14, "ServerWorking")
        Me.imgObjects.Images.SetKeyName(15, "DatabaseWarningAttached")
        Me.imgObjects.Images.SetKeyName(16, "DatabaseAttached")
        Me.imgObjects.Images.SetKeyName(17, "DatabaseErrorAttached")
        Me.imgObjects.Images.SetKeyName(18, "SystemAttached")
        Me.imgObjects.Images.SetKeyName(19, "SystemErrorAttached")
        Me.imgObjects.Images.SetKeyName(20, "SystemWarningAttached")
        Me.imgObjects.Images.SetKeyName(21, "DatabaseSuspect")
        Me.imgObjects.Images.SetKeyName(22, "DatabaseWarningSuspect")
        Me.imgObjects.Images.SetKeyName(23, "DatabaseErrorSuspect")
        Me.imgObjects.Images.SetKeyName(24, "Help")
        Me.imgObjects.Images.SetKeyName(25, "SystemTable")
        Me.imgObjects.Images.SetKeyName(26, "Folder")
        Me.imgObjects.Images.SetKeyName(27, "ServersGroup")
        '
        'cntServer
        '
        Me.cntServer.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ctxManageServer, Me.ctxServerStart, Me.ToolStripSeparator25, Me.ctxServerServices, Me.ToolStripSeparator12, Me.mnuNewDb, Me.ToolStripSeparator6, Me.ctxServerFastImplementation, Me.mnuRules, Me.mnuNotification, Me.ToolStripSeparator21, Me.ctxServerAdvanced, Me.ctxServerModifyServerGroup})
        Me.cntServer.Name = "cntServer"
        Me.cntServer.Size = New System.Drawing.Size(191, 226)
        '
        'ctxManageServer
        '
        Me.ctxManageServer.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ctxManageServer.Image = CType(resources.GetObject("ctxManageServer.Image"), System.Drawing.Image)
        Me.ctxManageServer.Name = "ctxManageServer"
        Me.ctxManageServer.Size = New System.Drawing.Size(190, 22)
        Me.ctxManageServer.Text = "Management Center"
        '
        'ctxServerStart
        '
        Me.ctxServerStart.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ctxServerStartRemoteDesktop, Me.ctxServerStartRemoteDesktopConsole, Me.ctxServerStartWindowsExplorer, Me.ctxServerStartCommandShell, Me.ToolStripSeparator8, Me.ctxServerStartQuery, Me.ctxServerStartFilesBrowser})
        Me.ctxServerStart.Image = CType(resources.GetObject("ctxServerStart.Image"), System.Drawing.Image)
        Me.ctxServerStart.Name = "ctxServerStart"
        Me.ctxServerStart.Size = New System.Drawing.Size(190, 22)
        Me.ctxServerStart.Text = "Quick Start:"
        '
        'ctxServerStartRemoteDesktop
        '
        Me.ctxServerStartRemoteDesktop.Image = CType(resources.GetObject("ctxServerStartRemoteDesktop.Image"), System.Drawing.Image)
        Me.ctxServerStartRemoteDesktop.Name = "ctxServerStartRemoteDesktop"
        Me.ctxServerStartRemoteDesktop.Size = New System.Drawing.Size(212, 22)
        Me.ctxServerStartRemoteDesktop.Text = "Remote Desktop..."
        '
        'ctxServerStartRemoteDesktopConsole
        '
        Me.ctxServerStartRemoteDesktopConsole.Image = CType(resources.GetObject("ctxServerStartRemoteDesktopConsole.Image"), System.Drawing.Image)
        Me.ctxServerStartRemoteDesktopConsole.Name = "ctxServerStartRemoteDesktopConsole"
        Me.ctxServerStartRemoteDesktopConsole.Size = New System.Drawing.Size(212, 22)
        Me.ctxServerStartRemoteDesktopConsole.Text = "Remote Desktop (console)..."
        '
        'ctxServerStartWindowsExplorer
        '
        Me.ctxServerStartWindowsExplorer.Image = CType(resources.GetObject("ctxServerStartWindowsExplorer.Image"), System.Drawing.Image)
        Me.ctxServerStartWindowsExplorer.Name = "ctxServerStartWindowsExplorer"
        Me.ctxServerStartWindowsExplorer.Size = New System.Drawing.Size(212, 22)
        Me.ctxServerStartWindowsExplorer.Text = "Windows Explorer..."
        '
        'ctxServerStartCommandShell
        '
        Me.ctxServerStartCommandShell.Image = CType(resources.GetObject("ctxServerStartCommandShell.Image"), System.Drawing.Image)
        Me.ctxServerStartCommandShell.Name = "ctxServerStartCommandShell"
        Me.ctxServerStartCommandShell.Size = New System.Drawing.Size(212, 22)
        Me.ctxServerStartCommandShell.Text = "Command Shell..."
        '
        'ToolStripSeparator8
        '
        Me.ToolStripSeparator8.Name = "ToolStripSeparator8"
        Me.ToolStripSeparator8.Size = New System.Drawing.Size(209, 6)
        '
        'ctxServerStartQuery
        '
        Me.ctxServerStartQuery.Image = CType(resources.GetObject("ctxServerStartQuery.Image"), System.Drawing.Image)
        Me.ctxServerStartQuery.Name = "ctxServerStartQuery"
        Me.ctxServerStartQuery.Size = New System.Drawing.Size(212, 22)
        Me.ctxServerStartQuery.Text = "New TSQL Query..."
        '
        'ctxServerStartFilesBrowser
        '
        Me.ctxServerStartFilesBrowser.Image = CType(resources.GetObject("ctxServerStartFilesBrowser.Image"), System.Drawing.Image)
        Me.ctxServerStartFilesBrowser.Name = "ctxServerStartFilesBrowser"
        Me.ctxServerStartFilesBrowser.Size = New System.Drawing.Size(212, 22)
        Me.ctxServerStartFilesBrowser.Text = "TSQL Explorer..."
        '
        'ToolStripSeparator25
        '
        Me.ToolStripSeparator25.Name = "ToolStripSeparator25"
        Me.ToolStripSeparator25.Size = New System.Drawing.Size(187, 6)
        '
        'ctxServerServices
        '
        Me.ctxServerServices.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ctxServiceSqlServer, Me.ctxServicesSqlAgent})
        Me.ctxServerServices.Image = CType(resources.GetObject("ctxServerServices.Image"), System.Drawing.Image)
        Me.ctxServerServices.Name = "ctxServerServices"
        Me.ctxServerServices.Size = New System.Drawing.Size(190, 22)
        Me.ctxServerServices.Text = "Services"
        '
        'ctxServiceSqlServer
        '
        Me.ctxServiceSqlServer.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ctxSqlServerServiceStatus})
        Me.ctxServiceSqlServer.Image = CType(resources.GetObject("ctxServiceSqlServer.Image"), System.Drawing.Image)
        Me.ctxServiceSqlServer.Name = "ctxServiceSqlServer"
        Me.ctxServiceSqlServer.Size = New System.Drawing.Size(160, 22)
        Me.ctxServiceSqlServer.Text = "SQL Server"
        '
        'ctxSqlServerServiceStatus
        '
        Me.ctxSqlServerServiceStatus.Image = CType(resources.GetObject("ctxSqlServerServiceStatus.Image"), System.Drawing.Image)
        Me.ctxSqlServerServiceStatus.Name = "ctxSqlServerServiceStatus"
        Me.ctxSqlServerServiceStatus.Size = New System.Drawing.Size(143, 22)
        Me.ctxSqlServerServiceStatus.Text = "Service Status"
        '
        'ctxServicesSqlAgent
        '
        Me.ctxServicesSqlAgent.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ctxSqlServerAgentStatus, Me.ToolStripSeparator29, Me.ctxSqlServerAgentServiceStart, Me.ctxSqlServerAgentServiceStop})
        Me.ctxServicesSqlAgent.Image = CType(resources.GetObject("ctxServicesSqlAgent.Image"), System.Drawing.Image)
        Me.ctxServicesSqlAgent.Name = "ctxServicesSqlAgent"
        Me.ctxServicesSqlAgent.Size = New System.Drawing.Size(160, 22)
        Me.ctxServicesSqlAgent.Text = "SQL Server Agent"
        '
        'ctxSqlServerAgentStatus
        '
        Me.ctxSqlServerAgentStatus.Image = CType(resources.GetObject("ctxSqlServerAgentStatus.Image"), System.Drawing.Image)
        Me.ctxSqlServerAgentStatus.Name = "ctxSqlServerAgentStatus"
        Me.ctxSqlServerAgentStatus.Size = New System.Drawing.Size(143, 22)
        Me.ctxSqlServerAgentStatus.Text = "Service Status"
        '
        'ToolStripSeparator29
        '
        Me.ToolStripSeparator29.Name = "ToolStripSeparator29"
        Me.ToolStripSeparator29.Size = New System.Drawing.Size(140, 6)
        '
        'ctxSqlServerAgentServiceStart
        '
        Me.ctxSqlServerAgentServiceStart.Image = CType(resources.GetObject("ctxSqlServerAgentServiceStart.Image"), System.Drawing.Image)
        Me.ctxSqlServerAgentServiceStart.Name = "ctxSqlServerAgentServiceStart"
        Me.ctxSqlServerAgentServiceStart.Size = New System.Drawing.Size(143, 22)
        Me.ctxSqlServerAgentServiceStart.Text = "Start Service"
        '
        'ctxSqlServerAgentServiceStop
        '
        Me.ctxSqlServerAgentServiceStop.Image = CType(resources.GetObject("ctxSqlServerAgentServiceStop.Image"), System.Drawing.Image)
        Me.ctxSqlServerAgentServiceStop.Name = "ctxSqlServerAgentServiceStop"
        Me.ctxSqlServerAgentServiceStop.Size = New System.Drawing.Size(143, 22)
        Me.ctxSqlServerAgentServiceStop.Text = "Stop Service"
        '
        'ToolStripSeparator12
        '
        Me.ToolStripSeparator12.Name = "ToolStripSeparator12"
        Me.ToolStripSeparator12.Size = New System.Drawing.Size(187, 6)
        '
        'mnuNewDb
        '
        Me.mnuNewDb.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuNewDbEmpty, Me.mnuAttachDb, Me.ToolStripSeparator10, Me.mnuNewDbFromBackup})
        Me.mnuNewDb.Image = CType(resources.GetObject("mnuNewDb.Image"), System.Drawing.Image)
        Me.mnuNewDb.Name = "mnuNewDb"
        Me.mnuNewDb.Size = New System.Drawing.Size(190, 22)
        Me.mnuNewDb.Text = "Add Database"
        '
        'mnuNewDbEmpty
        '
        Me.mnuNewDbEmpty.Image = CType(resources.GetObject("mnuNewDbEmpty.Image"), System.Drawing.Image)
        Me.mnuNewDbEmpty.Name = "mnuNewDbEmpty"
        Me.mnuNewDbEmpty.Size = New System.Drawing.Size(217, 22)
        Me.mnuNewDbEmpty.Text = "Create An Empty Database..."
        '
        'mnuAttachDb
        '
        Me.mnuAttachDb.Image = CType(resources.GetObject("mnuAttachDb.Image"), System.Drawing.Image)
        Me.mnuAttachDb.Name = "mnuAttachDb"
        Me.mnuAttachDb.Size = New System.Drawing.Size(217, 22)
        Me.mnuAttachDb.Text = "Attach Database From File..."
        '
        'ToolStripSeparator10
        '
        Me.ToolStripSeparator10.Name = "ToolStripSeparator10"
        Me.ToolStripSeparator10.Size = New System.Drawing.Size(214, 6)
        '
        'mnuNewDbFromBackup
        '
        Me.mnuNewDbFromBackup.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.RegisterBackupFileToolStripMenuItem, Me.PointInTimeToolStripMenuItem, Me.ToolStripSeparator18, Me.ExternalFileToolStripMenuItem})
        Me.mnuNewDbFromBackup.Image = CType(resources.GetObject("mnuNewDbFromBackup.Image"), System.Drawing.Image)
        Me.mnuNewDbFromBackup.Name = "mnuNewDbFromBackup"
        Me.mnuNewDbFromBackup.Size = New System.Drawing.Size(217, 22)
        Me.mnuNewDbFromBackup.Text = "Create Database From:"
        '
        'RegisterBackupFileToolStripMenuItem
        '
        Me.RegisterBackupFileToolStripMenuItem.Image = CType(resources.GetObject("RegisterBackupFileToolStripMenuItem.Image"), System.Drawing.Image)
        Me.RegisterBackupFileToolStripMenuItem.Name = "RegisterBackupFileToolStripMenuItem"
        Me.RegisterBackupFileToolStripMenuItem.Size = New System.Drawing.Size(182, 22)
        Me.RegisterBackupFileToolStripMenuItem.Text = "Register Backup File..."
        '
        'PointInTimeToolStripMenuItem
        '
        Me.PointInTimeToolStripMenuItem.Image = CType(resources.GetObject("PointInTimeToolStripMenuItem.Image"), System.Drawing.Image)
        Me.PointInTimeToolStripMenuItem.Name = "PointInTimeToolStripMenuItem"
        Me.PointInTimeToolStripMenuItem.Size = New System.Drawing.Size(182, 22)
        Me.PointInTimeToolStripMenuItem.Text = "Point In Time..."
        '
        'ToolStripSeparator18
        '
        Me.ToolStripSeparator18.Name = "ToolStripSeparator18"
        Me.ToolStripSeparator18.Size = New System.Drawing.Size(179, 6)
        '
        'ExternalFileToolStripMenuItem
        '
        Me.ExternalFileToolStripMenuItem.Image = CType(resources.GetObject("ExternalFileToolStripMenuItem.Image"), System.Drawing.Image)
        Me.ExternalFileToolStripMenuItem.Name = "ExternalFileToolStripMenuItem"
        Me.ExternalFileToolStripMenuItem.Size = New System.Drawing.Size(182, 22)
        Me.ExternalFileToolStripMenuItem.Text = "External Backup File..."
        '
        'ToolStripSeparator6
        '
        Me.ToolStripSeparator6.Name = "ToolStripSeparator6"
        Me.ToolStripSeparator6.Size = New System.Drawing.Size(187, 6)
        '
        'ctxServerFastImplementation
        '
        Me.ctxServerFastImplementation.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ctxServerFastImplementation.Image = CType(resources.GetObject("ctxServerFastImplementation.Image"), System.Drawing.Image)
        Me.ctxServerFastImplementation.Name = "ctxServerFastImplementation"
        Me.ctxServerFastImplementation.Size = New System.Drawing.Size(190, 22)
        Me.ctxServerFastImplementation.Text = "Fast Implementation..."
        '
        'mnuRules
        '
        Me.mnuRules.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ApplyMaintenanceSuiteToolStripMenuItem1, Me.mnuSeekForDatabaseWithOutMaintenanceRulesToolStripMenuItem, Me.ToolStripSeparator7, Me.mnuRulesDetach})
        Me.mnuRules.Image = CType(resources.GetObject("mnuRules.Image"), System.Drawing.Image)
        Me.mnuRules.Name = "mnuRules"
        Me.mnuRules.Size = New System.Drawing.Size(190, 22)
        Me.mnuRules.Text = "Maintenance Settings"
        '
        'ApplyMaintenanceSuiteToolStripMenuItem1
        '
        Me.ApplyMaintenanceSuiteToolStripMenuItem1.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.cmbServerApplyMaintenanceSuiteDatabases})
        Me.ApplyMaintenanceSuiteToolStripMenuItem1.Image = CType(resources.GetObject("ApplyMaintenanceSuiteToolStripMenuItem1.Image"), System.Drawing.Image)
        Me.ApplyMaintenanceSuiteToolStripMenuItem1.Name = "ApplyMaintenanceSuiteToolStripMenuItem1"
        Me.ApplyMaintenanceSuiteToolStripMenuItem1.Size = New System.Drawing.Size(301, 22)
        Me.ApplyMaintenanceSuiteToolStripMenuItem1.Text = "Apply Maintenance Suite To All Databases:"
        '
        'cmbServerApplyMaintenanceSuiteDatabases
        '
        Me.cmbServerApplyMaintenanceSuiteDatabases.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbServerApplyMaintenanceSuiteDatabases.Name = "cmbServerApplyMaintenanceSuiteDatabases"
        Me.cmbServerApplyMaintenanceSuiteDatabases.Size = New System.Drawing.Size(200, 21)
        '
        'mnuSeekForDatabaseWithOutMaintenanceRulesToolStripMenuItem
        '
        Me.mnuSeekForDatabaseWithOutMaintenanceRulesToolStripMenuItem.Image = CType(resources.GetObject("mnuSeekForDatabaseWithOutMaintenanceRulesToolStripMenuItem.Image"), System.Drawing.Image)
        Me.mnuSeekForDatabaseWithOutMaintenanceRulesToolStripMenuItem.Name = "mnuSeekForDatabaseWithOutMaintenanceRulesToolStripMenuItem"
        Me.mnuSeekForDatabaseWithOutMaintenanceRulesToolStripMenuItem.Size = New System.Drawing.Size(301, 22)
        Me.mnuSeekForDatabaseWithOutMaintenanceRulesToolStripMenuItem.Text = "Show Databases With No Maintenance Rules"
        '
        'ToolStripSeparator7
        '
        Me.ToolStripSeparator7.Name = "ToolStripSeparator7"
        Me.ToolStripSeparator7.Size = New System.Drawing.Size(298, 6)
        '
        'mnuRulesDetach
        '
        Me.mnuRulesDetach.Image = CType(resources.GetObject("mnuRulesDetach.Image"), System.Drawing.Image)
        Me.mnuRulesDetach.Name = "mnuRulesDetach"
        Me.mnuRulesDetach.Size = New System.Drawing.Size(301, 22)
        Me.mnuRulesDetach.Text = "Remove Maintenance Rules From All Databases"
        '
        'mnuNotification
        '
        Me.mnuNotification.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ctxServerNotificationActiveAlerts, Me.ctxServerImmediateNotificationCheck, Me.ToolStripSeparator17, Me.ApplyServerNotificationSuiteToolStripMenuItem, Me.ApplyNotificationSuiteToAllDatabasesToolStripMenuItem, Me.mnuShowAllDatabaseWithoutActiveAlertsToolStripMenuItem, Me.ToolStripSeparator4, Me.RemoveAllNotificationSettingsFromServerToolStripMenuItem, Me.RemoveAllActiveAlertsFromServerToolStripMenuItem, Me.ToolStripSeparator15, Me.RemoveAllNotificationSettingsFromAllDatabasesToolStripMenuItem, Me.RemoveAllActiveAlertsFromAllDatabasesToolStripMenuItem})
        Me.mnuNotification.Image = CType(resources.GetObject("mnuNotification.Image"), System.Drawing.Image)
        Me.mnuNotification.Name = "mnuNotification"
        Me.mnuNotification.Size = New System.Drawing.Size(190, 22)
        Me.mnuNotification.Text = "Notification Settings"
        '
        'ctxServerNotificationActiveAlerts
        '
        Me.ctxServerNotificationActiveAlerts.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ctxServerNotificationActiveAlerts.Image = CType(resources.GetObject("ctxServerNotificationActiveAlerts.Image"), System.Drawing.Image)
        Me.ctxServerNotificationActiveAlerts.Name = "ctxServerNotificationActiveAlerts"
        Me.ctxServerNotificationActiveAlerts.Size = New System.Drawing.Size(321, 22)
        Me.ctxServerNotificationActiveAlerts.Text = "View Currently Active Alerts"
        '
        'ctxServerImmediateNotificationCheck
        '
        Me.ctxServerImmediateNotificationCheck.Image = CType(resources.GetObject("ctxServerImmediateNotificationCheck.Image"), System.Drawing.Image)
        Me.ctxServerImmediateNotificationCheck.Name = "ctxServerImmediateNotificationCheck"
        Me.ctxServerImmediateNotificationCheck.Size = New System.Drawing.Size(321, 22)
        Me.ctxServerImmediateNotificationCheck.Text = "Initiate An Immediate Notification Check"
        '
        'ToolStripSeparator17
        '
        Me.ToolStripSeparator17.Name = "ToolStripSeparator17"
        Me.ToolStripSeparator17.Size = New System.Drawing.Size(318, 6)
        '
        'ApplyServerNotificationSuiteToolStripMenuItem
        '
        Me.ApplyServerNotificationSuiteToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.cmbServerApplyNotificationSuiteServer})
        Me.ApplyServerNotificationSuiteToolStripMenuItem.Image = CType(resources.GetObject("ApplyServerNotificationSuiteToolStripMenuItem.Image"), System.Drawing.Image)
        Me.ApplyServerNotificationSuiteToolStripMenuItem.Name = "ApplyServerNotificationSuiteToolStripMenuItem"
        Me.ApplyServerNotificationSuiteToolStripMenuItem.Size = New System.Drawing.Size(321, 22)
        Me.ApplyServerNotificationSuiteToolStripMenuItem.Text = "Apply Notification Suite To Server:"
        '
        'cmbServerApplyNotificationSuiteServer
        '
        Me.cmbServerApplyNotificationSuiteServer.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbServerApplyNotificationSuiteServer.Name = "cmbServerApplyNotificationSuiteServer"
        Me.cmbServerApplyNotificationSuiteServer.Size = New System.Drawing.Size(200, 21)
        '
        'ApplyNotificationSuiteToAllDatabasesToolStripMenuItem
        '
        Me.ApplyNotificationSuiteToAllDatabasesToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.cmbServerApplyNotificationSuiteDatabases})
        Me.ApplyNotificationSuiteToAllDatabasesToolStripMenuItem.Image = CType(resources.GetObject("ApplyNotificationSuiteToAllDatabasesToolStripMenuItem.Image"), System.Drawing.Image)
        Me.ApplyNotificationSuiteToAllDatabasesToolStripMenuItem.Name = "ApplyNotificationSuiteToAllDatabasesToolStripMenuItem"
        Me.ApplyNotificationSuiteToAllDatabasesToolStripMenuItem.Size = New System.Drawing.Size(321, 22)
        Me.ApplyNotificationSuiteToAllDatabasesToolStripMenuItem.Text = "Apply Notification Suite To All Databases:"
        '
        'cmbServerApplyNotificationSuiteDatabases
        '
        Me.cmbServerApplyNotificationSuiteDatabases.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbServerApplyNotificationSuiteDatabases.Name = "cmbServerApplyNotificationSuiteDatabases"
        Me.cmbServerApplyNotificationSuiteDatabases.Size = New System.Drawing.Size(200, 21)
        '
        'mnuShowAllDatabaseWithoutActiveAlertsToolStripMenuItem
        '
        Me.mnuShowAllDatabaseWithoutActiveAlertsToolStripMenuItem.Image = CType(resources.GetObject("mnuShowAllDatabaseWithoutActiveAlertsToolStripMenuItem.Image"), System.Drawing.Image)
        Me.mnuShowAllDatabaseWithoutActiveAlertsToolStripMenuItem.Name = "mnuShowAllDatabaseWithoutActiveAlertsToolStripMenuItem"
        Me.mnuShowAllDatabaseWithoutActiveAlertsToolStripMenuItem.Size = New System.Drawing.Size(321, 22)
        Me.mnuShowAllDatabaseWithoutActiveAlertsToolStripMenuItem.Text = "Show Databases Without Notification Settings"
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.ToolStripSeparator4.Size = New System.Drawing.Size(318, 6)
        '
        'RemoveAllNotificationSettingsFromServerToolStripMenuItem
        '
        Me.RemoveAllNotificationSettingsFromServerToolStripMenuItem.Image = CType(resources.GetObject("RemoveAllNotificationSettingsFromServerToolStripMenuItem.Image"), System.Drawing.Image)
        Me.RemoveAllNotificationSettingsFromServerToolStripMenuItem.Name = "RemoveAllNotificationSettingsFromServerToolStripMenuItem"
        Me.RemoveAllNotificationSettingsFromServerToolStripMenuItem.Size = New System.Drawing.Size(321, 22)
        Me.RemoveAllNotificationSettingsFromServerToolStripMenuItem.Text = "Remove All Notification Settings From Server"
        '
        'RemoveAllActiveAlertsFromServerToolStripMenuItem
        '
        Me.RemoveAllActiveAlertsFromServerToolStripMenuItem.Image = CType(resources.GetObject("RemoveAllActiveAlertsFromServerToolStripMenuItem.Image"), System.Drawing.Image)
        Me.RemoveAllActiveAlertsFromServerToolStripMenuItem.Name = "RemoveAllActiveAlertsFromServerToolStripMenuItem"
        Me.RemoveAllActiveAlertsFromServerToolStripMenuItem.Size = New System.Drawing.Size(321, 22)
        Me.RemoveAllActiveAlertsFromServerToolStripMenuItem.Text = "Remove All Active Alerts From Server"
        '
        'ToolStripSeparator15
        '
        Me.ToolStripSeparator15.Name = "ToolStripSeparator15"
        Me.ToolStripSeparator15.Size = New System.Drawing.Size(318, 6)
        '
        'RemoveAllNotificationSettingsFromAllDatabasesToolStripMenuItem
        '
        Me.RemoveAllNotificationSettingsFromAllDatabasesToolStripMenuItem.Image = CType(resources.GetObject("RemoveAllNotificationSettingsFromAllDatabasesToolStripMenuItem.Image"), System.Drawing.Image)
        Me.RemoveAllNotificationSettingsFromAllDatabasesToolStripMenuItem.Name = "RemoveAllNotificationSettingsFromAllDatabasesToolStripMenuItem"
        Me.RemoveAllNotificationSettingsFromAllDatabasesToolStripMenuItem.Size = New System.Drawing.Size(321, 22)
        Me.RemoveAllNotificationSettingsFromAllDatabasesToolStripMenuItem.Text = "Remove All Notification Settings From All Databases"
        '
        'RemoveAllActiveAlertsFromAllDatabasesToolStripMenuItem
        '
        Me.RemoveAllActiveAlertsFromAllDatabasesToolStripMenuItem.Image = CType(resources.GetObject("RemoveAllActiveAlertsFromAllDatabasesToolStripMenuItem.Image"), System.Drawing.Image)
        Me.RemoveAllActiveAlertsFromAllDatabasesToolStripMenuItem.Name = "RemoveAllActiveAlertsFromAllDatabasesToolStripMenuItem"
        Me.RemoveAllActiveAlertsFromAllDatabasesToolStripMenuItem.Size = New System.Drawing.Size(321, 22)
        Me.RemoveAllActiveAlertsFromAllDatabasesToolStripMenuItem.Text = "Remove All Active Alerts From All Databases"
        '
        'ToolStripSeparator21
        '
        Me.ToolStripSeparator21.Name = "ToolStripSeparator21"
        Me.ToolStripSeparator21.Size = New System.Drawing.Size(187, 6)
        '
        'ctxServerAdvanced
        '
        Me.ctxServerAdvanced.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ctxActivate, Me.ctxServerSqlManageInformation, Me.ToolStripSeparator20, Me.ctxSqlServerOptions})
        Me.ctxServerAdvanced.Image = CType(resources.GetObject("ctxServerAdvanced.Image"), System.Drawing.Image)
        Me.ctxServerAdvanced.Name = "ctxServerAdvanced"
        Me.ctxServerAdvanced.Size = New System.Drawing.Size(190, 22)
        Me.ctxServerAdvanced.Text = "Advanced"
        '
        'ctxActivate
        '
        Me.ctxActivate.Image = CType(resources.GetObject("ctxActivate.Image"), System.Drawing.Image)
        Me.ctxActivate.Name = "ctxActivate"
        Me.ctxActivate.Size = New System.Drawing.Size(200, 22)
        Me.ctxActivate.Text = "AlneTro SQL Activation"
        '
        'ctxServerSqlManageInformation
        '
        Me.ctxServerSqlManageInformation.Image = CType(resources.GetObject("ctxServerSqlManageInformation.Image"), System.Drawing.Image)
        Me.ctxServerSqlManageInformation.Name = "ctxServerSqlManageInformation"
        Me.ctxServerSqlManageInformation.Size = New System.Drawing.Size(200, 22)
        Me.ctxServerSqlManageInformation.Text = "SQL Information"
        '
        'ToolStripSeparator20
        '
        Me.ToolStripSeparator20.Name = "ToolStripSeparator20"
        Me.ToolStripSeparator20.Size = New System.Drawing.Size(197, 6)
        '
        'ctxSqlServerOptions
        '
        Me.ctxSqlServerOptions.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ctxServerAdvEnableCmdshell, Me.ctxServerAdvDisableCmdshell, Me.ToolStripSeparator22, Me.ctxServerAdvClearCache, Me.ToolStripSeparator24, Me.ctxServerAdvEnableOle, Me.ToolStripSeparator27, Me.ctxServerAdvRecreateSps})
        Me.ctxSqlServerOptions.Image = CType(resources.GetObject("ctxSqlServerOptions.Image"), System.Drawing.Image)
        Me.ctxSqlServerOptions.Name = "ctxSqlServerOptions"
        Me.ctxSqlServerOptions.Size = New System.Drawing.Size(200, 22)
        Me.ctxSqlServerOptions.Text = "SQL Server Options"
        '
        'ctxServerAdvEnableCmdshell
        '
        Me.ctxServerAdvEnableCmdshell.Image = CType(resources.GetObject("ctxServerAdvEnableCmdshell.Image"), System.Drawing.Image)
        Me.ctxServerAdvEnableCmdshell.Name = "ctxServerAdvEnableCmdshell"
        Me.ctxServerAdvEnableCmdshell.Size = New System.Drawing.Size(256, 22)
        Me.ctxServerAdvEnableCmdshell.Text = "Enable Command Shell Execution"
        '
        'ctxServerAdvDisableCmdshell
        '
        Me.ctxServerAdvDisableCmdshell.Image = CType(resources.GetObject("ctxServerAdvDisableCmdshell.Image"), System.Drawing.Image)
        Me.ctxServerAdvDisableCmdshell.Name = "ctxServerAdvDisableCmdshell"
        Me.ctxServerAdvDisableCmdshell.Size = New System.Drawing.Size(256, 22)
        Me.ctxServerAdvDisableCmdshell.Text = "Disable Command Shell Execution"
        '
        'ToolStripSeparator22
        '
        Me.ToolStripSeparator22.Name = "ToolStripSeparator22"
        Me.ToolStripSeparator22.Size = New System.Drawing.Size(253, 6)
        '
        'ctxServerAdvClearCache
        '
        Me.ctxServerAdvClearCache.Image = CType(resources.GetObject("ctxServerAdvClearCache.Image"), System.Drawing.Image)
        Me.ctxServerAdvClearCache.Name = "ctxServerAdvClearCache"
        Me.ctxServerAdvClearCache.Size = New System.Drawing.Size(256, 22)
        Me.ctxServerAdvClearCache.Text = "Clear Procedure Cache"
        '
        'ToolStripSeparator24
        '
        Me.ToolStripSeparator24.Name = "ToolStripSeparator24"
        Me.ToolStripSeparator24.Size = New System.Drawing.Size(253, 6)
        '
        'ctxServerAdvEnableOle
        '
        Me.ctxServerAdvEnableOle.Image = CType(resources.GetObject("ctxServerAdvEnableOle.Image"), System.Drawing.Image)
        Me.ctxServerAdvEnableOle.Name = "ctxServerAdvEnableOle"
        Me.ctxServerAdvEnableOle.Size = New System.Drawing.Size(256, 22)
        Me.ctxServerAdvEnableOle.Text = "Enable Ole Automation Procedures"
        '
        'ToolStripSeparator27
        '
        Me.ToolStripSeparator27.Name = "ToolStripSeparator27"
        Me.ToolStripSeparator27.Size = New System.Drawing.Size(253, 6)
        '
        'ctxServerAdvRecreateSps
        '
        Me.ctxServerAdvRecreateSps.Image = CType(resources.GetObject("ctxServerAdvRecreateSps.Image"), System.Drawing.Image)
        Me.ctxServerAdvRecreateSps.Name = "ctxServerAdvRecreateSps"
        Me.ctxServerAdvRecreateSps.Size = New System.Drawing.Size(256, 22)
        Me.ctxServerAdvRecreateSps.Text = "Re-Create BelvoNor Procedures"
        '
        'ctxServerModifyServerGroup
        '
        Me.ctxServerModifyServerGroup.Image = CType(resources.GetObject("ctxServerModifyServerGroup.Image"), System.Drawing.Image)
        Me.ctxServerModifyServerGroup.Name = "ctxServerModifyServerGroup"
        Me.ctxServerModifyServerGroup.Size = New System.Drawing.Size(190, 22)
        Me.ctxServerModifyServerGroup.Text = "Modify Server Group..."
        '
        'pnlSummary
        '
        Me.pnlSummary.BackColor = System.Drawing.Color.AliceBlue
        Me.pnlSummary.Controls.Add(Me.lblSummaryPanelRefresh)
        Me.pnlSummary.Controls.Add(Me.txtSummary)
        Me.pnlSummary.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlSummary.Location = New System.Drawing.Point(0, 25)
        Me.pnlSummary.Name = "pnlSummary"
        Me.pnlSummary.Padding = New System.Windows.Forms.Padding(3)
        Me.pnlSummary.Size = New System.Drawing.Size(184, 100)
        Me.pnlSummary.TabIndex = 3
        '
        'lblSummaryPanelRefresh
        '
        Me.lblSummaryPanelRefresh.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblSummaryPanelRefresh.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lblSummaryPanelRefresh.Image = CType(resources.GetObject("lblSummaryPanelRefresh.Image"), System.Drawing.Image)
        Me.lblSummaryPanelRefresh.Location = New System.Drawing.Point(159, 75)
        Me.lblSummaryPanelRefresh.Name = "lblSummaryPanelRefresh"
        Me.lblSummaryPanelRefresh.Size = New System.Drawing.Size(22, 22)
        Me.lblSummaryPanelRefresh.TabIndex = 4
        '
        'txtSummary
        '
        Me.txtSummary.BackColor = System.Drawing.Color.AliceBlue
        Me.txtSummary.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtSummary.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtSummary.Location = New System.Drawing.Point(3, 3)
        Me.txtSummary.Name = "txtSummary"
        Me.txtSummary.ReadOnly = True
        Me.txtSummary.ScrollBars = System.Windows.Forms.RichTextBoxScrollBars.None
        Me.txtSummary.Size = New System.Drawing.Size(178, 94)
        Me.txtSummary.TabIndex = 0
        Me.txtSummary.Text = ""
        Me.txtSummary.WordWrap = False
        '
        'ToolStripSeparator26
        '
        Me.ToolStripSeparator26.Name = "ToolStripSeparator26"
        Me.ToolStripSeparator26.Size = New System.Drawing.Size(188, 6)
        '
        'ToolStripSeparator11
        '
        Me.ToolStripSeparator11.Name = "ToolStripSeparator11"
        Me.ToolStripSeparator11.Size = New System.Drawing.Size(188, 6)
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(188, 6)
        '
        'cntDatabase
        '
        Me.cntDatabase.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ctxManageDatabase, Me.QuickStartToolStripMenuItem, Me.ToolStripSeparator26, Me.ctxDatabaseStatus, Me.mnuImmediate, Me.mnuRestore, Me.ToolStripSeparator11, Me.ctxDbMaint, Me.ctxDbNotification, Me.ToolStripSeparator3, Me.mnuRemoveDb})
        Me.cntDatabase.Name = "cntDatabase"
        Me.cntDatabase.Size = New System.Drawing.Size(192, 198)
        '
        'ctxManageDatabase
        '
        Me.ctxManageDatabase.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ctxManageDatabase.Image = CType(resources.GetObject("ctxManageDatabase.Image"), System.Drawing.Image)
        Me.ctxManageDatabase.Name = "ctxManageDatabase"
        Me.ctxManageDatabase.Size = New System.Drawing.Size(191, 22)
        Me.ctxManageDatabase.Text = "Management Center"
        '
        'QuickStartToolStripMenuItem
        '
        Me.QuickStartToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ctxDatabaseStartTables, Me.ctxDatabaseStartQuery})
        Me.QuickStartToolStripMenuItem.Image = CType(resources.GetObject("QuickStartToolStripMenuItem.Image"), System.Drawing.Image)
        Me.QuickStartToolStripMenuItem.Name = "QuickStartToolStripMenuItem"
        Me.QuickStartToolStripMenuItem.Size = New System.Drawing.Size(191, 22)
        Me.QuickStartToolStripMenuItem.Text = "Quick Start:"
        '
        'ctxDatabaseStartTables
        '
        Me.ctxDatabaseStartTables.Image = CType(resources.GetObject("ctxDatabaseStartTables.Image"), System.Drawing.Image)
        Me.ctxDatabaseStartTables.Name = "ctxDatabaseStartTables"
        Me.ctxDatabaseStartTables.Size = New System.Drawing.Size(195, 22)
        Me.ctxDatabaseStartTables.Text = "Show Database Tables..."
        '
        'ctxDatabaseStartQuery
        '
        Me.ctxDatabaseStartQuery.Image = CType(resources.GetObject("ctxDatabaseStartQuery.Image"), System.Drawing.Image)
        Me.ctxDatabaseStartQuery.Name = "ctxDatabaseStartQuery"
        Me.ctxDatabaseStartQuery.Size = New System.Drawing.Size(195, 22)
        Me.ctxDatabaseStartQuery.Text = "New TSQL Query..."
        '
        'ctxDatabaseStatus
        '
        Me.ctxDatabaseStatus.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ctxDatabaseStatusOnline, Me.ctxDatabaseStatusOffline})
        Me.ctxDatabaseStatus.Image = CType(resources.GetObject("ctxDatabaseStatus.Image"), System.Drawing.Image)
        Me.ctxDatabaseStatus.Name = "ctxDatabaseStatus"
        Me.ctxDatabaseStatus.Size = New System.Drawing.Size(191, 22)
        Me.ctxDatabaseStatus.Text = "Database Status"
        '
        'ctxDatabaseStatusOnline
        '
        Me.ctxDatabaseStatusOnline.Image = CType(resources.GetObject("ctxDatabaseStatusOnline.Image"), System.Drawing.Image)
        Me.ctxDatabaseStatusOnline.Name = "ctxDatabaseStatusOnline"
        Me.ctxDatabaseStatusOnline.Size = New System.Drawing.Size(142, 22)
        Me.ctxDatabaseStatusOnline.Text = "Bring ONLINE"
        '
        'ctxDatabaseStatusOffline
        '
        Me.ctxDatabaseStatusOffline.Image = CType(resources.GetObject("ctxDatabaseStatusOffline.Image"), System.Drawing.Image)
        Me.ctxDatabaseStatusOffline.Name = "ctxDatabaseStatusOffline"
        Me.ctxDatabaseStatusOffline.Size = New System.Drawing.Size(142, 22)
        Me.ctxDatabaseStatusOffline.Text = "Take OFFLINE"
        '
        'mnuImmediate
        '
        Me.mnuImmediate.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuDataBackup, Me.mnuLogBackup, Me.mnuDifferentialBackup, Me.ToolStripSeparator23, Me.mnuImmediateReindex, Me.mnuImmediateShrink, Me.mnuUpdateStatistics, Me.ToolStripSeparator9, Me.mnuIntegrityCheck})
        Me.mnuImmediate.Image = CType(resources.GetObject("mnuImmediate.Image"), System.Drawing.Image)
        Me.mnuImmediate.Name = "mnuImmediate"
        Me.mnuImmediate.Size = New System.Drawing.Size(191, 22)
        Me.mnuImmediate.Text = "Immediate Actions"
        '
        'mnuDataBackup
        '
        Me.mnuDataBackup.Image = CType(resources.GetObject("mnuDataBackup.Image"), System.Drawing.Image)
        Me.mnuDataBackup.Name = "mnuDataBackup"
        Me.mnuDataBackup.Size = New System.Drawing.Size(227, 22)
        Me.mnuDataBackup.Text = "Full Database Backup..."
        '
        'mnuLogBackup
        '
        Me.mnuLogBackup.Image = CType(resources.GetObject("mnuLogBackup.Image"), System.Drawing.Image)
        Me.mnuLogBackup.Name = "mnuLogBackup"
        Me.mnuLogBackup.Size = New System.Drawing.Size(227, 22)
        Me.mnuLogBackup.Text = "Transaction Log Backup..."
        '
        'mnuDifferentialBackup
        '
        Me.mnuDifferentialBackup.Image = CType(resources.GetObject("mnuDifferentialBackup.Image"), System.Drawing.Image)
        Me.mnuDifferentialBackup.Name = "mnuDifferentialBackup"
        Me.mnuDifferentialBackup.Size = New System.Drawing.Size(227, 22)
        Me.mnuDifferentialBackup.Text = "Differential Data Backup..."
        '
        'ToolStripSeparator23
        '
        Me.ToolStripSeparator23.Name = "ToolStripSeparator23"
        Me.ToolStripSeparator23.Size = New System.Drawing.Size(224, 6)
        '
        'mnuImmediateReindex
        '
        Me.mnuImmediateReindex.Image = CType(resources.GetObject("mnuImmediateReindex.Image"), System.Drawing.Image)
        Me.mnuImmediateReindex.Name = "mnuImmediateReindex"
        Me.mnuImmediateReindex.Size = New System.Drawing.Size(227, 22)
        Me.mnuImmediateReindex.Text = "Index Optimization..."
        '
        'mnuImmediateShrink
        '
        Me.mnuImmediateShrink.Image = CType(resources.GetObject("mnuImmediateShrink.Image"), System.Drawing.Image)
        Me.mnuImmediateShrink.Name = "mnuImmediateShrink"
        Me.mnuImmediateShrink.Size = New System.Drawing.Size(227, 22)
        Me.mnuImmediateShrink.Text = "Shrink Database..."
        '
        'mnuUpdateStatistics
        '
        Me.mnuUpdateStatistics.Image = CType(resources.GetObject("mnuUpdateStatistics.Image"), System.Drawing.Image)
        Me.mnuUpdateStatistics.Name = "mnuUpdateStatistics"
        Me.mnuUpdateStatistics.Size = New System.Drawing.Size(227, 22)
        Me.mnuUpdateStatistics.Text = "Update Database Statistics..."
        '
        'ToolStripSeparator9
        '
        Me.ToolStripSeparator9.Name = "ToolStripSeparator9"
        Me.ToolStripSeparator9.Size = New System.Drawing.Size(224, 6)
        '
        'mnuIntegrityCheck
        '
        Me.mnuIntegrityCheck.Image = CType(resources.GetObject("mnuIntegrityCheck.Image"), System.Drawing.Image)
        Me.mnuIntegrityCheck.Name = "mnuIntegrityCheck"
        Me.mnuIntegrityCheck.Size = New System.Drawing.Size(227, 22)
        Me.mnuIntegrityCheck.Text = "Perform Data Integrity Check..."
        '
        'mnuRestore
        '
        Me.mnuRestore.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuRestoreRegistered, Me.mnuRestorePointOfTime, Me.ToolStripSeparator13, Me.mnuRestoreExternal, Me.ToolStripSeparator33, Me.ctxDatabaseCloseUnfinishedRestore})
        Me.mnuRestore.Image = CType(resources.GetObject("mnuRestore.Image"), System.Drawing.Image)
        Me.mnuRestore.Name = "mnuRestore"
        Me.mnuRestore.Size = New System.Drawing.Size(191, 22)
        Me.mnuRestore.Text = "Restore Database"
        '
        'mnuRestoreRegistered
        '
        Me.mnuRestoreRegistered.Image = CType(resources.GetObject("mnuRestoreRegistered.Image"), System.Drawing.Image)
        Me.mnuRestoreRegistered.Name = "mnuRestoreRegistered"
        Me.mnuRestoreRegistered.Size = New System.Drawing.Size(225, 22)
        Me.mnuRestoreRegistered.Text = "From A Registered Backup..."
        '
        'mnuRestorePointOfTime
        '
        Me.mnuRestorePointOfTime.Image = CType(resources.GetObject("mnuRestorePointOfTime.Image"), System.Drawing.Image)
        Me.mnuRestorePointOfTime.Name = "mnuRestorePointOfTime"
        Me.mnuRestorePointOfTime.Size = New System.Drawing.Size(225, 22)
        Me.mnuRestorePointOfTime.Text = "To A Specific Point In Time..."
        '
        'ToolStripSeparator13
        '
        Me.ToolStripSeparator13.Name = "ToolStripSeparator13"
        Me.ToolStripSeparator13.Size = New System.Drawing.Size(222, 6)
        '
        'mnuRestoreExternal
        '
        Me.mnuRestoreExternal.Image = CType(resources.GetObject("mnuRestoreExternal.Image"), System.Drawing.Image)
        Me.mnuRestoreExternal.Name = "mnuRestoreExternal"
        Me.mnuRestoreExternal.Size = New System.Drawing.Size(225, 22)
        Me.mnuRestoreExternal.Text = "From An External Backup File..."
        '
        'ToolStripSeparator33
        '
        Me.ToolStripSeparator33.Name = "ToolStripSeparator33"
        Me.ToolStripSeparator33.Size = New System.Drawing.Size(222, 6)
        '
        'ctxDatabaseCloseUnfinishedRestore
        '
        Me.ctxDatabaseCloseUnfinishedRestore.Image = CType(resources.GetObject("ctxDatabaseCloseUnfinishedRestore.Image"), System.Drawing.Image)
        Me.ctxDatabaseCloseUnfinishedRestore.Name = "ctxDatabaseCloseUnfinishedRestore"
        Me.ctxDatabaseCloseUnfinishedRestore.Size = New System.Drawing.Size(225, 22)
        Me.ctxDatabaseCloseUnfinishedRestore.Text = "Close Unfinished Restore"
        '
        'ctxDbMaint
        '
        Me.ctxDbMaint.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ApplyMaintenanceSuiteToolStripMenuItem, Me.ToolStripSeparator14, Me.ctxDbMaintDetach})
        Me.ctxDbMaint.Image = CType(resources.GetObject("ctxDbMaint.Image"), System.Drawing.Image)
        Me.ctxDbMaint.Name = "ctxDbMaint"
        Me.ctxDbMaint.Size = New System.Drawing.Size(191, 22)
        Me.ctxDbMaint.Text = "Maintenance Settings"
        '
        'ApplyMaintenanceSuiteToolStripMenuItem
        '
        Me.ApplyMaintenanceSuiteToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.cmbDatabaseApplyMaintenanceSuiteDatabase})
        Me.ApplyMaintenanceSuiteToolStripMenuItem.Image = CType(resources.GetObject("ApplyMaintenanceSuiteToolStripMenuItem.Image"), System.Drawing.Image)
        Me.ApplyMaintenanceSuiteToolStripMenuItem.Name = "ApplyMaintenanceSuiteToolStripMenuItem"
        Me.ApplyMaintenanceSuiteToolStripMenuItem.Size = New System.Drawing.Size(220, 22)
        Me.ApplyMaintenanceSuiteToolStripMenuItem.Text = "Apply Maintenance Suite:"
        '
        'cmbDatabaseApplyMaintenanceSuiteDatabase
        '
        Me.cmbDatabaseApplyMaintenanceSuiteDatabase.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbDatabaseApplyMaintenanceSuiteDatabase.Name = "cmbDatabaseApplyMaintenanceSuiteDatabase"
        Me.cmbDatabaseApplyMaintenanceSuiteDatabase.Size = New System.Drawing.Size(200, 21)
        '
        'ToolStripSeparator14
        '
        Me.ToolStripSeparator14.Name = "ToolStripSeparator14"
        Me.ToolStripSeparator14.Size = New System.Drawing.Size(217, 6)
        '
        'ctxDbMaintDetach
        '
        Me.ctxDbMaintDetach.Image = CType(resources.GetObject("ctxDbMaintDetach.Image"), System.Drawing.Image)
        Me.ctxDbMaintDetach.Name = "ctxDbMaintDetach"
        Me.ctxDbMaintDetach.Size = New System.Drawing.Size(220, 22)
        Me.ctxDbMaintDetach.Text = "Remove All Maintenance Rules"
        '
        'ctxDbNotification
        '
        Me.ctxDbNotification.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ctxDatabaseNotificationActiveAlerts, Me.ToolStripSeparator19, Me.ApplyNotificationSuiteToolStripMenuItem, Me.ToolStripSeparator16, Me.ctxDbNotificationsRemove, Me.ctxDbDismissAlerts})
        Me.ctxDbNotification.Image = CType(resources.GetObject("ctxDbNotification.Image"), System.Drawing.Image)
        Me.ctxDbNotification.Name = "ctxDbNotification"
        Me.ctxDbNotification.Size = New System.Drawing.Size(191, 22)
        Me.ctxDbNotification.Text = "Notification Settings"
        '
        'ctxDatabaseNotificationActiveAlerts
        '
        Me.ctxDatabaseNotificationActiveAlerts.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ctxDatabaseNotificationActiveAlerts.Image = CType(resources.GetObject("ctxDatabaseNotificationActiveAlerts.Image"), System.Drawing.Image)
        Me.ctxDatabaseNotificationActiveAlerts.Name = "ctxDatabaseNotificationActiveAlerts"
        Me.ctxDatabaseNotificationActiveAlerts.Size = New System.Drawing.Size(232, 22)
        Me.ctxDatabaseNotificationActiveAlerts.Text = "View Currently Active Alerts"
        '
        'ToolStripSeparator19
        '
        Me.ToolStripSeparator19.Name = "ToolStripSeparator19"
        Me.ToolStripSeparator19.Size = New System.Drawing.Size(229, 6)
        '
        'ApplyNotificationSuiteToolStripMenuItem
        '
        Me.ApplyNotificationSuiteToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.cmbDatabaseApplyNotificationSuiteDatabase})
        Me.ApplyNotificationSuiteToolStripMenuItem.Image = CType(resources.GetObject("ApplyNotificationSuiteToolStripMenuItem.Image"), System.Drawing.Image)
        Me.ApplyNotificationSuiteToolStripMenuItem.Name = "ApplyNotificationSuiteToolStripMenuItem"
        Me.ApplyNotificationSuiteToolStripMenuItem.Size = New System.Drawing.Size(232, 22)
        Me.ApplyNotificationSuiteToolStripMenuItem.Text = "Apply Notification Suite:"
        '
        'cmbDatabaseApplyNotificationSuiteDatabase
        '
        Me.cmbDatabaseApplyNotificationSuiteDatabase.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbDatabaseApplyNotificationSuiteDatabase.Name = "cmbDatabaseApplyNotificationSuiteDatabase"
        Me.cmbDatabaseApplyNotificationSuiteDatabase.Size = New System.Drawing.Size(200, 21)
        '
        'ToolStripSeparator16
        '
        Me.ToolStripSeparator16.Name = "ToolStripSeparator16"
        Me.ToolStripSeparator16.Size = New System.Drawing.Size(229, 6)
        '
        'ctxDbNotificationsRemove
        '
        Me.ctxDbNotificationsRemove.Image = CType(resources.GetObject("ctxDbNotificationsRemove.Image"), System.Drawing.Image)
        Me.ctxDbNotificationsRemove.Name = "ctxDbNotificationsRemove"
        Me.ctxDbNotificationsRemove.Size = New System.Drawing.Size(232, 22)
        Me.ctxDbNotificationsRemove.Text = "Remove All Notification Settings"
        '
        'ctxDbDismissAlerts
        '
        Me.ctxDbDismissAlerts.Image = CType(resources.GetObject("ctxDbDismissAlerts.Image"), System.Drawing.Image)
        Me.ctxDbDismissAlerts.Name = "ctxDbDismissAlerts"
        Me.ctxDbDismissAlerts.Size = New System.Drawing.Size(232, 22)
        Me.ctxDbDismissAlerts.Text = "Remove All Active Alerts"
        '
        'mnuRemoveDb
        '
        Me.mnuRemoveDb.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuRemoveDbDelete, Me.mnuRemoveDbDetach})
        Me.mnuRemoveDb.Image = CType(resources.GetObject("mnuRemoveDb.Image"), System.Drawing.Image)
        Me.mnuRemoveDb.Name = "mnuRemoveDb"
        Me.mnuRemoveDb.Size = New System.Drawing.Size(191, 22)
        Me.mnuRemoveDb.Text = "Delete/Detach database"
        '
        'mnuRemoveDbDelete
        '
        Me.mnuRemoveDbDelete.Image = CType(resources.GetObject("mnuRemoveDbDelete.Image"), System.Drawing.Image)
        Me.mnuRemoveDbDelete.Name = "mnuRemoveDbDelete"
        Me.mnuRemoveDbDelete.Size = New System.Drawing.Size(247, 22)
        Me.mnuRemoveDbDelete.Text = "Delete Database (And physical files)"
        '
        'mnuRemoveDbDetach
        '
        Me.mnuRemoveDbDetach.Image = CType(resources.GetObject("mnuRemoveDbDetach.Image"), System.Drawing.Image)
        Me.mnuRemoveDbDetach.Name = "mnuRemoveDbDetach"
        Me.mnuRemoveDbDetach.Size = New System.Drawing.Size(247, 22)
        Me.mnuRemoveDbDetach.Text = "Detach (And keep the physical files)"
        '
        'ttpNodeInfo
        '
        '
        'ctxServerGroup
        '
        Me.ctxServerGroup.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ctxServerGroupFastImplementation, Me.ctxServerGroupMaintenanceSettings, Me.ctxServerGroupNotificationSettings, Me.ToolStripSeparator40, Me.ctxServerGroupAdvanced, Me.mnuRenameGroupToolStripMenuItem})
        Me.ctxServerGroup.Name = "cntServer"
        Me.ctxServerGroup.Size = New System.Drawing.Size(185, 120)
        '
        'ctxServerGroupFastImplementation
        '
        Me.ctxServerGroupFastImplementation.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ctxServerGroupFastImplementation.Image = CType(resources.GetObject("ctxServerGroupFastImplementation.Image"), System.Drawing.Image)
        Me.ctxServerGroupFastImplementation.Name = "ctxServerGroupFastImplementation"
        Me.ctxServerGroupFastImplementation.Size = New System.Drawing.Size(184, 22)
        Me.ctxServerGroupFastImplementation.Text = "Fast Implementation..."
        '
        'ctxServerGroupMaintenanceSettings
        '
        Me.ctxServerGroupMaintenanceSettings.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ctxServerGroupMaintenanceSettingsApply, Me.ShowDatabasesWithNoMaintenanceRulesToolStripMenuItem, Me.ToolStripSeparator37, Me.ctxServerGroupMaintenanceSettingsDetach})
        Me.ctxServerGroupMaintenanceSettings.Image = CType(resources.GetObject("ctxServerGroupMaintenanceSettings.Image"), System.Drawing.Image)
        Me.ctxServerGroupMaintenanceSettings.Name = "ctxServerGroupMaintenanceSettings"
        Me.ctxServerGroupMaintenanceSettings.Size = New System.Drawing.Size(184, 22)
        Me.ctxServerGroupMaintenanceSettings.Text = "Maintenance Settings"
        '
        'ctxServerGroupMaintenanceSettingsApply
        '
        Me.ctxServerGroupMaintenanceSettingsApply.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.cmbServerGroupMaintenanceSettingsApply})
        Me.ctxServerGroupMaintenanceSettingsApply.Image = CType(resources.GetObject("ctxServerGroupMaintenanceSettingsApply.Image"), System.Drawing.Image)
        Me.ctxServerGroupMaintenanceSettingsApply.Name = "ctxServerGroupMaintenanceSettingsApply"
        Me.ctxServerGroupMaintenanceSettingsApply.Size = New System.Drawing.Size(301, 22)
        Me.ctxServerGroupMaintenanceSettingsApply.Text = "Apply Maintenance Suite To All Databases:"
        '
        'cmbServerGroupMaintenanceSettingsApply
        '
        Me.cmbServerGroupMaintenanceSettingsApply.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbServerGroupMaintenanceSettingsApply.Name = "cmbServerGroupMaintenanceSettingsApply"
        Me.cmbServerGroupMaintenanceSettingsApply.Size = New System.Drawing.Size(200, 21)
        '
        'ShowDatabasesWithNoMaintenanceRulesToolStripMenuItem
        '
        Me.ShowDatabasesWithNoMaintenanceRulesToolStripMenuItem.Image = CType(resources.GetObject("ShowDatabasesWithNoMaintenanceRulesToolStripMenuItem.Image"), System.Drawing.Image)
        Me.ShowDatabasesWithNoMaintenanceRulesToolStripMenuItem.Name = "ShowDatabasesWithNoMaintenanceRulesToolStripMenuItem"
        Me.ShowDatabasesWithNoMaintenanceRulesToolStripMenuItem.Size = New System.Drawing.Size(301, 22)
        Me.ShowDatabasesWithNoMaintenanceRulesToolStripMenuItem.Text = "Show Databases With No Maintenance Rules"
        '
        'ToolStripSeparator37
        '
        Me.ToolStripSeparator37.Name = "ToolStripSeparator37"
        Me.ToolStripSeparator37.Size = New System.Drawing.Size(298, 6)
        '
        'ctxServerGroupMaintenanceSettingsDetach
        '
        Me.ctxServerGroupMaintenanceSettingsDetach.Image = CType(resources.GetObject("ctxServerGroupMaintenanceSettingsDetach.Image"), System.Drawing.Image)
        Me.ctxServerGroupMaintenanceSettingsDetach.Name = "ctxServerGroupMaintenanceSettingsDetach"
        Me.ctxServerGroupMaintenanceSettingsDetach.Size = New System.Drawing.Size(301, 22)
        Me.ctxServerGroupMaintenanceSettingsDetach.Text = "Remove Maintenance Rules From All Databases"
        '
        'ctxServerGroupNotificationSettings
        '
        Me.ctxServerGroupNotificationSettings.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ctxServerGroupNotificationSettingsApplyServers, Me.ctxServerGroupNotificationSettingsApplyDatabases, Me.ShowDatabasesWithNoNotificationSettingsToolStripMenuItem, Me.ToolStripSeparator38, Me.ctxServerGroupNotificationSettingsRemoveServerSettings, Me.ctxServerGroupNotificationSettingsRemoveServersAlerts, Me.ToolStripSeparator39, Me.ctxServerGroupNotificationSettingsRemoveDatabasesSettings, Me.ctxServerGroupNotificationSettingsRemoveDatabasesAlerts})
        Me.ctxServerGroupNotificationSettings.Image = CType(resources.GetObject("ctxServerGroupNotificationSettings.Image"), System.Drawing.Image)
        Me.ctxServerGroupNotificationSettings.Name = "ctxServerGroupNotificationSettings"
        Me.ctxServerGroupNotificationSettings.Size = New System.Drawing.Size(184, 22)
        Me.ctxServerGroupNotificationSettings.Text = "Notification Settings"
        '
        'ctxServerGroupNotificationSettingsApplyServers
        '
        Me.ctxServerGroupNotificationSettingsApplyServers.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.cmbServerGroupNotificationSettingsApplyServers})
        Me.ctxServerGroupNotificationSettingsApplyServers.Image = CType(resources.GetObject("ctxServerGroupNotificationSettingsApplyServers.Image"), System.Drawing.Image)
        Me.ctxServerGroupNotificationSettingsApplyServers.Name = "ctxServerGroupNotificationSettingsApplyServers"
        Me.ctxServerGroupNotificationSettingsApplyServers.Size = New System.Drawing.Size(321, 22)
        Me.ctxServerGroupNotificationSettingsApplyServers.Text = "Apply Notification Suite To All Servers:"
        '
        'cmbServerGroupNotificationSettingsApplyServers
        '
        Me.cmbServerGroupNotificationSettingsApplyServers.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbServerGroupNotificationSettingsApplyServers.Name = "cmbServerGroupNotificationSettingsApplyServers"
        Me.cmbServerGroupNotificationSettingsApplyServers.Size = New System.Drawing.Size(200, 21)
        '
        'ctxServerGroupNotificationSettingsApplyDatabases
        '
        Me.ctxServerGroupNotificationSettingsApplyDatabases.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.cmbServerGroupNotificationSettingsApplyDatabases})
        Me.ctxServerGroupNotificationSettingsApplyDatabases.Image = CType(resources.GetObject("ctxServerGroupNotificationSettingsApplyDatabases.Image"), System.Drawing.Image)
        Me.ctxServerGroupNotificationSettingsApplyDatabases.Name = "ctxServerGroupNotificationSettingsApplyDatabases"
        Me.ctxServerGroupNotificationSettingsApplyDatabases.Size = New System.Drawing.Size(321, 22)
        Me.ctxServerGroupNotificationSettingsApplyDatabases.Text = "Apply Notification Suite To All Databases:"
        '
        'cmbServerGroupNotificationSettingsApplyDatabases
        '
        Me.cmbServerGroupNotificationSettingsApplyDatabases.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbServerGroupNotificationSettingsApplyDatabases.Name = "cmbServerGroupNotificationSettingsApplyDatabases"
        Me.cmbServerGroupNotificationSettingsApplyDatabases.Size = New System.Drawing.Size(200, 21)
        '
        'ShowDatabasesWithNoNotificationSettingsToolStripMenuItem
        '
        Me.ShowDatabasesWithNoNotificationSettingsToolStripMenuItem.Image = CType(resources.GetObject("ShowDatabasesWithNoNotificationSettingsToolStripMenuItem.Image"), System.Drawing.Image)
        Me.ShowDatabasesWithNoNotificationSettingsToolStripMenuItem.Name = "ShowDatabasesWithNoNotificationSettingsToolStripMenuItem"
        Me.ShowDatabasesWithNoNotificationSettingsToolStripMenuItem.Size = New System.Drawing.Size(321, 22)
        Me.ShowDatabasesWithNoNotificationSettingsToolStripMenuItem.Text = "Show Databases With No Notification Settings"
        '
        'ToolStripSeparator38
        '
        Me.ToolStripSeparator38.Name = "ToolStripSeparator38"
        Me.ToolStripSeparator38.Size = New System.Drawing.Size(318, 6)
        '
        'ctxServerGroupNotificationSettingsRemoveServerSettings
        '
        Me.ctxServerGroupNotificationSettingsRemoveServerSettings.Image = CType(resources.GetObject("ctxServerGroupNotificationSettingsRemoveServerSettings.Image"), System.Drawing.Image)
        Me.ctxServerGroupNotificationSettingsRemoveServerSettings.Name = "ctxServerGroupNotificationSettingsRemoveServerSettings"
        Me.ctxServerGroupNotificationSettingsRemoveServerSettings.Size = New System.Drawing.Size(321, 22)
        Me.ctxServerGroupNotificationSettingsRemoveServerSettings.Text = "Remove All Notification Settings From All Servers"
        '
        'ctxServerGroupNotificationSettingsRemoveServersAlerts
        '
        Me.ctxServerGroupNotificationSettingsRemoveServersAlerts.Image = CType(resources.GetObject("ctxServerGroupNotificationSettingsRemoveServersAlerts.Image"), System.Drawing.Image)
        Me.ctxServerGroupNotificationSettingsRemoveServersAlerts.Name = "ctxServerGroupNotificationSettingsRemoveServersAlerts"
        Me.ctxServerGroupNotificationSettingsRemoveServersAlerts.Size = New System.Drawing.Size(321, 22)
        Me.ctxServerGroupNotificationSettingsRemoveServersAlerts.Text = "Remove All Active Alerts From All Servers"
        '
        'ToolStripSeparator39
        '
        Me.ToolStripSeparator39.Name = "ToolStripSeparator39"
        Me.ToolStripSeparator39.Size = New System.Drawing.Size(318, 6)
        '
        'ctxServerGroupNotificationSettingsRemoveDatabasesSettings
        '
        Me.ctxServerGroupNotificationSettingsRemoveDatabasesSettings.Image = CType(resources.GetObject("ctxServerGroupNotificationSettingsRemoveDatabasesSettings.Image"), System.Drawing.Image)
        Me.ctxServerGroupNotificationSettingsRemoveDatabasesSettings.Name = "ctxServerGroupNotificationSettingsRemoveDatabasesSettings"
        Me.ctxServerGroupNotificationSettingsRemoveDatabasesSettings.Size = New System.Drawing.Size(321, 22)
        Me.ctxServerGroupNotificationSettingsRemoveDatabasesSettings.Text = "Remove All Notification Settings From All Databases"
        '
        'ctxServerGroupNotificationSettingsRemoveDatabasesAlerts
        '
        Me.ctxServerGroupNotificationSettingsRemoveDatabasesAlerts.Image = CType(resources.GetObject("ctxServerGroupNotificationSettingsRemoveDatabasesAlerts.Image"), System.Drawing.Image)
        Me.ctxServerGroupNotificationSettingsRemoveDatabasesAlerts.Name = "ctxServerGroupNotificationSettingsRemoveDatabasesAlerts"
        Me.ctxServerGroupNotificationSettingsRemoveDatabasesAlerts.Size = New System.Drawing.Size(321, 22)
        Me.ctxServerGroupNotificationSettingsRemoveDatabasesAlerts.Text = "Remove All Active Alerts From All Databases"
        '
        'ToolStripSeparator40
        '
        Me.ToolStripSeparator40.Name = "ToolStripSeparator40"
        Me.ToolStripSeparator40.Size = New System.Drawing.Size(181, 6)
        '
        'ctxServerGroupAdvanced
        '
        Me.ctxServerGroupAdvanced.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ctxServerGroupAdvancedActivation, Me.ToolStripSeparator41, Me.ctxServerGroupAdvancedOptions})
        Me.ctxServerGroupAdvanced.Image = CType(resources.GetObject("ctxServerGroupAdvanced.Image"), System.Drawing.Image)
        Me.ctxServerGroupAdvanced.Name = "ctxServerGroupAdvanced"
        Me.ctxServerGroupAdvanced.Size = New System.Drawing.Size(184, 22)
        Me.ctxServerGroupAdvanced.Text = "Advanced"
        '
        'ctxServerGroupAdvancedActivation
        '
        Me.ctxServerGroupAdvancedActivation.Image = CType(resources.GetObject("ctxServerGroupAdvancedActivation.Image"), System.Drawing.Image)
        Me.ctxServerGroupAdvancedActivation.Name = "ctxServerGroupAdvancedActivation"
        Me.ctxServerGroupAdvancedActivation.Size = New System.Drawing.Size(200, 22)
        Me.ctxServerGroupAdvancedActivation.Text = "AlneTro SQL Activation"
        '
        'ToolStripSeparator41
        '
        Me.ToolStripSeparator41.Name = "ToolStripSeparator41"
        Me.ToolStripSeparator41.Size = New System.Drawing.Size(197, 6)
        '
        'ctxServerGroupAdvancedOptions
        '
        Me.ctxServerGroupAdvancedOptions.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ctxServerGroupAdvancedOptionsEnableCmdShell, Me.ctxServerGroupAdvancedOptionsDisableCmdShell, Me.ToolStripSeparator42, Me.ctxServerGroupAdvancedOptionsClearCache, Me.ToolStripSeparator43, Me.ctxServerGroupAdvancedOptionsEnableOle, Me.ToolStripSeparator44, Me.ctxServerGroupAdvancedOptionsRecreateProc})
        Me.ctxServerGroupAdvancedOptions.Image = CType(resources.GetObject("ctxServerGroupAdvancedOptions.Image"), System.Drawing.Image)
        Me.ctxServerGroupAdvancedOptions.Name = "ctxServerGroupAdvancedOptions"
        Me.ctxServerGroupAdvancedOptions.Size = New System.Drawing.Size(200, 22)
        Me.ctxServerGroupAdvancedOptions.Text = "SQL Server Options"
        '
        'ctxServerGroupAdvancedOptionsEnableCmdShell
        '
        Me.ctxServerGroupAdvancedOptionsEnableCmdShell.Image = CType(resources.GetObject("ctxServerGroupAdvancedOptionsEnableCmdShell.Image"), System.Drawing.Image)
        Me.ctxServerGroupAdvancedOptionsEnableCmdShell.Name = "ctxServerGroupAdvancedOptionsEnableCmdShell"
        Me.ctxServerGroupAdvancedOptionsEnableCmdShell.Size = New System.Drawing.Size(259, 22)
        Me.ctxServerGroupAdvancedOptionsEnableCmdShell.Text = "Enable Command Shell Execution"
        '
        'ctxServerGroupAdvancedOptionsDisableCmdShell
        '
        Me.ctxServerGroupAdvancedOptionsDisableCmdShell.Image = CType(resources.GetObject("ctxServerGroupAdvancedOptionsDisableCmdShell.Image"), System.Drawing.Image)
        Me.ctxServerGroupAdvancedOptionsDisableCmdShell.Name = "ctxServerGroupAdvancedOptionsDisableCmdShell"
        Me.ctxServerGroupAdvancedOptionsDisableCmdShell.Size = New System.Drawing.Size(259, 22)
        Me.ctxServerGroupAdvancedOptionsDisableCmdShell.Text = "Disable Command Shell Execution"
        '
        'ToolStripSeparator42
        '
        Me.ToolStripSeparator42.Name = "ToolStripSeparator42"
        Me.ToolStripSeparator42.Size = New System.Drawing.Size(256, 6)
        '
        'ctxServerGroupAdvancedOptionsClearCache
        '
        Me.ctxServerGroupAdvancedOptionsClearCache.Image = CType(resources.GetObject("ctxServerGroupAdvancedOptionsClearCache.Image"), System.Drawing.Image)
        Me.ctxServerGroupAdvancedOptionsClearCache.Name = "ctxServerGroupAdvancedOptionsClearCache"
        Me.ctxServerGroupAdvancedOptionsClearCache.Size = New System.Drawing.Size(259, 22)
        Me.ctxServerGroupAdvancedOptionsClearCache.Text = "Clear Procedure Cache"
        '
        'ToolStripSeparator43
        '
        Me.ToolStripSeparator43.Name = "ToolStripSeparator43"
        Me.ToolStripSeparator43.Size = New System.Drawing.Size(256, 6)
        '
        'ctxServerGroupAdvancedOptionsEnableOle
        '
        Me.ctxServerGroupAdvancedOptionsEnableOle.Image = CType(resources.GetObject("ctxServerGroupAdvancedOptionsEnableOle.Image"), System.Drawing.Image)
        Me.ctxServerGroupAdvancedOptionsEnableOle.Name = "ctxServerGroupAdvancedOptionsEnableOle"
        Me.ctxServerGroupAdvancedOptionsEnableOle.Size = New System.Drawing.Size(259, 22)
        Me.ctxServerGroupAdvancedOptionsEnableOle.Text = "Enable Ole Automation Procedures"
        '
        'ToolStripSeparator44
        '
        Me.ToolStripSeparator44.Name = "ToolStripSeparator44"
        Me.ToolStripSeparator44.Size = New System.Drawing.Size(256, 6)
        '
        'ctxServerGroupAdvancedOptionsRecreateProc
        '
        Me.ctxServerGroupAdvancedOptionsRecreateProc.Image = CType(resources.GetObject("ctxServerGroupAdvancedOptionsRecreateProc.Image"), System.Drawing.Image)
        Me.ctxServerGroupAdvancedOptionsRecreateProc.Name = "ctxServerGroupAdvancedOptionsRecreateProc"
        Me.ctxServerGroupAdvancedOptionsRecreateProc.Size = New System.Drawing.Size(259, 22)
        Me.ctxServerGroupAdvancedOptionsRecreateProc.Text = "Re-Create AlneTro SQL Procedures"
        '
        'mnuRenameGroupToolStripMenuItem
        '
        Me.mnuRenameGroupToolStripMenuItem.Image = Global.BelvoNor.Pro.Console.My.Resources.Resources.clients_161
        Me.mnuRenameGroupToolStripMenuItem.Name = "mnuRenameGroupToolStripMenuItem"
        Me.mnuRenameGroupToolStripMenuItem.Size = New System.Drawing.Size(184, 22)
        Me.mnuRenameGroupToolStripMenuItem.Text = "Rename Group..."
        '
        'usrTree
        '
        Me.usrTree.AllowMultiLevelSelect = False
        Me.usrTree.BackColor = System.Drawing.Color.WhiteSmoke
        Me.usrTree.Dock = System.Windows.Forms.DockStyle.Fill
        Me.usrTree.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.usrTree.ImageKey = "Server"
        Me.usrTree.ImageList = Me.imgObjects
        Me.usrTree.Location = New System.Drawing.Point(0, 125)
        Me.usrTree.Name = "usrTree"
        Me.usrTree.PathSeparator = ";"
        Me.usrTree.SelectedImageKey = "Server"
        Me.usrTree.SelectedNodes = CType(resources.GetObject("usrTree.SelectedNodes"), System.Collections.ArrayList)
        Me.usrTree.ShowNodeToolTips = True
        Me.usrTree.Size = New System.Drawing.Size(184, 223)
        Me.usrTree.TabIndex = 2
        '
        'usrTreeServer
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.usrTree)
        Me.Controls.Add(Me.pnlSummary)
        Me.Controls.Add(Me.toolServer)
        Me.DoubleBuffered = True
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.MinimumSize = New System.Drawing.Size(175, 0)
        Me.Name = "usrTreeServer"
        Me.Size = New System.Drawing.Size(184, 348)
        Me.toolServer.ResumeLayout(False)
        Me.toolServer.PerformLayout()
        Me.cntServer.ResumeLayout(False)
        Me.pnlSummary.ResumeLayout(False)
        Me.cntDatabase.ResumeLayout(False)
        Me.ctxServerGroup.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
