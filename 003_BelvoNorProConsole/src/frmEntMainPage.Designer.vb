Partial Class frmEntMainPage
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmEntMainPage))
        Dim OutlookBarButton1 As OutlookBarButton = New OutlookBarButton
        Dim OutlookBarButton2 As OutlookBarButton = New OutlookBarButton
        Dim OutlookBarButton3 As OutlookBarButton = New OutlookBarButton
        Dim OutlookBarButton4 As OutlookBarButton = New OutlookBarButton
        Dim OutlookBarButton5 As OutlookBarButton = New OutlookBarButton
        Dim OutlookBarButton6 As OutlookBarButton = New OutlookBarButton
        Dim OutlookBarButton7 As OutlookBarButton = New OutlookBarButton
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip
        Me.stripSecurityEnabled = New System.Windows.Forms.ToolStripStatusLabel
        Me.stripUserLogin = New System.Windows.Forms.ToolStripStatusLabel
        Me.ToolStripStatusLabel1 = New System.Windows.Forms.ToolStripStatusLabel
        Me.stripServers = New System.Windows.Forms.ToolStripStatusLabel
        Me.stripRepositoryTitle = New System.Windows.Forms.ToolStripStatusLabel
        Me.stripRepositoryServer = New System.Windows.Forms.ToolStripStatusLabel
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip
        Me.SQLManageToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuSrcDashboard = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuSrcManagementCenter = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuSrcScheduledOperations = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuDisasterRecovery = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuSrcMultiServerScripting = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuSrcMaintenanceRules = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuSrcNotificationRules = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuExit = New System.Windows.Forms.ToolStripMenuItem
        Me.ViewToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuConsoleShowActivityLog = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuViewShowSampleDatabases = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuViewShowSystemDatabases = New System.Windows.Forms.ToolStripMenuItem
        Me.RepositoryToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuRepositoryDisconnect = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuRepositoryRemove = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuSeperatorExportImport = New System.Windows.Forms.ToolStripSeparator
        Me.mnuRepositoryExport = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuRepositoryImport = New System.Windows.Forms.ToolStripMenuItem
        Me.OptionsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuSqlManageDefaultSettings = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuSecuritySettings = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuADSettings = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuAlertDefinitionSettings = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator8 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuConsoleLogFile = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuDeleteConsoleLogFile = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuAutoCloseSuccessfullActions = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator
        Me.MaintenanceRulesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuMaintenanceRulesDefaultsRestore = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator7 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuOptionsMultiServerScripts = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuOptionsMultiServerScriptsReportQueryText = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuHelp = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuAbout = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuOpenHelpFile = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuContactInformation = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuSQLManageActivation = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuDebug = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuDebugExecute = New System.Windows.Forms.ToolStripMenuItem
        Me.NewStatusToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.pnlLeft = New System.Windows.Forms.Panel
        Me.pnlTree = New System.Windows.Forms.Panel
        Me.UsrTreeServer1 = New usrTreeServer
        Me.pnlMainMenuBarContainer = New System.Windows.Forms.Panel
        Me.mnuMainMenuBar = New OutlookBar(Me.components)
        Me.Splitter1 = New System.Windows.Forms.Splitter
        Me.imgPlus = New System.Windows.Forms.ImageList(Me.components)
        Me.imgStatus = New System.Windows.Forms.ImageList(Me.components)
        Me.splitActivityLog = New System.Windows.Forms.Splitter
        Me.pnlActivityLog = New System.Windows.Forms.Panel
        Me.txtActivityLog = New System.Windows.Forms.RichTextBox
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip
        Me.toolSave = New System.Windows.Forms.ToolStripButton
        Me.toolClear = New System.Windows.Forms.ToolStripButton
        Me.pnlConsoleActivityLogTitle = New System.Windows.Forms.Panel
        Me.lblConsoleActivityLogClose = New System.Windows.Forms.Label
        Me.lblActivityLogTitle = New System.Windows.Forms.Label
        Me.pnlTitle = New usrPanelTitle(Me.components)
        Me.StatusStrip1.SuspendLayout()
        Me.MenuStrip1.SuspendLayout()
        Me.pnlLeft.SuspendLayout()
        Me.pnlTree.SuspendLayout()
        Me.pnlMainMenuBarContainer.SuspendLayout()
        Me.pnlActivityLog.SuspendLayout()
        Me.ToolStrip1.SuspendLayout()
        Me.pnlConsoleActivityLogTitle.SuspendLayout()
        Me.SuspendLayout()
        '
        'StatusStrip1
        '
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.stripSecurityEnabled, Me.stripUserLogin, Me.ToolStripStatusLabel1, Me.stripServers, Me.stripRepositoryTitle, Me.stripRepositoryServer})
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 466)
        Me.StatusStrip1.MaximumSize = New System.Drawing.Size(0, 22)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.ShowItemToolTips = True
        Me.StatusStrip1.Size = New System.Drawing.Size(705, 22)
        Me.StatusStrip1.TabIndex = 1
        Me.StatusStrip1.Text = "StatusStrip1"
        '
        'stripSecurityEnabled
        '
        Me.stripSecurityEnabled.BackColor = System.Drawing.Color.Transparent
        Me.stripSecurityEnabled.BorderSides = System.Windows.Forms.ToolStripStatusLabelBorderSides.Right
        Me.stripSecurityEnabled.Enabled = False
        Me.stripSecurityEnabled.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.stripSecurityEnabled.Image = CType(resources.GetObject("stripSecurityEnabled.Image"), System.Drawing.Image)
        Me.stripSecurityEnabled.Name = "stripSecurityEnabled"
        Me.stripSecurityEnabled.Size = New System.Drawing.Size(76, 17)
        Me.stripSecurityEnabled.Text = "SECURITY"
        '
        'stripUserLogin
        '
        Me.stripUserLogin.BackColor = System.Drawing.Color.Transparent
        Me.stripUserLogin.BorderSides = System.Windows.Forms.ToolStripStatusLabelBorderSides.Right
        Me.stripUserLogin.Enabled = False
        Me.stripUserLogin.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.stripUserLogin.Image = CType(resources.GetObject("stripUserLogin.Image"), System.Drawing.Image)
        Me.stripUserLogin.Name = "stripUserLogin"
        Me.stripUserLogin.Size = New System.Drawing.Size(52, 17)
        Me.stripUserLogin.Text = "Login"
        '
        'ToolStripStatusLabel1
        '
        Me.ToolStripStatusLabel1.BackColor = System.Drawing.Color.Transparent
        Me.ToolStripStatusLabel1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ToolStripStatusLabel1.Image = CType(resources.GetObject("ToolStripStatusLabel1.Image"), System.Drawing.Image)
        Me.ToolStripStatusLabel1.Name = "ToolStripStatusLabel1"
        Me.ToolStripStatusLabel1.Size = New System.Drawing.Size(86, 17)
        Me.ToolStripStatusLabel1.Text = "SQL Servers:"
        '
        'stripServers
        '
        Me.stripServers.BackColor = System.Drawing.Color.Transparent
        Me.stripServers.BorderSides = System.Windows.Forms.ToolStripStatusLabelBorderSides.Right
        Me.stripServers.Name = "stripServers"
        Me.stripServers.Size = New System.Drawing.Size(17, 17)
        Me.stripServers.Text = "0"
        '
        'stripRepositoryTitle
        '
        Me.stripRepositoryTitle.BackColor = System.Drawing.Color.Transparent
        Me.stripRepositoryTitle.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.stripRepositoryTitle.ForeColor = System.Drawing.Color.Gray
        Me.stripRepositoryTitle.Name = "stripRepositoryTitle"
        Me.stripRepositoryTitle.Size = New System.Drawing.Size(97, 17)
        Me.stripRepositoryTitle.Text = "Repository server:"
        '
        'stripRepositoryServer
        '
        Me.stripRepositoryServer.BackColor = System.Drawing.Color.Transparent
        Me.stripRepositoryServer.BorderSides = System.Windows.Forms.ToolStripStatusLabelBorderSides.Right
        Me.stripRepositoryServer.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.stripRepositoryServer.ForeColor = System.Drawing.Color.Gray
        Me.stripRepositoryServer.Name = "stripRepositoryServer"
        Me.stripRepositoryServer.Size = New System.Drawing.Size(4, 17)
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SQLManageToolStripMenuItem, Me.ViewToolStripMenuItem, Me.RepositoryToolStripMenuItem, Me.OptionsToolStripMenuItem, Me.mnuHelp, Me.mnuDebug})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(705, 24)
        Me.MenuStrip1.TabIndex = 2
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'SQLManageToolStripMenuItem
        '
        Me.SQLManageToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuSrcDashboard, Me.mnuSrcManagementCenter, Me.mnuSrcScheduledOperations, Me.mnuDisasterRecovery, Me.mnuSrcMultiServerScripting, Me.mnuSrcMaintenanceRules, Me.mnuSrcNotificationRules, Me.ToolStripSeparator1, Me.mnuExit})
        Me.SQLManageToolStripMenuItem.Name = "SQLManageToolStripMenuItem"
        Me.SQLManageToolStripMenuItem.Size = New System.Drawing.Size(41, 20)
        Me.SQLManageToolStripMenuItem.Text = "&Main"
        '
        'mnuSrcDashboard
        '
        Me.mnuSrcDashboard.Image = CType(resources.GetObject("mnuSrcDashboard.Image"), System.Drawing.Image)
        Me.mnuSrcDashboard.Name = "mnuSrcDashboard"
        Me.mnuSrcDashboard.Size = New System.Drawing.Size(186, 22)
        Me.mnuSrcDashboard.Text = "&Dashboard"
        '
        'mnuSrcManagementCenter
        '
        Me.mnuSrcManagementCenter.Image = CType(resources.GetObject("mnuSrcManagementCenter.Image"), System.Drawing.Image)
        Me.mnuSrcManagementCenter.Name = "mnuSrcManagementCenter"
        Me.mnuSrcManagementCenter.Size = New System.Drawing.Size(186, 22)
        Me.mnuSrcManagementCenter.Text = "Management &Center"
        '
        'mnuSrcScheduledOperations
        '
        Me.mnuSrcScheduledOperations.Image = CType(resources.GetObject("mnuSrcScheduledOperations.Image"), System.Drawing.Image)
        Me.mnuSrcScheduledOperations.Name = "mnuSrcScheduledOperations"
        Me.mnuSrcScheduledOperations.Size = New System.Drawing.Size(186, 22)
        Me.mnuSrcScheduledOperations.Text = "&Scheduled Operations"
        '
        'mnuDisasterRecovery
        '
        Me.mnuDisasterRecovery.Image = CType(resources.GetObject("mnuDisasterRecovery.Image"), System.Drawing.Image)
        Me.mnuDisasterRecovery.Name = "mnuDisasterRecovery"
        Me.mnuDisasterRecovery.Size = New System.Drawing.Size(186, 22)
        Me.mnuDisasterRecovery.Text = "Disaster Recovery"
        '
        'mnuSrcMultiServerScripting
        '
        Me.mnuSrcMultiServerScripting.Image = CType(resources.GetObject("mnuSrcMultiServerScripting.Image"), System.Drawing.Image)
        Me.mnuSrcMultiServerScripting.Name = "mnuSrcMultiServerScripting"
        Me.mnuSrcMultiServerScripting.Size = New System.Drawing.Size(186, 22)
        Me.mnuSrcMultiServerScripting.Text = "&Multi-Server Scripting"
        '
        'mnuSrcMaintenanceRules
        '
        Me.mnuSrcMaintenanceRules.Image = CType(resources.GetObject("mnuSrcMaintenanceRules.Image"), System.Drawing.Image)
        Me.mnuSrcMaintenanceRules.Name = "mnuSrcMaintenanceRules"
        Me.mnuSrcMaintenanceRules.Size = New System.Drawing.Size(186, 22)
        Me.mnuSrcMaintenanceRules.Text = "Maintenance &Rules"
        '
        'mnuSrcNotificationRules
        '
        Me.mnuSrcNotificationRules.Image = CType(resources.GetObject("mnuSrcNotificationRules.Image"), System.Drawing.Image)
        Me.mnuSrcNotificationRules.Name = "mnuSrcNotificationRules"
        Me.mnuSrcNotificationRules.Size = New System.Drawing.Size(186, 22)
        Me.mnuSrcNotificationRules.Text = "&Notification Rules"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(183, 6)
        '
        'mnuExit
        '
        Me.mnuExit.Image = CType(resources.GetObject("mnuExit.Image"), System.Drawing.Image)
        Me.mnuExit.Name = "mnuExit"
        Me.mnuExit.Size = New System.Drawing.Size(186, 22)
        Me.mnuExit.Text = "&Exit BelvoNor Pro"
        '
        'ViewToolStripMenuItem
        '
        Me.ViewToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuConsoleShowActivityLog, Me.ToolStripSeparator5, Me.mnuViewShowSampleDatabases, Me.mnuViewShowSystemDatabases})
        Me.ViewToolStripMenuItem.Name = "ViewToolStripMenuItem"
        Me.ViewToolStripMenuItem.Size = New System.Drawing.Size(41, 20)
        Me.ViewToolStripMenuItem.Text = "View"
        '
        'mnuConsoleShowActivityLog
        '
        Me.mnuConsoleShowActivityLog.Checked = My.MySettings.Default.MainShowConsoleActivityLog
        Me.mnuConsoleShowActivityLog.CheckOnClick = True
        Me.mnuConsoleShowActivityLog.Image = CType(resources.GetObject("mnuConsoleShowActivityLog.Image"), System.Drawing.Image)
        Me.mnuConsoleShowActivityLog.Name = "mnuConsoleShowActivityLog"
        Me.mnuConsoleShowActivityLog.Size = New System.Drawing.Size(200, 22)
        Me.mnuConsoleShowActivityLog.Text = "Show Console Activity Log"
        '
        'ToolStripSeparator5
        '
        Me.ToolStripSeparator5.Name = "ToolStripSeparator5"
        Me.ToolStripSeparator5.Size = New System.Drawing.Size(197, 6)
        '
        'mnuViewShowSampleDatabases
        '
        Me.mnuViewShowSampleDatabases.Checked = True
        Me.mnuViewShowSampleDatabases.CheckOnClick = True
        Me.mnuViewShowSampleDatabases.CheckState = System.Windows.Forms.CheckState.Checked
        Me.mnuViewShowSampleDatabases.Image = CType(resources.GetObject("mnuViewShowSampleDatabases.Image"), System.Drawing.Image)
        Me.mnuViewShowSampleDatabases.Name = "mnuViewShowSampleDatabases"
        Me.mnuViewShowSampleDatabases.Size = New System.Drawing.Size(200, 22)
        Me.mnuViewShowSampleDatabases.Text = "Show Sample Database"
        '
        'mnuViewShowSystemDatabases
        '
        Me.mnuViewShowSystemDatabases.Checked = True
        Me.mnuViewShowSystemDatabases.CheckOnClick = True
        Me.mnuViewShowSystemDatabases.CheckState = System.Windows.Forms.CheckState.Checked
        Me.mnuViewShowSystemDatabases.Image = CType(resources.GetObject("mnuViewShowSystemDatabases.Image"), System.Drawing.Image)
        Me.mnuViewShowSystemDatabases.Name = "mnuViewShowSystemDatabases"
        Me.mnuViewShowSystemDatabases.Size = New System.Drawing.Size(200, 22)
        Me.mnuViewShowSystemDatabases.Text = "Show System Database"
        '
        'RepositoryToolStripMenuItem
        '
        Me.RepositoryToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuRepositoryDisconnect, Me.mnuRepositoryRemove, Me.mnuSeperatorExportImport, Me.mnuRepositoryExport, Me.mnuRepositoryImport})
        Me.RepositoryToolStripMenuItem.Name = "RepositoryToolStripMenuItem"
        Me.RepositoryToolStripMenuItem.Size = New System.Drawing.Size(71, 20)
        Me.RepositoryToolStripMenuItem.Text = "Repository"
        '
        'mnuRepositoryDisconnect
        '
        Me.mnuRepositoryDisconnect.Image = CType(resources.GetObject("mnuRepositoryDisconnect.Image"), System.Drawing.Image)
        Me.mnuRepositoryDisconnect.Name = "mnuRepositoryDisconnect"
        Me.mnuRepositoryDisconnect.Size = New System.Drawing.Size(262, 22)
        Me.mnuRepositoryDisconnect.Text = "Disconnect From Repository"
        '
        'mnuRepositoryRemove
        '
        Me.mnuRepositoryRemove.Image = CType(resources.GetObject("mnuRepositoryRemove.Image"), System.Drawing.Image)
        Me.mnuRepositoryRemove.Name = "mnuRepositoryRemove"
        Me.mnuRepositoryRemove.Size = New System.Drawing.Size(262, 22)
        Me.mnuRepositoryRemove.Text = "Remove BelvoNor Pro Repository"
        '
        'mnuSeperatorExportImport
        '
        Me.mnuSeperatorExportImport.Name = "mnuSeperatorExportImport"
        Me.mnuSeperatorExportImport.Size = New System.Drawing.Size(259, 6)
        '
        'mnuRepositoryExport
        '
        Me.mnuRepositoryExport.Image = CType(resources.GetObject("mnuRepositoryExport.Image"), System.Drawing.Image)
        Me.mnuRepositoryExport.Name = "mnuRepositoryExport"
        Me.mnuRepositoryExport.Size = New System.Drawing.Size(262, 22)
        Me.mnuRepositoryExport.Text = "Export Information"
        '
        'mnuRepositoryImport
        '
        Me.mnuRepositoryImport.Image = CType(resources.GetObject("mnuRepositoryImport.Image"), System.Drawing.Image)
        Me.mnuRepositoryImport.Name = "mnuRepositoryImport"
        Me.mnuRepositoryImport.Size = New System.Drawing.Size(262, 22)
        Me.mnuRepositoryImport.Text = "Import Information"
        '
        'OptionsToolStripMenuItem
        '
        Me.OptionsToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuSqlManageDefaultSettings, Me.mnuSecuritySettings, Me.mnuADSettings, Me.mnuAlertDefinitionSettings, Me.ToolStripSeparator8, Me.mnuConsoleLogFile, Me.mnuDeleteConsoleLogFile, Me.mnuAutoCloseSuccessfullActions, Me.ToolStripSeparator2, Me.MaintenanceRulesToolStripMenuItem, Me.ToolStripSeparator7, Me.mnuOptionsMultiServerScripts})
        Me.OptionsToolStripMenuItem.Name = "OptionsToolStripMenuItem"
        Me.OptionsToolStripMenuItem.Size = New System.Drawing.Size(56, 20)
        Me.OptionsToolStripMenuItem.Text = "Options"
        '
        'mnuSqlManageDefaultSettings
        '
        Me.mnuSqlManageDefaultSettings.Image = CType(resources.GetObject("mnuSqlManageDefaultSettings.Image"), System.Drawing.Image)
        Me.mnuSqlManageDefaultSettings.Name = "mnuSqlManageDefaultSettings"
        Me.mnuSqlManageDefaultSettings.Size = New System.Drawing.Size(265, 22)
        Me.mnuSqlManageDefaultSettings.Text = "Global Settings"
        '
        'mnuSecuritySettings
        '
        Me.mnuSecuritySettings.Image = CType(resources.GetObject("mnuSecuritySettings.Image"), System.Drawing.Image)
        Me.mnuSecuritySettings.Name = "mnuSecuritySettings"
        Me.mnuSecuritySettings.Size = New System.Drawing.Size(265, 22)
        Me.mnuSecuritySettings.Text = "BelvoNor Security Settings"
        '
        'mnuADSettings
        '
        Me.mnuADSettings.Image = CType(resources.GetObject("mnuADSettings.Image"), System.Drawing.Image)
        Me.mnuADSettings.Name = "mnuADSettings"
        Me.mnuADSettings.Size = New System.Drawing.Size(265, 22)
        Me.mnuADSettings.Text = "Active Directory Connection Settings"
        '
        'mnuAlertDefinitionSettings
        '
        Me.mnuAlertDefinitionSettings.Image = CType(resources.GetObject("mnuAlertDefinitionSettings.Image"), System.Drawing.Image)
        Me.mnuAlertDefinitionSettings.Name = "mnuAlertDefinitionSettings"
        Me.mnuAlertDefinitionSettings.Size = New System.Drawing.Size(265, 22)
        Me.mnuAlertDefinitionSettings.Text = "Alert Definition Settings"
        '
        'ToolStripSeparator8
        '
        Me.ToolStripSeparator8.Name = "ToolStripSeparator8"
        Me.ToolStripSeparator8.Size = New System.Drawing.Size(262, 6)
        '
        'mnuConsoleLogFile
        '
        Me.mnuConsoleLogFile.Image = CType(resources.GetObject("mnuConsoleLogFile.Image"), System.Drawing.Image)
        Me.mnuConsoleLogFile.Name = "mnuConsoleLogFile"
        Me.mnuConsoleLogFile.Size = New System.Drawing.Size(265, 22)
        Me.mnuConsoleLogFile.Text = "Open Console Log File"
        '
        'mnuDeleteConsoleLogFile
        '
        Me.mnuDeleteConsoleLogFile.Image = CType(resources.GetObject("mnuDeleteConsoleLogFile.Image"), System.Drawing.Image)
        Me.mnuDeleteConsoleLogFile.Name = "mnuDeleteConsoleLogFile"
        Me.mnuDeleteConsoleLogFile.Size = New System.Drawing.Size(265, 22)
        Me.mnuDeleteConsoleLogFile.Text = "Delete Console Log File"
        '
        'mnuAutoCloseSuccessfullActions
        '
        Me.mnuAutoCloseSuccessfullActions.Checked = True
        Me.mnuAutoCloseSuccessfullActions.CheckOnClick = True
        Me.mnuAutoCloseSuccessfullActions.CheckState = System.Windows.Forms.CheckState.Checked
        Me.mnuAutoCloseSuccessfullActions.Image = CType(resources.GetObject("mnuAutoCloseSuccessfullActions.Image"), System.Drawing.Image)
        Me.mnuAutoCloseSuccessfullActions.Name = "mnuAutoCloseSuccessfullActions"
        Me.mnuAutoCloseSuccessfullActions.Size = New System.Drawing.Size(265, 22)
        Me.mnuAutoCloseSuccessfullActions.Text = "Auto-Close Successfull Action Execution"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(262, 6)
        '
        'MaintenanceRulesToolStripMenuItem
        '
        Me.MaintenanceRulesToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuMaintenanceRulesDefaultsRestore})
        Me.MaintenanceRulesToolStripMenuItem.Image = CType(resources.GetObject("MaintenanceRulesToolStripMenuItem.Image"), System.Drawing.Image)
        Me.MaintenanceRulesToolStripMenuItem.Name = "MaintenanceRulesToolStripMenuItem"
        Me.MaintenanceRulesToolStripMenuItem.Size = New System.Drawing.Size(265, 22)
        Me.MaintenanceRulesToolStripMenuItem.Text = "Maintenance Rules"
        '
        'mnuMaintenanceRulesDefaultsRestore
        '
        Me.mnuMaintenanceRulesDefaultsRestore.Image = CType(resources.GetObject("mnuMaintenanceRulesDefaultsRestore.Image"), System.Drawing.Image)
        Me.mnuMaintenanceRulesDefaultsRestore.Name = "mnuMaintenanceRulesDefaultsRestore"
        Me.mnuMaintenanceRulesDefaultsRestore.Size = New System.Drawing.Size(249, 22)
        Me.mnuMaintenanceRulesDefaultsRestore.Text = "Restore BelvoNor Pro Defaults"
        '
        'ToolStripSeparator7
        '
        Me.ToolStripSeparator7.Name = "ToolStripSeparator7"
        Me.ToolStripSeparator7.Size = New System.Drawing.Size(262, 6)
        '
        'mnuOptionsMultiServerScripts
        '
        Me.mnuOptionsMultiServerScripts.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuOptionsMultiServerScriptsReportQueryText})
        Me.mnuOptionsMultiServerScripts.Image = CType(resources.GetObject("mnuOptionsMultiServerScripts.Image"), System.Drawing.Image)
        Me.mnuOptionsMultiServerScripts.Name = "mnuOptionsMultiServerScripts"
        Me.mnuOptionsMultiServerScripts.Size = New System.Drawing.Size(265, 22)
        Me.mnuOptionsMultiServerScripts.Text = "Multi-Server Scripting"
        '
        'mnuOptionsMultiServerScriptsReportQueryText
        '
        Me.mnuOptionsMultiServerScriptsReportQueryText.CheckOnClick = True
        Me.mnuOptionsMultiServerScriptsReportQueryText.Image = CType(resources.GetObject("mnuOptionsMultiServerScriptsReportQueryText.Image"), System.Drawing.Image)
        Me.mnuOptionsMultiServerScriptsReportQueryText.Name = "mnuOptionsMultiServerScriptsReportQueryText"
        Me.mnuOptionsMultiServerScriptsReportQueryText.Size = New System.Drawing.Size(237, 22)
        Me.mnuOptionsMultiServerScriptsReportQueryText.Text = "Include Query Text When Printing"
        '
        'mnuHelp
        '
        Me.mnuHelp.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuAbout, Me.mnuOpenHelpFile, Me.ToolStripSeparator4, Me.mnuContactInformation, Me.mnuSQLManageActivation})
        Me.mnuHelp.Image = CType(resources.GetObject("mnuHelp.Image"), System.Drawing.Image)
        Me.mnuHelp.Name = "mnuHelp"
        Me.mnuHelp.Size = New System.Drawing.Size(56, 20)
        Me.mnuHelp.Text = "Help"
        '
        'mnuAbout
        '
        Me.mnuAbout.Image = CType(resources.GetObject("mnuAbout.Image"), System.Drawing.Image)
        Me.mnuAbout.Name = "mnuAbout"
        Me.mnuAbout.Size = New System.Drawing.Size(216, 22)
        Me.mnuAbout.Text = "About BelvoNor"
        '
        'mnuOpenHelpFile
        '
        Me.mnuOpenHelpFile.Image = CType(resources.GetObject("mnuOpenHelpFile.Image"), System.Drawing.Image)
        Me.mnuOpenHelpFile.Name = "mnuOpenHelpFile"
        Me.mnuOpenHelpFile.Size = New System.Drawing.Size(216, 22)
        Me.mnuOpenHelpFile.Text = "Open BelvoNor Help File"
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.ToolStripSeparator4.Size = New System.Drawing.Size(213, 6)
        '
        'mnuContactInformation
        '
        Me.mnuContactInformation.Image = CType(resources.GetObject("mnuContactInformation.Image"), System.Drawing.Image)
        Me.mnuContactInformation.Name = "mnuContactInformation"
        Me.mnuContactInformation.Size = New System.Drawing.Size(216, 22)
        Me.mnuContactInformation.Text = "Contact Information"
        '
        'mnuSQLManageActivation
        '
        Me.mnuSQLManageActivation.Image = CType(resources.GetObject("mnuSQLManageActivation.Image"), System.Drawing.Image)
        Me.mnuSQLManageActivation.Name = "mnuSQLManageActivation"
        Me.mnuSQLManageActivation.Size = New System.Drawing.Size(216, 22)
        Me.mnuSQLManageActivation.Text = "BelvoNor Pro Activation"
        '
        'mnuDebug
        '
        Me.mnuDebug.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.mnuDebug.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuDebugExecute, Me.NewStatusToolStripMenuItem})
        Me.mnuDebug.Name = "mnuDebug"
        Me.mnuDebug.Size = New System.Drawing.Size(50, 20)
        Me.mnuDebug.Text = "Debug"
        '
        'mnuDebugExecute
        '
        Me.mnuDebugExecute.Name = "mnuDebugExecute"
        Me.mnuDebugExecute.Size = New System.Drawing.Size(129, 22)
        Me.mnuDebugExecute.Text = "Execute..."
        '
        'NewStatusToolStripMenuItem
        '
        Me.NewStatusToolStripMenuItem.Name = "NewStatusToolStripMenuItem"
        Me.NewStatusToolStripMenuItem.Size = New System.Drawing.Size(129, 22)
        Me.NewStatusToolStripMenuItem.Text = "New Status"
        '
        'pnlLeft
        '
        Me.pnlLeft.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pnlLeft.Controls.Add(Me.pnlTree)
        Me.pnlLeft.Dock = System.Windows.Forms.DockStyle.Left
        Me.pnlLeft.Location = New System.Drawing.Point(0, 74)
        Me.pnlLeft.MinimumSize = New System.Drawing.Size(182, 4)
        Me.pnlLeft.Name = "pnlLeft"
        Me.pnlLeft.Size = New System.Drawing.Size(212, 392)
        Me.pnlLeft.TabIndex = 10
        '
        'pnlTree
        '
        Me.pnlTree.Controls.Add(Me.UsrTreeServer1)
        Me.pnlTree.Controls.Add(Me.pnlMainMenuBarContainer)
        Me.pnlTree.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlTree.Location = New System.Drawing.Point(0, 0)
        Me.pnlTree.Name = "pnlTree"
        Me.pnlTree.Size = New System.Drawing.Size(208, 388)
        Me.pnlTree.TabIndex = 17
        '
        'UsrTreeServer1
        '
        Me.UsrTreeServer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.UsrTreeServer1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.UsrTreeServer1.Location = New System.Drawing.Point(0, 0)
        Me.UsrTreeServer1.MinimumSize = New System.Drawing.Size(100, 0)
        Me.UsrTreeServer1.Name = "UsrTreeServer1"
        Me.UsrTreeServer1.Size = New System.Drawing.Size(208, 126)
        Me.UsrTreeServer1.TabIndex = 5
        '
        'pnlMainMenuBarContainer
        '
        Me.pnlMainMenuBarContainer.AutoSize = True
        Me.pnlMainMenuBarContainer.Controls.Add(Me.mnuMainMenuBar)
        Me.pnlMainMenuBarContainer.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlMainMenuBarContainer.Location = New System.Drawing.Point(0, 126)
        Me.pnlMainMenuBarContainer.Name = "pnlMainMenuBarContainer"
        Me.pnlMainMenuBarContainer.Size = New System.Drawing.Size(208, 262)
        Me.pnlMainMenuBarContainer.TabIndex = 17
        '
        'mnuMainMenuBar
        '
        Me.mnuMainMenuBar.ButtonColorHoveringBottom = System.Drawing.Color.Empty
        Me.mnuMainMenuBar.ButtonColorHoveringTop = System.Drawing.Color.Empty
        Me.mnuMainMenuBar.ButtonColorPassiveBottom = System.Drawing.Color.Empty
        Me.mnuMainMenuBar.ButtonColorPassiveTop = System.Drawing.Color.Empty
        Me.mnuMainMenuBar.ButtonColorSelectedAndHoveringBottom = System.Drawing.Color.Empty
        Me.mnuMainMenuBar.ButtonColorSelectedAndHoveringTop = System.Drawing.Color.Empty
        Me.mnuMainMenuBar.ButtonColorSelectedBottom = System.Drawing.Color.Empty
        Me.mnuMainMenuBar.ButtonColorSelectedTop = System.Drawing.Color.Empty
        Me.mnuMainMenuBar.ButtonHeight = 35
        OutlookBarButton1.Image = CType(resources.GetObject("OutlookBarButton1.Image"), System.Drawing.Icon)
        OutlookBarButton1.Text = "Dashboard"
        OutlookBarButton2.Image = CType(resources.GetObject("OutlookBarButton2.Image"), System.Drawing.Icon)
        OutlookBarButton2.Text = "Management Center"
        OutlookBarButton3.Image = CType(resources.GetObject("OutlookBarButton3.Image"), System.Drawing.Icon)
        OutlookBarButton3.Text = "Scheduled Operations"
        OutlookBarButton4.Image = CType(resources.GetObject("OutlookBarButton4.Image"), System.Drawing.Icon)
        OutlookBarButton4.Text = "Disaster Recovery"
        OutlookBarButton5.Image = CType(resources.GetObject("OutlookBarButton5.Image"), System.Drawing.Icon)
        OutlookBarButton5.Text = "Multi-Server Scripting"
        OutlookBarButton6.Image = CType(resources.GetObject("OutlookBarButton6.Image"), System.Drawing.Icon)
        OutlookBarButton6.Text = "Maintenance Rules"
        OutlookBarButton7.Image = CType(resources.GetObject("OutlookBarButton7.Image"), System.Drawing.Icon)
        OutlookBarButton7.Text = "Notification Settings"
        Me.mnuMainMenuBar.Buttons.Add(OutlookBarButton1)
        Me.mnuMainMenuBar.Buttons.Add(OutlookBarButton2)
        Me.mnuMainMenuBar.Buttons.Add(OutlookBarButton3)
        Me.mnuMainMenuBar.Buttons.Add(OutlookBarButton4)
        Me.mnuMainMenuBar.Buttons.Add(OutlookBarButton5)
        Me.mnuMainMenuBar.Buttons.Add(OutlookBarButton6)
        Me.mnuMainMenuBar.Buttons.Add(OutlookBarButton7)
        Me.mnuMainMenuBar.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.mnuMainMenuBar.ForeColorSelected = System.Drawing.Color.Empty
        Me.mnuMainMenuBar.Location = New System.Drawing.Point(0, 0)
        Me.mnuMainMenuBar.MinimumSize = New System.Drawing.Size(15, 38)
        Me.mnuMainMenuBar.Name = "mnuMainMenuBar"
        Me.mnuMainMenuBar.OutlookBarLineColor = System.Drawing.Color.Empty
        Me.mnuMainMenuBar.SelectedButton = Nothing
        Me.mnuMainMenuBar.Size = New System.Drawing.Size(208, 262)
        Me.mnuMainMenuBar.TabIndex = 18
        Me.mnuMainMenuBar.Text = "OutlookBar1"
        '
        'Splitter1
        '
        Me.Splitter1.BackColor = System.Drawing.SystemColors.Control
        Me.Splitter1.Cursor = System.Windows.Forms.Cursors.SizeWE
        Me.Splitter1.Location = New System.Drawing.Point(212, 74)
        Me.Splitter1.Margin = New System.Windows.Forms.Padding(0)
        Me.Splitter1.Name = "Splitter1"
        Me.Splitter1.Size = New System.Drawing.Size(3, 392)
        Me.Splitter1.TabIndex = 11
        Me.Splitter1.TabStop = False
        '
        'imgPlus
        '
        Me.imgPlus.ImageStream = CType(resources.GetObject("imgPlus.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.imgPlus.TransparentColor = System.Drawing.Color.Transparent
        Me.imgPlus.Images.SetKeyName(0, "minus")
        Me.imgPlus.Images.SetKeyName(1, "plus")
        '
        'imgStatus
        '
        Me.imgStatus.ImageStream = CType(resources.GetObject("imgStatus.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.imgStatus.TransparentColor = System.Drawing.Color.Transparent
        Me.imgStatus.Images.SetKeyName(0, "disabled")
        Me.imgStatus.Images.SetKeyName(1, "info")
        Me.imgStatus.Images.SetKeyName(2, "ok")
        Me.imgStatus.Images.SetKeyName(3, "warn")
        Me.imgStatus.Images.SetKeyName(4, "error")
        '
        'splitActivityLog
        '
        Me.splitActivityLog.Cursor = System.Windows.Forms.Cursors.SizeWE
        Me.splitActivityLog.Dock = System.Windows.Forms.DockStyle.Right
        Me.splitActivityLog.Location = New System.Drawing.Point(507, 74)
        Me.splitActivityLog.Name = "splitActivityLog"
        Me.splitActivityLog.Size = New System.Drawing.Size(3, 392)
        Me.splitActivityLog.TabIndex = 15
        Me.splitActivityLog.TabStop = False
        '
        'pnlActivityLog
        '
        Me.pnlActivityLog.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pnlActivityLog.Controls.Add(Me.txtActivityLog)
        Me.pnlActivityLog.Controls.Add(Me.ToolStrip1)
        Me.pnlActivityLog.Controls.Add(Me.pnlConsoleActivityLogTitle)
        Me.pnlActivityLog.DataBindings.Add(New System.Windows.Forms.Binding("Size", My.MySettings.Default, "MainConsoleActivityLogSize", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.pnlActivityLog.Dock = System.Windows.Forms.DockStyle.Right
        Me.pnlActivityLog.Location = New System.Drawing.Point(510, 74)
        Me.pnlActivityLog.Name = "pnlActivityLog"
        Me.pnlActivityLog.Size = My.MySettings.Default.MainConsoleActivityLogSize
        Me.pnlActivityLog.TabIndex = 14
        '
        'txtActivityLog
        '
        Me.txtActivityLog.BackColor = System.Drawing.Color.WhiteSmoke
        Me.txtActivityLog.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtActivityLog.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtActivityLog.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.txtActivityLog.ForeColor = System.Drawing.Color.Gray
        Me.txtActivityLog.Location = New System.Drawing.Point(0, 47)
        Me.txtActivityLog.Name = "txtActivityLog"
        Me.txtActivityLog.ReadOnly = True
        Me.txtActivityLog.ScrollBars = System.Windows.Forms.RichTextBoxScrollBars.ForcedBoth
        Me.txtActivityLog.Size = New System.Drawing.Size(191, 341)
        Me.txtActivityLog.TabIndex = 13
        Me.txtActivityLog.Text = ""
        Me.txtActivityLog.WordWrap = False
        '
        'ToolStrip1
        '
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.toolSave, Me.toolClear})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 22)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Size = New System.Drawing.Size(191, 25)
        Me.ToolStrip1.TabIndex = 16
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'toolSave
        '
        Me.toolSave.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.toolSave.Image = My.Resources.Resources.page_save
        Me.toolSave.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.toolSave.Name = "toolSave"
        Me.toolSave.Size = New System.Drawing.Size(23, 22)
        Me.toolSave.Text = "ToolStripButton1"
        Me.toolSave.ToolTipText = "Save To A File"
        '
        'toolClear
        '
        Me.toolClear.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.toolClear.Image = CType(resources.GetObject("toolClear.Image"), System.Drawing.Image)
        Me.toolClear.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.toolClear.Name = "toolClear"
        Me.toolClear.Size = New System.Drawing.Size(23, 22)
        Me.toolClear.Text = "ToolStripButton1"
        Me.toolClear.ToolTipText = "Clear current activity log"
        '
        'pnlConsoleActivityLogTitle
        '
        Me.pnlConsoleActivityLogTitle.Controls.Add(Me.lblConsoleActivityLogClose)
        Me.pnlConsoleActivityLogTitle.Controls.Add(Me.lblActivityLogTitle)
        Me.pnlConsoleActivityLogTitle.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlConsoleActivityLogTitle.Location = New System.Drawing.Point(0, 0)
        Me.pnlConsoleActivityLogTitle.Name = "pnlConsoleActivityLogTitle"
        Me.pnlConsoleActivityLogTitle.Size = New System.Drawing.Size(191, 22)
        Me.pnlConsoleActivityLogTitle.TabIndex = 15
        '
        'lblConsoleActivityLogClose
        '
        Me.lblConsoleActivityLogClose.BackColor = System.Drawing.Color.FromArgb(CType(CType(139, Byte), Integer), CType(CType(178, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.lblConsoleActivityLogClose.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lblConsoleActivityLogClose.Dock = System.Windows.Forms.DockStyle.Right
        Me.lblConsoleActivityLogClose.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.lblConsoleActivityLogClose.ForeColor = System.Drawing.Color.White
        Me.lblConsoleActivityLogClose.Image = CType(resources.GetObject("lblConsoleActivityLogClose.Image"), System.Drawing.Image)
        Me.lblConsoleActivityLogClose.Location = New System.Drawing.Point(170, 0)
        Me.lblConsoleActivityLogClose.Name = "lblConsoleActivityLogClose"
        Me.lblConsoleActivityLogClose.Size = New System.Drawing.Size(21, 22)
        Me.lblConsoleActivityLogClose.TabIndex = 15
        Me.lblConsoleActivityLogClose.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblActivityLogTitle
        '
        Me.lblActivityLogTitle.BackColor = System.Drawing.Color.FromArgb(CType(CType(139, Byte), Integer), CType(CType(178, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.lblActivityLogTitle.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblActivityLogTitle.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.lblActivityLogTitle.ForeColor = System.Drawing.Color.DarkSlateBlue
        Me.lblActivityLogTitle.Location = New System.Drawing.Point(0, 0)
        Me.lblActivityLogTitle.Name = "lblActivityLogTitle"
        Me.lblActivityLogTitle.Size = New System.Drawing.Size(191, 22)
        Me.lblActivityLogTitle.TabIndex = 14
        Me.lblActivityLogTitle.Text = "Console activity log"
        Me.lblActivityLogTitle.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'pnlTitle
        '
        Me.pnlTitle.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pnlTitle.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlTitle.EndColor = System.Drawing.Color.White
        Me.pnlTitle.Location = New System.Drawing.Point(0, 24)
        Me.pnlTitle.Name = "pnlTitle"
        Me.pnlTitle.Size = New System.Drawing.Size(705, 50)
        Me.pnlTitle.StartColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(94, Byte), Integer), CType(CType(173, Byte), Integer))
        Me.pnlTitle.TabIndex = 6
        Me.pnlTitle.TitleImage = CType(resources.GetObject("pnlTitle.TitleImage"), System.Drawing.Bitmap)
        Me.pnlTitle.TitleText = "BelvoNor Pro"
        '
        'frmEntMainPage
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.WhiteSmoke
        Me.ClientSize = New System.Drawing.Size(705, 488)
        Me.Controls.Add(Me.splitActivityLog)
        Me.Controls.Add(Me.pnlActivityLog)
        Me.Controls.Add(Me.Splitter1)
        Me.Controls.Add(Me.pnlLeft)
        Me.Controls.Add(Me.pnlTitle)
        Me.Controls.Add(Me.MenuStrip1)
        Me.Controls.Add(Me.StatusStrip1)
        Me.DoubleBuffered = True
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.IsMdiContainer = True
        Me.MainMenuStrip = Me.MenuStrip1
        Me.Name = "frmEntMainPage"
        Me.Text = "BelvoNor Pro"
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.pnlLeft.ResumeLayout(False)
        Me.pnlTree.ResumeLayout(False)
        Me.pnlTree.PerformLayout()
        Me.pnlMainMenuBarContainer.ResumeLayout(False)
        Me.pnlActivityLog.ResumeLayout(False)
        Me.pnlActivityLog.PerformLayout()
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.pnlConsoleActivityLogTitle.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
