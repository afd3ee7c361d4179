Partial Class ezmsBackupWizard
    Inherits ezmsWizardDialog

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ezmsBackupWizard))
        Me.tabBackupLocation = New System.Windows.Forms.TabPage
        Me.pnlBackupToSettings = New System.Windows.Forms.Panel
        Me.grpBackupToFileName = New System.Windows.Forms.GroupBox
        Me.lblBackupToFileNameSeperator = New System.Windows.Forms.Label
        Me.lblBackupToFileNameFinalTitle = New System.Windows.Forms.Label
        Me.lblBackupToFileNameFinal = New System.Windows.Forms.Label
        Me.chkBackupToFileNameType = New System.Windows.Forms.CheckBox
        Me.chkBackupToFileNameTime = New System.Windows.Forms.CheckBox
        Me.chkBackupToFileNameDate = New System.Windows.Forms.CheckBox
        Me.chkBackupToFileNameDatabaseName = New System.Windows.Forms.CheckBox
        Me.chkBackupToFileNameServerName = New System.Windows.Forms.CheckBox
        Me.txtBackupToFileNamePrefix = New System.Windows.Forms.TextBox
        Me.chkBackupToFileNamePrefix = New System.Windows.Forms.CheckBox
        Me.grpBackupToFolderSettings = New System.Windows.Forms.GroupBox
        Me.chkBackupToFolderBackupDate = New System.Windows.Forms.CheckBox
        Me.chkBackupToFolderBackupType = New System.Windows.Forms.CheckBox
        Me.chkBackupToFolderDatabaseName = New System.Windows.Forms.CheckBox
        Me.chkBackupToFolderServerName = New System.Windows.Forms.CheckBox
        Me.grpBackupTo = New System.Windows.Forms.GroupBox
        Me.lnkDefaultLocationModify = New System.Windows.Forms.LinkLabel
        Me.btnBackupToManualLocationBrowse = New System.Windows.Forms.Button
        Me.txtBackupToManualLocation = New System.Windows.Forms.TextBox
        Me.radBackupToTsm = New System.Windows.Forms.RadioButton
        Me.radBackupToManualLocation = New System.Windows.Forms.RadioButton
        Me.radBackupToDefaultLocation = New System.Windows.Forms.RadioButton
        Me.tabSecondaryLocation = New System.Windows.Forms.TabPage
        Me.grpFtpTransfer = New System.Windows.Forms.GroupBox
        Me.lblFtpUploadFolderTitle = New System.Windows.Forms.Label
        Me.lblFtpPasswordTitle = New System.Windows.Forms.Label
        Me.txtFtpUploadFolder = New System.Windows.Forms.TextBox
        Me.txtFtpPassword = New System.Windows.Forms.TextBox
        Me.txtFtpUserName = New System.Windows.Forms.TextBox
        Me.lblFtpUserNameTitle = New System.Windows.Forms.Label
        Me.txtFtpServer = New System.Windows.Forms.TextBox
        Me.lblFtpServerTitle = New System.Windows.Forms.Label
        Me.chkFtpTransfer = New System.Windows.Forms.CheckBox
        Me.grpCopyBackupFile = New System.Windows.Forms.GroupBox
        Me.btnCopyBackupFileLocationBrowse = New System.Windows.Forms.Button
        Me.txtCopyBackupFileLocation = New System.Windows.Forms.TextBox
        Me.chkCopyBackupFile = New System.Windows.Forms.CheckBox
        Me.chkCopyBackupFileFolderBackupDate = New System.Windows.Forms.CheckBox
        Me.chkCopyBackupFileFolderBackupType = New System.Windows.Forms.CheckBox
        Me.chkCopyBackupFileFolderDatabaseName = New System.Windows.Forms.CheckBox
        Me.chkCopyBackupFileFolderServerName = New System.Windows.Forms.CheckBox
        Me.tabBackupOptions = New System.Windows.Forms.TabPage
        Me.grpBackupOptionsVdi = New System.Windows.Forms.GroupBox
        Me.lblCompressionLevelHighestTitle = New System.Windows.Forms.Label
        Me.lblCompressionLevelFastestTitle = New System.Windows.Forms.Label
        Me.lblEncryptionKeyConfirmIndication = New System.Windows.Forms.Label
        Me.trcCompressionLevel = New System.Windows.Forms.TrackBar
        Me.lblEncryptionKeyStrenghtTitle = New System.Windows.Forms.Label
        Me.lblEncryptionKeyStrenght = New System.Windows.Forms.Label
        Me.chkBackupOptionsCompression = New System.Windows.Forms.CheckBox
        Me.prgEncryptionKeyStrength = New System.Windows.Forms.ProgressBar
        Me.chkBackupOptionsEncryption = New System.Windows.Forms.CheckBox
        Me.lblEncryptionKeyTitle = New System.Windows.Forms.Label
        Me.txtEncryptionKey = New System.Windows.Forms.TextBox
        Me.txtEncryptionKeyConfirm = New System.Windows.Forms.TextBox
        Me.lblEncryptionKeyConfirmTitle = New System.Windows.Forms.Label
        Me.grpBackupOptions = New System.Windows.Forms.GroupBox
        Me.lblExpirationSettings = New System.Windows.Forms.LinkLabel
        Me.txtBackupOptionsDescription = New System.Windows.Forms.TextBox
        Me.chkBackupOptionsDescription = New System.Windows.Forms.CheckBox
        Me.chkExpiration = New System.Windows.Forms.CheckBox
        Me.numExpirationDays = New System.Windows.Forms.NumericUpDown
        Me.lblExpirationDaysTitle = New System.Windows.Forms.Label
        Me.grpBackupDevice = New System.Windows.Forms.GroupBox
        Me.radBackupDeviceVdi = New System.Windows.Forms.RadioButton
        Me.radBackupDeviceNativeSql = New System.Windows.Forms.RadioButton
        Me.tabAdvancedOptions = New System.Windows.Forms.TabPage
        Me.btnGenerateBatchFile = New System.Windows.Forms.Button
        Me.btnShowBackupTsql = New System.Windows.Forms.Button
        Me.grpAdvancedOptionsBackup = New System.Windows.Forms.GroupBox
        Me.lblAdvancedOptionsProfile = New System.Windows.Forms.Label
        Me.cmbAdvancedOptionsProfile = New System.Windows.Forms.ComboBox
        Me.lblAdvancedOptionsBlockSizeTitle = New System.Windows.Forms.Label
        Me.lblAdvancedOptionsTransferSizeTitle = New System.Windows.Forms.Label
        Me.numAdvancedOptionsBlockSize = New System.Windows.Forms.NumericUpDown
        Me.numAdvancedOptionsBufferCount = New System.Windows.Forms.NumericUpDown
        Me.lblAdvancedOptionsBufferCountTitle = New System.Windows.Forms.Label
        Me.numAdvancedOptionsTransferSize = New System.Windows.Forms.NumericUpDown
        Me.grpAdvancedOptionsVdi = New System.Windows.Forms.GroupBox
        Me.lblAdvancedOptionsThreadsTitle = New System.Windows.Forms.Label
        Me.numAdvancedOptionsThreads = New System.Windows.Forms.NumericUpDown
        Me.tabSummary = New System.Windows.Forms.TabPage
        Me.HtmlWindow1 = New HTMLayout.HtmlWindow
        Me.tabTsmSettings = New System.Windows.Forms.TabPage
        Me.grpTsmSettingsObject = New System.Windows.Forms.GroupBox
        Me.btnTsmSettingsObjectManualBrowse = New System.Windows.Forms.Button
        Me.txtTsmSettingsObjectManual = New System.Windows.Forms.TextBox
        Me.lblTsmSettingsObjectDescription = New System.Windows.Forms.Label
        Me.radTsmSettingsObjectManual = New System.Windows.Forms.RadioButton
        Me.radTsmSettingsObjectGenerate = New System.Windows.Forms.RadioButton
        Me.grpTsmSettings = New System.Windows.Forms.GroupBox
        Me.cmbTsmManagementClass = New System.Windows.Forms.ComboBox
        Me.lblTsmManagementClassTitle = New System.Windows.Forms.Label
        Me.chkTsmPasswordGenerate = New System.Windows.Forms.CheckBox
        Me.btnTsmConfigurationFileBrowse = New System.Windows.Forms.Button
        Me.txtTsmConfigurationFile = New System.Windows.Forms.TextBox
        Me.txtTsmClientPassword = New System.Windows.Forms.TextBox
        Me.txtTsmClientNode = New System.Windows.Forms.TextBox
        Me.lblTsmConfigurationFileTitle = New System.Windows.Forms.Label
        Me.lblTsmClientPasswordTitle = New System.Windows.Forms.Label
        Me.lblTsmClientNodeTitle = New System.Windows.Forms.Label
        Me.tabRuleSettings = New System.Windows.Forms.TabPage
        Me.grpRuleSchedule = New System.Windows.Forms.GroupBox
        Me.btnEditSchedule = New System.Windows.Forms.Button
        Me.txtSchedule = New System.Windows.Forms.TextBox
        Me.grpBackupRuleSettings = New System.Windows.Forms.GroupBox
        Me.radBackupRuleTypeParallel = New System.Windows.Forms.RadioButton
        Me.radBackupRuleSettingsSequential = New System.Windows.Forms.RadioButton
        Me.lblBackupRuleSettingsNameTitle = New System.Windows.Forms.Label
        Me.txtBackupRuleTypeSuffix = New System.Windows.Forms.TextBox
        Me.txtBackupRuleSettingsName = New System.Windows.Forms.TextBox
        Me.lblBackupRuleTypeSuffixTitle = New System.Windows.Forms.Label
        Me.grpBackupRuleType = New System.Windows.Forms.GroupBox
        Me.radBackupRuleTypeData = New System.Windows.Forms.RadioButton
        Me.radBackupRuleTypeDiff = New System.Windows.Forms.RadioButton
        Me.radBackupRuleTypeLog = New System.Windows.Forms.RadioButton
        Me.tabRuleSucceeded = New System.Windows.Forms.TabPage
        Me.grpRuleSuccess = New System.Windows.Forms.GroupBox
        Me.lblRuleSuccessDescription = New System.Windows.Forms.Label
        Me.radRuleSuccessDoNothing = New System.Windows.Forms.RadioButton
        Me.btnRuleSuccessBrowse = New System.Windows.Forms.Button
        Me.radRuleSuccessTsql = New System.Windows.Forms.RadioButton
        Me.radRuleSuccessCommandLine = New System.Windows.Forms.RadioButton
        Me.txtRuleSuccessCommand = New System.Windows.Forms.TextBox
        Me.tabRuleFailed = New System.Windows.Forms.TabPage
        Me.grpRuleFailure = New System.Windows.Forms.GroupBox
        Me.lblRuleFailureDescription = New System.Windows.Forms.Label
        Me.radRuleFailureDoNothing = New System.Windows.Forms.RadioButton
        Me.btnRuleFailureCommandBrowse = New System.Windows.Forms.Button
        Me.radRuleFailureTsql = New System.Windows.Forms.RadioButton
        Me.tx = New System.Windows.Forms.RadioButton
        Me.txtRuleFailureCommand = New System.Windows.Forms.TextBox
        Me.tabControl1.SuspendLayout()
        CType(Me.pictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabBackupLocation.SuspendLayout()
        Me.pnlBackupToSettings.SuspendLayout()
        Me.grpBackupToFileName.SuspendLayout()
        Me.grpBackupToFolderSettings.SuspendLayout()
        Me.grpBackupTo.SuspendLayout()
        Me.tabSecondaryLocation.SuspendLayout()
        Me.grpFtpTransfer.SuspendLayout()
        Me.grpCopyBackupFile.SuspendLayout()
        Me.tabBackupOptions.SuspendLayout()
        Me.grpBackupOptionsVdi.SuspendLayout()
        CType(Me.trcCompressionLevel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpBackupOptions.SuspendLayout()
        CType(Me.numExpirationDays, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpBackupDevice.SuspendLayout()
        Me.tabAdvancedOptions.SuspendLayout()
        Me.grpAdvancedOptionsBackup.SuspendLayout()
        CType(Me.numAdvancedOptionsBlockSize, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numAdvancedOptionsBufferCount, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numAdvancedOptionsTransferSize, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpAdvancedOptionsVdi.SuspendLayout()
        CType(Me.numAdvancedOptionsThreads, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabSummary.SuspendLayout()
        Me.tabTsmSettings.SuspendLayout()
        Me.grpTsmSettingsObject.SuspendLayout()
        Me.grpTsmSettings.SuspendLayout()
        Me.tabRuleSettings.SuspendLayout()
        Me.grpRuleSchedule.SuspendLayout()
        Me.grpBackupRuleSettings.SuspendLayout()
        Me.grpBackupRuleType.SuspendLayout()
        Me.tabRuleSucceeded.SuspendLayout()
        Me.grpRuleSuccess.SuspendLayout()
        Me.tabRuleFailed.SuspendLayout()
        Me.grpRuleFailure.SuspendLayout()
        Me.SuspendLayout()
        '
        'tabControl1
        '
        Me.tabControl1.Controls.Add(Me.tabRuleSettings)
        Me.tabControl1.Controls.Add(Me.tabBackupLocation)
        Me.tabControl1.Controls.Add(Me.tabTsmSettings)
        Me.tabControl1.Controls.Add(Me.tabSecondaryLocation)
        Me.tabControl1.Controls.Add(Me.tabBackupOptions)
        Me.tabControl1.Controls.Add(Me.tabAdvancedOptions)
        Me.tabControl1.Controls.Add(Me.tabRuleFailed)
        Me.tabControl1.Controls.Add(Me.tabRuleSucceeded)
        Me.tabControl1.Controls.Add(Me.tabSummary)
        '
        'pictureBox1
        '
        Me.pictureBox1.Image = CType(resources.GetObject("pictureBox1.Image"), System.Drawing.Image)
        '
        'tabBackupLocation
        '
        Me.tabBackupLocation.Controls.Add(Me.pnlBackupToSettings)
        Me.tabBackupLocation.Controls.Add(Me.grpBackupTo)
        Me.tabBackupLocation.Location = New System.Drawing.Point(4, 25)
        Me.tabBackupLocation.Name = "tabBackupLocation"
        Me.tabBackupLocation.Padding = New System.Windows.Forms.Padding(3)
        Me.tabBackupLocation.Size = New System.Drawing.Size(466, 252)
        Me.tabBackupLocation.TabIndex = 0
        Me.tabBackupLocation.Text = "Backup Location"
        Me.tabBackupLocation.UseVisualStyleBackColor = True
        '
        'pnlBackupToSettings
        '
        Me.pnlBackupToSettings.Controls.Add(Me.grpBackupToFileName)
        Me.pnlBackupToSettings.Controls.Add(Me.grpBackupToFolderSettings)
        Me.pnlBackupToSettings.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlBackupToSettings.Location = New System.Drawing.Point(3, 85)
        Me.pnlBackupToSettings.Name = "pnlBackupToSettings"
        Me.pnlBackupToSettings.Size = New System.Drawing.Size(460, 164)
        Me.pnlBackupToSettings.TabIndex = 5
        '
        'grpBackupToFileName
        '
        Me.grpBackupToFileName.Controls.Add(Me.lblBackupToFileNameSeperator)
        Me.grpBackupToFileName.Controls.Add(Me.lblBackupToFileNameFinalTitle)
        Me.grpBackupToFileName.Controls.Add(Me.lblBackupToFileNameFinal)
        Me.grpBackupToFileName.Controls.Add(Me.chkBackupToFileNameType)
        Me.grpBackupToFileName.Controls.Add(Me.chkBackupToFileNameTime)
        Me.grpBackupToFileName.Controls.Add(Me.chkBackupToFileNameDate)
        Me.grpBackupToFileName.Controls.Add(Me.chkBackupToFileNameDatabaseName)
        Me.grpBackupToFileName.Controls.Add(Me.chkBackupToFileNameServerName)
        Me.grpBackupToFileName.Controls.Add(Me.txtBackupToFileNamePrefix)
        Me.grpBackupToFileName.Controls.Add(Me.chkBackupToFileNamePrefix)
        Me.grpBackupToFileName.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grpBackupToFileName.Location = New System.Drawing.Point(0, 64)
        Me.grpBackupToFileName.Name = "grpBackupToFileName"
        Me.grpBackupToFileName.Size = New System.Drawing.Size(460, 100)
        Me.grpBackupToFileName.TabIndex = 3
        Me.grpBackupToFileName.TabStop = False
        Me.grpBackupToFileName.Text = "Backup To > File Name"
        '
        'lblBackupToFileNameSeperator
        '
        Me.lblBackupToFileNameSeperator.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblBackupToFileNameSeperator.BackColor = System.Drawing.Color.Silver
        Me.lblBackupToFileNameSeperator.Location = New System.Drawing.Point(4, 82)
        Me.lblBackupToFileNameSeperator.Name = "lblBackupToFileNameSeperator"
        Me.lblBackupToFileNameSeperator.Size = New System.Drawing.Size(451, 1)
        Me.lblBackupToFileNameSeperator.TabIndex = 3
        '
        'lblBackupToFileNameFinalTitle
        '
        Me.lblBackupToFileNameFinalTitle.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblBackupToFileNameFinalTitle.AutoSize = True
        Me.lblBackupToFileNameFinalTitle.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.lblBackupToFileNameFinalTitle.ForeColor = System.Drawing.Color.DimGray
        Me.lblBackupToFileNameFinalTitle.Location = New System.Drawing.Point(5, 85)
        Me.lblBackupToFileNameFinalTitle.Name = "lblBackupToFileNameFinalTitle"
        Me.lblBackupToFileNameFinalTitle.Size = New System.Drawing.Size(83, 12)
        Me.lblBackupToFileNameFinalTitle.TabIndex = 10
        Me.lblBackupToFileNameFinalTitle.Text = "Final file name:"
        '
        'lblBackupToFileNameFinal
        '
        Me.lblBackupToFileNameFinal.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblBackupToFileNameFinal.AutoEllipsis = True
        Me.lblBackupToFileNameFinal.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.lblBackupToFileNameFinal.ForeColor = System.Drawing.Color.DimGray
        Me.lblBackupToFileNameFinal.Location = New System.Drawing.Point(94, 85)
        Me.lblBackupToFileNameFinal.Name = "lblBackupToFileNameFinal"
        Me.lblBackupToFileNameFinal.Size = New System.Drawing.Size(360, 13)
        Me.lblBackupToFileNameFinal.TabIndex = 0
        Me.lblBackupToFileNameFinal.Text = "SERVERNAME_DatabaseName_YYYYMMDD_HHMM_TYPE.sqm"
        '
        'chkBackupToFileNameType
        '
        Me.chkBackupToFileNameType.AutoSize = True
        Me.chkBackupToFileNameType.Location = New System.Drawing.Point(247, 61)
        Me.chkBackupToFileNameType.Name = "chkBackupToFileNameType"
        Me.chkBackupToFileNameType.Size = New System.Drawing.Size(197, 17)
        Me.chkBackupToFileNameType.TabIndex = 9
        Me.chkBackupToFileNameType.Text = "Include backup type in the file name"
        Me.chkBackupToFileNameType.UseVisualStyleBackColor = True
        '
        'chkBackupToFileNameTime
        '
        Me.chkBackupToFileNameTime.AutoSize = True
        Me.chkBackupToFileNameTime.Location = New System.Drawing.Point(247, 40)
        Me.chkBackupToFileNameTime.Name = "chkBackupToFileNameTime"
        Me.chkBackupToFileNameTime.Size = New System.Drawing.Size(196, 17)
        Me.chkBackupToFileNameTime.TabIndex = 8
        Me.chkBackupToFileNameTime.Text = "Include backup time in the file name"
        Me.chkBackupToFileNameTime.UseVisualStyleBackColor = True
        '
        'chkBackupToFileNameDate
        '
        Me.chkBackupToFileNameDate.AutoSize = True
        Me.chkBackupToFileNameDate.Location = New System.Drawing.Point(247, 19)
        Me.chkBackupToFileNameDate.Name = "chkBackupToFileNameDate"
        Me.chkBackupToFileNameDate.Size = New System.Drawing.Size(198, 17)
        Me.chkBackupToFileNameDate.TabIndex = 7
        Me.chkBackupToFileNameDate.Text = "Include backup date in the file name"
        Me.chkBackupToFileNameDate.UseVisualStyleBackColor = True
        '
        'chkBackupToFileNameDatabaseName
        '
        Me.chkBackupToFileNameDatabaseName.AutoSize = True
        Me.chkBackupToFileNameDatabaseName.Location = New System.Drawing.Point(6, 61)
        Me.chkBackupToFileNameDatabaseName.Name = "chkBackupToFileNameDatabaseName"
        Me.chkBackupToFileNameDatabaseName.Size = New System.Drawing.Size(211, 17)
        Me.chkBackupToFileNameDatabaseName.TabIndex = 6
        Me.chkBackupToFileNameDatabaseName.Text = "Include database name in the file name"
        Me.chkBackupToFileNameDatabaseName.UseVisualStyleBackColor = True
        '
        'chkBackupToFileNameServerName
        '
        Me.chkBackupToFileNameServerName.AutoSize = True
        Me.chkBackupToFileNameServerName.Location = New System.Drawing.Point(6, 40)
        Me.chkBackupToFileNameServerName.Name = "chkBackupToFileNameServerName"
        Me.chkBackupToFileNameServerName.Size = New System.Drawing.Size(196, 17)
        Me.chkBackupToFileNameServerName.TabIndex = 5
        Me.chkBackupToFileNameServerName.Text = "Include server name in the file name"
        Me.chkBackupToFileNameServerName.UseVisualStyleBackColor = True
        '
        'txtBackupToFileNamePrefix
        '
        Me.txtBackupToFileNamePrefix.Location = New System.Drawing.Point(154, 17)
        Me.txtBackupToFileNamePrefix.Name = "txtBackupToFileNamePrefix"
        Me.txtBackupToFileNamePrefix.Size = New System.Drawing.Size(74, 20)
        Me.txtBackupToFileNamePrefix.TabIndex = 4
        '
        'chkBackupToFileNamePrefix
        '
        Me.chkBackupToFileNamePrefix.AutoSize = True
        Me.chkBackupToFileNamePrefix.Location = New System.Drawing.Point(6, 19)
        Me.chkBackupToFileNamePrefix.Name = "chkBackupToFileNamePrefix"
        Me.chkBackupToFileNamePrefix.Size = New System.Drawing.Size(137, 17)
        Me.chkBackupToFileNamePrefix.TabIndex = 1
        Me.chkBackupToFileNamePrefix.Text = "Include file name prefix:"
        Me.chkBackupToFileNamePrefix.UseVisualStyleBackColor = True
        '
        'grpBackupToFolderSettings
        '
        Me.grpBackupToFolderSettings.Controls.Add(Me.chkBackupToFolderBackupDate)
        Me.grpBackupToFolderSettings.Controls.Add(Me.chkBackupToFolderBackupType)
        Me.grpBackupToFolderSettings.Controls.Add(Me.chkBackupToFolderDatabaseName)
        Me.grpBackupToFolderSettings.Controls.Add(Me.chkBackupToFolderServerName)
        Me.grpBackupToFolderSettings.Dock = System.Windows.Forms.DockStyle.Top
        Me.grpBackupToFolderSettings.Location = New System.Drawing.Point(0, 0)
        Me.grpBackupToFolderSettings.Name = "grpBackupToFolderSettings"
        Me.grpBackupToFolderSettings.Size = New System.Drawing.Size(460, 64)
        Me.grpBackupToFolderSettings.TabIndex = 1
        Me.grpBackupToFolderSettings.TabStop = False
        Me.grpBackupToFolderSettings.Text = "Backup To > Folder Settings"
        '
        'chkBackupToFolderBackupDate
        '
        Me.chkBackupToFolderBackupDate.AutoSize = True
        Me.chkBackupToFolderBackupDate.Location = New System.Drawing.Point(247, 40)
        Me.chkBackupToFolderBackupDate.Name = "chkBackupToFolderBackupDate"
        Me.chkBackupToFolderBackupDate.Size = New System.Drawing.Size(169, 17)
        Me.chkBackupToFolderBackupDate.TabIndex = 26
        Me.chkBackupToFolderBackupDate.Text = "Add subfolder for backup date"
        Me.chkBackupToFolderBackupDate.UseVisualStyleBackColor = True
        '
        'chkBackupToFolderBackupType
        '
        Me.chkBackupToFolderBackupType.AutoSize = True
        Me.chkBackupToFolderBackupType.Location = New System.Drawing.Point(247, 19)
        Me.chkBackupToFolderBackupType.Name = "chkBackupToFolderBackupType"
        Me.chkBackupToFolderBackupType.Size = New System.Drawing.Size(168, 17)
        Me.chkBackupToFolderBackupType.TabIndex = 25
        Me.chkBackupToFolderBackupType.Text = "Add subfolder for backup type"
        Me.chkBackupToFolderBackupType.UseVisualStyleBackColor = True
        '
        'chkBackupToFolderDatabaseName
        '
        Me.chkBackupToFolderDatabaseName.AutoSize = True
        Me.chkBackupToFolderDatabaseName.Location = New System.Drawing.Point(6, 40)
        Me.chkBackupToFolderDatabaseName.Name = "chkBackupToFolderDatabaseName"
        Me.chkBackupToFolderDatabaseName.Size = New System.Drawing.Size(182, 17)
        Me.chkBackupToFolderDatabaseName.TabIndex = 24
        Me.chkBackupToFolderDatabaseName.Text = "Add subfolder for database name"
        Me.chkBackupToFolderDatabaseName.UseVisualStyleBackColor = True
        '
        'chkBackupToFolderServerName
        '
        Me.chkBackupToFolderServerName.AutoSize = True
        Me.chkBackupToFolderServerName.Location = New System.Drawing.Point(6, 19)
        Me.chkBackupToFolderServerName.Name = "chkBackupToFolderServerName"
        Me.chkBackupToFolderServerName.Size = New System.Drawing.Size(202, 17)
        Me.chkBackupToFolderServerName.TabIndex = 23
        Me.chkBackupToFolderServerName.Text = "Add subfolder for SQL instance name"
        Me.chkBackupToFolderServerName.UseVisualStyleBackColor = True
        '
        'grpBackupTo
        '
        Me.grpBackupTo.Controls.Add(Me.lnkDefaultLocationModify)
        Me.grpBackupTo.Controls.Add(Me.btnBackupToManualLocationBrowse)
        Me.grpBackupTo.Controls.Add(Me.txtBackupToManualLocation)
        Me.grpBackupTo.Controls.Add(Me.radBackupToTsm)
        Me.grpBackupTo.Controls.Add(Me.radBackupToManualLocation)
        Me.grpBackupTo.Controls.Add(Me.radBackupToDefaultLocation)
        Me.grpBackupTo.Dock = System.Windows.Forms.DockStyle.Top
        Me.grpBackupTo.Location = New System.Drawing.Point(3, 3)
        Me.grpBackupTo.Name = "grpBackupTo"
        Me.grpBackupTo.Size = New System.Drawing.Size(460, 82)
        Me.grpBackupTo.TabIndex = 0
        Me.grpBackupTo.TabStop = False
        Me.grpBackupTo.Text = "Backup To"
        '
        'lnkDefaultLocationModify
        '
        Me.lnkDefaultLocationModify.AutoSize = True
        Me.lnkDefaultLocationModify.Location = New System.Drawing.Point(189, 21)
        Me.lnkDefaultLocationModify.Name = "lnkDefaultLocationModify"
        Me.lnkDefaultLocationModify.Size = New System.Drawing.Size(122, 13)
        Me.lnkDefaultLocationModify.TabIndex = 5
        Me.lnkDefaultLocationModify.TabStop = True
        Me.lnkDefaultLocationModify.Text = "Modify default location..."
        '
        'btnBackupToManualLocationBrowse
        '
        Me.btnBackupToManualLocationBrowse.Location = New System.Drawing.Point(428, 37)
        Me.btnBackupToManualLocationBrowse.Name = "btnBackupToManualLocationBrowse"
        Me.btnBackupToManualLocationBrowse.Size = New System.Drawing.Size(26, 20)
        Me.btnBackupToManualLocationBrowse.TabIndex = 4
        Me.btnBackupToManualLocationBrowse.Text = "..."
        Me.btnBackupToManualLocationBrowse.UseVisualStyleBackColor = True
        '
        'txtBackupToManualLocation
        '
        Me.txtBackupToManualLocation.Location = New System.Drawing.Point(154, 37)
        Me.txtBackupToManualLocation.Name = "txtBackupToManualLocation"
        Me.txtBackupToManualLocation.Size = New System.Drawing.Size(268, 20)
        Me.txtBackupToManualLocation.TabIndex = 3
        '
        'radBackupToTsm
        '
        Me.radBackupToTsm.AutoSize = True
        Me.radBackupToTsm.Location = New System.Drawing.Point(6, 60)
        Me.radBackupToTsm.Name = "radBackupToTsm"
        Me.radBackupToTsm.Size = New System.Drawing.Size(86, 17)
        Me.radBackupToTsm.TabIndex = 2
        Me.radBackupToTsm.Text = "TSM storage"
        Me.radBackupToTsm.UseVisualStyleBackColor = True
        '
        'radBackupToManualLocation
        '
        Me.radBackupToManualLocation.AutoSize = True
        Me.radBackupToManualLocation.Location = New System.Drawing.Point(6, 39)
        Me.radBackupToManualLocation.Name = "radBackupToManualLocation"
        Me.radBackupToManualLocation.Size = New System.Drawing.Size(142, 17)
        Me.radBackupToManualLocation.TabIndex = 1
        Me.radBackupToManualLocation.Text = "Manual backup location:"
        Me.radBackupToManualLocation.UseVisualStyleBackColor = True
        '
        'radBackupToDefaultLocation
        '
        Me.radBackupToDefaultLocation.AutoSize = True
        Me.radBackupToDefaultLocation.Checked = True
        Me.radBackupToDefaultLocation.Location = New System.Drawing.Point(6, 19)
        Me.radBackupToDefaultLocation.Name = "radBackupToDefaultLocation"
        Me.radBackupToDefaultLocation.Size = New System.Drawing.Size(177, 17)
        Me.radBackupToDefaultLocation.TabIndex = 0
        Me.radBackupToDefaultLocation.TabStop = True
        Me.radBackupToDefaultLocation.Text = "Use SQL Server default location"
        Me.radBackupToDefaultLocation.UseVisualStyleBackColor = True
        '
        'tabSecondaryLocation
        '
        Me.tabSecondaryLocation.Controls.Add(Me.grpFtpTransfer)
        Me.tabSecondaryLocation.Controls.Add(Me.grpCopyBackupFile)
        Me.tabSecondaryLocation.Location = New System.Drawing.Point(4, 25)
        Me.tabSecondaryLocation.Name = "tabSecondaryLocation"
        Me.tabSecondaryLocation.Padding = New System.Windows.Forms.Padding(3)
        Me.tabSecondaryLocation.Size = New System.Drawing.Size(466, 252)
        Me.tabSecondaryLocation.TabIndex = 1
        Me.tabSecondaryLocation.Text = "Secondary Location"
        Me.tabSecondaryLocation.UseVisualStyleBackColor = True
        '
        'grpFtpTransfer
        '
        Me.grpFtpTransfer.Controls.Add(Me.lblFtpUploadFolderTitle)
        Me.grpFtpTransfer.Controls.Add(Me.lblFtpPasswordTitle)
        Me.grpFtpTransfer.Controls.Add(Me.txtFtpUploadFolder)
        Me.grpFtpTransfer.Controls.Add(Me.txtFtpPassword)
        Me.grpFtpTransfer.Controls.Add(Me.txtFtpUserName)
        Me.grpFtpTransfer.Controls.Add(Me.lblFtpUserNameTitle)
        Me.grpFtpTransfer.Controls.Add(Me.txtFtpServer)
        Me.grpFtpTransfer.Controls.Add(Me.lblFtpServerTitle)
        Me.grpFtpTransfer.Controls.Add(Me.chkFtpTransfer)
        Me.grpFtpTransfer.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grpFtpTransfer.Location = New System.Drawing.Point(3, 115)
        Me.grpFtpTransfer.Name = "grpFtpTransfer"
        Me.grpFtpTransfer.Size = New System.Drawing.Size(460, 134)
        Me.grpFtpTransfer.TabIndex = 3
        Me.grpFtpTransfer.TabStop = False
        Me.grpFtpTransfer.Text = "FTP Transfer"
        '
        'lblFtpUploadFolderTitle
        '
        Me.lblFtpUploadFolderTitle.AutoSize = True
        Me.lblFtpUploadFolderTitle.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFtpUploadFolderTitle.Location = New System.Drawing.Point(13, 114)
        Me.lblFtpUploadFolderTitle.Name = "lblFtpUploadFolderTitle"
        Me.lblFtpUploadFolderTitle.Size = New System.Drawing.Size(75, 13)
        Me.lblFtpUploadFolderTitle.TabIndex = 35
        Me.lblFtpUploadFolderTitle.Text = "Upload folder:"
        '
        'lblFtpPasswordTitle
        '
        Me.lblFtpPasswordTitle.AutoSize = True
        Me.lblFtpPasswordTitle.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFtpPasswordTitle.Location = New System.Drawing.Point(13, 91)
        Me.lblFtpPasswordTitle.Name = "lblFtpPasswordTitle"
        Me.lblFtpPasswordTitle.Size = New System.Drawing.Size(57, 13)
        Me.lblFtpPasswordTitle.TabIndex = 34
        Me.lblFtpPasswordTitle.Text = "Password:"
        '
        'txtFtpUploadFolder
        '
        Me.txtFtpUploadFolder.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtFtpUploadFolder.Location = New System.Drawing.Point(100, 111)
        Me.txtFtpUploadFolder.Name = "txtFtpUploadFolder"
        Me.txtFtpUploadFolder.Size = New System.Drawing.Size(290, 20)
        Me.txtFtpUploadFolder.TabIndex = 33
        '
        'txtFtpPassword
        '
        Me.txtFtpPassword.Location = New System.Drawing.Point(100, 88)
        Me.txtFtpPassword.Name = "txtFtpPassword"
        Me.txtFtpPassword.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtFtpPassword.Size = New System.Drawing.Size(186, 20)
        Me.txtFtpPassword.TabIndex = 32
        '
        'txtFtpUserName
        '
        Me.txtFtpUserName.Location = New System.Drawing.Point(100, 65)
        Me.txtFtpUserName.Name = "txtFtpUserName"
        Me.txtFtpUserName.Size = New System.Drawing.Size(186, 20)
        Me.txtFtpUserName.TabIndex = 30
        '
        'lblFtpUserNameTitle
        '
        Me.lblFtpUserNameTitle.AutoSize = True
        Me.lblFtpUserNameTitle.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFtpUserNameTitle.Location = New System.Drawing.Point(13, 68)
        Me.lblFtpUserNameTitle.Name = "lblFtpUserNameTitle"
        Me.lblFtpUserNameTitle.Size = New System.Drawing.Size(59, 13)
        Me.lblFtpUserNameTitle.TabIndex = 31
        Me.lblFtpUserNameTitle.Text = "Username:"
        '
        'txtFtpServer
        '
        Me.txtFtpServer.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtFtpServer.Location = New System.Drawing.Point(100, 42)
        Me.txtFtpServer.Name = "txtFtpServer"
        Me.txtFtpServer.Size = New System.Drawing.Size(290, 20)
        Me.txtFtpServer.TabIndex = 28
        '
        'lblFtpServerTitle
        '
        Me.lblFtpServerTitle.AutoSize = True
        Me.lblFtpServerTitle.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFtpServerTitle.Location = New System.Drawing.Point(13, 45)
        Me.lblFtpServerTitle.Name = "lblFtpServerTitle"
        Me.lblFtpServerTitle.Size = New System.Drawing.Size(63, 13)
        Me.lblFtpServerTitle.TabIndex = 29
        Me.lblFtpServerTitle.Text = "FTP server:"
        '
        'chkFtpTransfer
        '
        Me.chkFtpTransfer.AutoSize = True
        Me.chkFtpTransfer.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.chkFtpTransfer.Location = New System.Drawing.Point(6, 19)
        Me.chkFtpTransfer.Name = "chkFtpTransfer"
        Me.chkFtpTransfer.Size = New System.Drawing.Size(384, 17)
        Me.chkFtpTransfer.TabIndex = 27
        Me.chkFtpTransfer.Text = "When backup operation is completed, copy file to FTP location"
        Me.chkFtpTransfer.UseVisualStyleBackColor = True
        '
        'grpCopyBackupFile
        '
        Me.grpCopyBackupFile.Controls.Add(Me.btnCopyBackupFileLocationBrowse)
        Me.grpCopyBackupFile.Controls.Add(Me.txtCopyBackupFileLocation)
        Me.grpCopyBackupFile.Controls.Add(Me.chkCopyBackupFile)
        Me.grpCopyBackupFile.Controls.Add(Me.chkCopyBackupFileFolderBackupDate)
        Me.grpCopyBackupFile.Controls.Add(Me.chkCopyBackupFileFolderBackupType)
        Me.grpCopyBackupFile.Controls.Add(Me.chkCopyBackupFileFolderDatabaseName)
        Me.grpCopyBackupFile.Controls.Add(Me.chkCopyBackupFileFolderServerName)
        Me.grpCopyBackupFile.Dock = System.Windows.Forms.DockStyle.Top
        Me.grpCopyBackupFile.Location = New System.Drawing.Point(3, 3)
        Me.grpCopyBackupFile.Name = "grpCopyBackupFile"
        Me.grpCopyBackupFile.Size = New System.Drawing.Size(460, 112)
        Me.grpCopyBackupFile.TabIndex = 2
        Me.grpCopyBackupFile.TabStop = False
        Me.grpCopyBackupFile.Text = "Copy Backup File"
        '
        'btnCopyBackupFileLocationBrowse
        '
        Me.btnCopyBackupFileLocationBrowse.Enabled = False
        Me.btnCopyBackupFileLocationBrowse.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnCopyBackupFileLocationBrowse.Location = New System.Drawing.Point(396, 42)
        Me.btnCopyBackupFileLocationBrowse.Name = "btnCopyBackupFileLocationBrowse"
        Me.btnCopyBackupFileLocationBrowse.Size = New System.Drawing.Size(24, 20)
        Me.btnCopyBackupFileLocationBrowse.TabIndex = 29
        Me.btnCopyBackupFileLocationBrowse.Text = "..."
        Me.btnCopyBackupFileLocationBrowse.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btnCopyBackupFileLocationBrowse.UseVisualStyleBackColor = True
        '
        'txtCopyBackupFileLocation
        '
        Me.txtCopyBackupFileLocation.Enabled = False
        Me.txtCopyBackupFileLocation.Location = New System.Drawing.Point(16, 42)
        Me.txtCopyBackupFileLocation.Name = "txtCopyBackupFileLocation"
        Me.txtCopyBackupFileLocation.Size = New System.Drawing.Size(374, 20)
        Me.txtCopyBackupFileLocation.TabIndex = 28
        '
        'chkCopyBackupFile
        '
        Me.chkCopyBackupFile.AutoSize = True
        Me.chkCopyBackupFile.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.chkCopyBackupFile.Location = New System.Drawing.Point(6, 19)
        Me.chkCopyBackupFile.Name = "chkCopyBackupFile"
        Me.chkCopyBackupFile.Size = New System.Drawing.Size(416, 17)
        Me.chkCopyBackupFile.TabIndex = 27
        Me.chkCopyBackupFile.Text = "When backup operation is completed, copy file to additional location"
        Me.chkCopyBackupFile.UseVisualStyleBackColor = True
        '
        'chkCopyBackupFileFolderBackupDate
        '
        Me.chkCopyBackupFileFolderBackupDate.AutoSize = True
        Me.chkCopyBackupFileFolderBackupDate.Location = New System.Drawing.Point(257, 89)
        Me.chkCopyBackupFileFolderBackupDate.Name = "chkCopyBackupFileFolderBackupDate"
        Me.chkCopyBackupFileFolderBackupDate.Size = New System.Drawing.Size(169, 17)
        Me.chkCopyBackupFileFolderBackupDate.TabIndex = 26
        Me.chkCopyBackupFileFolderBackupDate.Text = "Add subfolder for backup date"
        Me.chkCopyBackupFileFolderBackupDate.UseVisualStyleBackColor = True
        '
        'chkCopyBackupFileFolderBackupType
        '
        Me.chkCopyBackupFileFolderBackupType.AutoSize = True
        Me.chkCopyBackupFileFolderBackupType.Location = New System.Drawing.Point(257, 68)
        Me.chkCopyBackupFileFolderBackupType.Name = "chkCopyBackupFileFolderBackupType"
        Me.chkCopyBackupFileFolderBackupType.Size = New System.Drawing.Size(168, 17)
        Me.chkCopyBackupFileFolderBackupType.TabIndex = 25
        Me.chkCopyBackupFileFolderBackupType.Text = "Add subfolder for backup type"
        Me.chkCopyBackupFileFolderBackupType.UseVisualStyleBackColor = True
        '
        'chkCopyBackupFileFolderDatabaseName
        '
        Me.chkCopyBackupFileFolderDatabaseName.AutoSize = True
        Me.chkCopyBackupFileFolderDatabaseName.Location = New System.Drawing.Point(16, 89)
        Me.chkCopyBackupFileFolderDatabaseName.Name = "chkCopyBackupFileFolderDatabaseName"
        Me.chkCopyBackupFileFolderDatabaseName.Size = New System.Drawing.Size(182, 17)
        Me.chkCopyBackupFileFolderDatabaseName.TabIndex = 24
        Me.chkCopyBackupFileFolderDatabaseName.Text = "Add subfolder for database name"
        Me.chkCopyBackupFileFolderDatabaseName.UseVisualStyleBackColor = True
        '
        'chkCopyBackupFileFolderServerName
        '
        Me.chkCopyBackupFileFolderServerName.AutoSize = True
        Me.chkCopyBackupFileFolderServerName.Location = New System.Drawing.Point(16, 68)
        Me.chkCopyBackupFileFolderServerName.Name = "chkCopyBackupFileFolderServerName"
        Me.chkCopyBackupFileFolderServerName.Size = New System.Drawing.Size(202, 17)
        Me.chkCopyBackupFileFolderServerName.TabIndex = 23
        Me.chkCopyBackupFileFolderServerName.Text = "Add subfolder for SQL instance name"
        Me.chkCopyBackupFileFolderServerName.UseVisualStyleBackColor = True
        '
        'tabBackupOptions
        '
        Me.tabBackupOptions.Controls.Add(Me.grpBackupOptionsVdi)
        Me.tabBackupOptions.Controls.Add(Me.grpBackupOptions)
        Me.tabBackupOptions.Controls.Add(Me.grpBackupDevice)
        Me.tabBackupOptions.Location = New System.Drawing.Point(4, 25)
        Me.tabBackupOptions.Name = "tabBackupOptions"
        Me.tabBackupOptions.Padding = New System.Windows.Forms.Padding(3)
        Me.tabBackupOptions.Size = New System.Drawing.Size(466, 252)
        Me.tabBackupOptions.TabIndex = 2
        Me.tabBackupOptions.Text = "Backup Options"
        Me.tabBackupOptions.UseVisualStyleBackColor = True
        '
        'grpBackupOptionsVdi
        '
        Me.grpBackupOptionsVdi.Controls.Add(Me.lblCompressionLevelHighestTitle)
        Me.grpBackupOptionsVdi.Controls.Add(Me.lblCompressionLevelFastestTitle)
        Me.grpBackupOptionsVdi.Controls.Add(Me.lblEncryptionKeyConfirmIndication)
        Me.grpBackupOptionsVdi.Controls.Add(Me.trcCompressionLevel)
        Me.grpBackupOptionsVdi.Controls.Add(Me.lblEncryptionKeyStrenghtTitle)
        Me.grpBackupOptionsVdi.Controls.Add(Me.lblEncryptionKeyStrenght)
        Me.grpBackupOptionsVdi.Controls.Add(Me.chkBackupOptionsCompression)
        Me.grpBackupOptionsVdi.Controls.Add(Me.prgEncryptionKeyStrength)
        Me.grpBackupOptionsVdi.Controls.Add(Me.chkBackupOptionsEncryption)
        Me.grpBackupOptionsVdi.Controls.Add(Me.lblEncryptionKeyTitle)
        Me.grpBackupOptionsVdi.Controls.Add(Me.txtEncryptionKey)
        Me.grpBackupOptionsVdi.Controls.Add(Me.txtEncryptionKeyConfirm)
        Me.grpBackupOptionsVdi.Controls.Add(Me.lblEncryptionKeyConfirmTitle)
        Me.grpBackupOptionsVdi.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grpBackupOptionsVdi.Location = New System.Drawing.Point(3, 142)
        Me.grpBackupOptionsVdi.Name = "grpBackupOptionsVdi"
        Me.grpBackupOptionsVdi.Size = New System.Drawing.Size(460, 107)
        Me.grpBackupOptionsVdi.TabIndex = 33
        Me.grpBackupOptionsVdi.TabStop = False
        Me.grpBackupOptionsVdi.Tag = "NativeDisabled"
        Me.grpBackupOptionsVdi.Text = "Virtual Device Options"
        '
        'lblCompressionLevelHighestTitle
        '
        Me.lblCompressionLevelHighestTitle.AutoSize = True
        Me.lblCompressionLevelHighestTitle.ForeColor = System.Drawing.Color.Black
        Me.lblCompressionLevelHighestTitle.Location = New System.Drawing.Point(295, 21)
        Me.lblCompressionLevelHighestTitle.Name = "lblCompressionLevelHighestTitle"
        Me.lblCompressionLevelHighestTitle.Size = New System.Drawing.Size(43, 13)
        Me.lblCompressionLevelHighestTitle.TabIndex = 43
        Me.lblCompressionLevelHighestTitle.Text = "Highest"
        '
        'lblCompressionLevelFastestTitle
        '
        Me.lblCompressionLevelFastestTitle.AutoSize = True
        Me.lblCompressionLevelFastestTitle.ForeColor = System.Drawing.Color.Black
        Me.lblCompressionLevelFastestTitle.Location = New System.Drawing.Point(125, 21)
        Me.lblCompressionLevelFastestTitle.Name = "lblCompressionLevelFastestTitle"
        Me.lblCompressionLevelFastestTitle.Size = New System.Drawing.Size(41, 13)
        Me.lblCompressionLevelFastestTitle.TabIndex = 42
        Me.lblCompressionLevelFastestTitle.Text = "Fastest"
        '
        'lblEncryptionKeyConfirmIndication
        '
        Me.lblEncryptionKeyConfirmIndication.Location = New System.Drawing.Point(377, 64)
        Me.lblEncryptionKeyConfirmIndication.Name = "lblEncryptionKeyConfirmIndication"
        Me.lblEncryptionKeyConfirmIndication.Size = New System.Drawing.Size(21, 21)
        Me.lblEncryptionKeyConfirmIndication.TabIndex = 29
        '
        'trcCompressionLevel
        '
        Me.trcCompressionLevel.AutoSize = False
        Me.trcCompressionLevel.Location = New System.Drawing.Point(176, 18)
        Me.trcCompressionLevel.Maximum = 9
        Me.trcCompressionLevel.Minimum = 1
        Me.trcCompressionLevel.Name = "trcCompressionLevel"
        Me.trcCompressionLevel.Size = New System.Drawing.Size(113, 18)
        Me.trcCompressionLevel.TabIndex = 41
        Me.trcCompressionLevel.Value = 1
        '
        'lblEncryptionKeyStrenghtTitle
        '
        Me.lblEncryptionKeyStrenghtTitle.AutoSize = True
        Me.lblEncryptionKeyStrenghtTitle.Location = New System.Drawing.Point(125, 88)
        Me.lblEncryptionKeyStrenghtTitle.Name = "lblEncryptionKeyStrenghtTitle"
        Me.lblEncryptionKeyStrenghtTitle.Size = New System.Drawing.Size(50, 13)
        Me.lblEncryptionKeyStrenghtTitle.TabIndex = 28
        Me.lblEncryptionKeyStrenghtTitle.Text = "Strength:"
        '
        'lblEncryptionKeyStrenght
        '
        Me.lblEncryptionKeyStrenght.AutoSize = True
        Me.lblEncryptionKeyStrenght.Location = New System.Drawing.Point(344, 88)
        Me.lblEncryptionKeyStrenght.Name = "lblEncryptionKeyStrenght"
        Me.lblEncryptionKeyStrenght.Size = New System.Drawing.Size(27, 13)
        Me.lblEncryptionKeyStrenght.TabIndex = 13
        Me.lblEncryptionKeyStrenght.Text = "0 bit"
        '
        'chkBackupOptionsCompression
        '
        Me.chkBackupOptionsCompression.AutoSize = True
        Me.chkBackupOptionsCompression.Checked = True
        Me.chkBackupOptionsCompression.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkBackupOptionsCompression.Location = New System.Drawing.Point(7, 20)
        Me.chkBackupOptionsCompression.Name = "chkBackupOptionsCompression"
        Me.chkBackupOptionsCompression.Size = New System.Drawing.Size(107, 17)
        Me.chkBackupOptionsCompression.TabIndex = 0
        Me.chkBackupOptionsCompression.Tag = ""
        Me.chkBackupOptionsCompression.Text = "Use compression"
        Me.chkBackupOptionsCompression.UseVisualStyleBackColor = True
        '
        'prgEncryptionKeyStrength
        '
        Me.prgEncryptionKeyStrength.Enabled = False
        Me.prgEncryptionKeyStrength.Location = New System.Drawing.Point(176, 88)
        Me.prgEncryptionKeyStrength.Maximum = 320
        Me.prgEncryptionKeyStrength.Name = "prgEncryptionKeyStrength"
        Me.prgEncryptionKeyStrength.Size = New System.Drawing.Size(162, 13)
        Me.prgEncryptionKeyStrength.Step = 8
        Me.prgEncryptionKeyStrength.Style = System.Windows.Forms.ProgressBarStyle.Continuous
        Me.prgEncryptionKeyStrength.TabIndex = 12
        Me.prgEncryptionKeyStrength.Tag = "NativeDisabled"
        '
        'chkBackupOptionsEncryption
        '
        Me.chkBackupOptionsEncryption.AutoSize = True
        Me.chkBackupOptionsEncryption.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.chkBackupOptionsEncryption.Location = New System.Drawing.Point(7, 44)
        Me.chkBackupOptionsEncryption.Name = "chkBackupOptionsEncryption"
        Me.chkBackupOptionsEncryption.Size = New System.Drawing.Size(98, 17)
        Me.chkBackupOptionsEncryption.TabIndex = 23
        Me.chkBackupOptionsEncryption.Tag = "NativeDisabled"
        Me.chkBackupOptionsEncryption.Text = "Use encryption"
        Me.chkBackupOptionsEncryption.UseVisualStyleBackColor = True
        '
        'lblEncryptionKeyTitle
        '
        Me.lblEncryptionKeyTitle.AutoSize = True
        Me.lblEncryptionKeyTitle.Location = New System.Drawing.Point(125, 45)
        Me.lblEncryptionKeyTitle.Name = "lblEncryptionKeyTitle"
        Me.lblEncryptionKeyTitle.Size = New System.Drawing.Size(28, 13)
        Me.lblEncryptionKeyTitle.TabIndex = 24
        Me.lblEncryptionKeyTitle.Text = "Key:"
        '
        'txtEncryptionKey
        '
        Me.txtEncryptionKey.Enabled = False
        Me.txtEncryptionKey.Location = New System.Drawing.Point(176, 42)
        Me.txtEncryptionKey.MaxLength = 40
        Me.txtEncryptionKey.Name = "txtEncryptionKey"
        Me.txtEncryptionKey.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtEncryptionKey.Size = New System.Drawing.Size(195, 20)
        Me.txtEncryptionKey.TabIndex = 25
        Me.txtEncryptionKey.Tag = "NativeDisabled"
        '
        'txtEncryptionKeyConfirm
        '
        Me.txtEncryptionKeyConfirm.Enabled = False
        Me.txtEncryptionKeyConfirm.Location = New System.Drawing.Point(176, 64)
        Me.txtEncryptionKeyConfirm.MaxLength = 40
        Me.txtEncryptionKeyConfirm.Name = "txtEncryptionKeyConfirm"
        Me.txtEncryptionKeyConfirm.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtEncryptionKeyConfirm.Size = New System.Drawing.Size(195, 20)
        Me.txtEncryptionKeyConfirm.TabIndex = 27
        Me.txtEncryptionKeyConfirm.Tag = "NativeDisabled"
        '
        'lblEncryptionKeyConfirmTitle
        '
        Me.lblEncryptionKeyConfirmTitle.AutoSize = True
        Me.lblEncryptionKeyConfirmTitle.Location = New System.Drawing.Point(125, 67)
        Me.lblEncryptionKeyConfirmTitle.Name = "lblEncryptionKeyConfirmTitle"
        Me.lblEncryptionKeyConfirmTitle.Size = New System.Drawing.Size(45, 13)
        Me.lblEncryptionKeyConfirmTitle.TabIndex = 26
        Me.lblEncryptionKeyConfirmTitle.Tag = "NativeDisabled"
        Me.lblEncryptionKeyConfirmTitle.Text = "Confirm:"
        '
        'grpBackupOptions
        '
        Me.grpBackupOptions.Controls.Add(Me.lblExpirationSettings)
        Me.grpBackupOptions.Controls.Add(Me.txtBackupOptionsDescription)
        Me.grpBackupOptions.Controls.Add(Me.chkBackupOptionsDescription)
        Me.grpBackupOptions.Controls.Add(Me.chkExpiration)
        Me.grpBackupOptions.Controls.Add(Me.numExpirationDays)
        Me.grpBackupOptions.Controls.Add(Me.lblExpirationDaysTitle)
        Me.grpBackupOptions.Dock = System.Windows.Forms.DockStyle.Top
        Me.grpBackupOptions.Location = New System.Drawing.Point(3, 65)
        Me.grpBackupOptions.Name = "grpBackupOptions"
        Me.grpBackupOptions.Size = New System.Drawing.Size(460, 77)
        Me.grpBackupOptions.TabIndex = 35
        Me.grpBackupOptions.TabStop = False
        Me.grpBackupOptions.Text = "Backup Options"
        '
        'lblExpirationSettings
        '
        Me.lblExpirationSettings.AutoSize = True
        Me.lblExpirationSettings.Location = New System.Drawing.Point(204, 20)
        Me.lblExpirationSettings.Name = "lblExpirationSettings"
        Me.lblExpirationSettings.Size = New System.Drawing.Size(205, 13)
        Me.lblExpirationSettings.TabIndex = 20
        Me.lblExpirationSettings.TabStop = True
        Me.lblExpirationSettings.Text = "What happens when a backup expires...?"
        '
        'txtBackupOptionsDescription
        '
        Me.txtBackupOptionsDescription.Location = New System.Drawing.Point(123, 43)
        Me.txtBackupOptionsDescription.Multiline = True
        Me.txtBackupOptionsDescription.Name = "txtBackupOptionsDescription"
        Me.txtBackupOptionsDescription.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtBackupOptionsDescription.Size = New System.Drawing.Size(331, 27)
        Me.txtBackupOptionsDescription.TabIndex = 19
        '
        'chkBackupOptionsDescription
        '
        Me.chkBackupOptionsDescription.AutoSize = True
        Me.chkBackupOptionsDescription.Location = New System.Drawing.Point(6, 43)
        Me.chkBackupOptionsDescription.Name = "chkBackupOptionsDescription"
        Me.chkBackupOptionsDescription.Size = New System.Drawing.Size(102, 17)
        Me.chkBackupOptionsDescription.TabIndex = 18
        Me.chkBackupOptionsDescription.Text = "Add description:"
        Me.chkBackupOptionsDescription.UseVisualStyleBackColor = True
        '
        'chkExpiration
        '
        Me.chkExpiration.AutoSize = True
        Me.chkExpiration.Checked = True
        Me.chkExpiration.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkExpiration.Location = New System.Drawing.Point(6, 19)
        Me.chkExpiration.Name = "chkExpiration"
        Me.chkExpiration.Size = New System.Drawing.Size(85, 17)
        Me.chkExpiration.TabIndex = 15
        Me.chkExpiration.Text = "Expire after: "
        Me.chkExpiration.UseVisualStyleBackColor = True
        '
        'numExpirationDays
        '
        Me.numExpirationDays.Location = New System.Drawing.Point(123, 18)
        Me.numExpirationDays.Name = "numExpirationDays"
        Me.numExpirationDays.Size = New System.Drawing.Size(40, 20)
        Me.numExpirationDays.TabIndex = 16
        Me.numExpirationDays.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.numExpirationDays.Value = New Decimal(New Integer() {5, 0, 0, 0})
        '
        'lblExpirationDaysTitle
        '
        Me.lblExpirationDaysTitle.AutoSize = True
        Me.lblExpirationDaysTitle.Location = New System.Drawing.Point(169, 20)
        Me.lblExpirationDaysTitle.Name = "lblExpirationDaysTitle"
        Me.lblExpirationDaysTitle.Size = New System.Drawing.Size(29, 13)
        Me.lblExpirationDaysTitle.TabIndex = 17
        Me.lblExpirationDaysTitle.Text = "days"
        '
        'grpBackupDevice
        '
        Me.grpBackupDevice.Controls.Add(Me.radBackupDeviceVdi)
        Me.grpBackupDevice.Controls.Add(Me.radBackupDeviceNativeSql)
        Me.grpBackupDevice.Dock = System.Windows.Forms.DockStyle.Top
        Me.grpBackupDevice.Location = New System.Drawing.Point(3, 3)
        Me.grpBackupDevice.Name = "grpBackupDevice"
        Me.grpBackupDevice.Size = New System.Drawing.Size(460, 62)
        Me.grpBackupDevice.TabIndex = 34
        Me.grpBackupDevice.TabStop = False
        Me.grpBackupDevice.Text = "Backup Device"
        '
        'radBackupDeviceVdi
        '
        Me.radBackupDeviceVdi.AutoSize = True
        Me.radBackupDeviceVdi.Checked = True
        Me.radBackupDeviceVdi.Location = New System.Drawing.Point(6, 40)
        Me.radBackupDeviceVdi.Name = "radBackupDeviceVdi"
        Me.radBackupDeviceVdi.Size = New System.Drawing.Size(280, 17)
        Me.radBackupDeviceVdi.TabIndex = 1
        Me.radBackupDeviceVdi.TabStop = True
        Me.radBackupDeviceVdi.Text = "Backup using BelvoNor virtual device interface"
        Me.radBackupDeviceVdi.UseVisualStyleBackColor = True
        '
        'radBackupDeviceNativeSql
        '
        Me.radBackupDeviceNativeSql.AutoSize = True
        Me.radBackupDeviceNativeSql.Location = New System.Drawing.Point(6, 19)
        Me.radBackupDeviceNativeSql.Name = "radBackupDeviceNativeSql"
        Me.radBackupDeviceNativeSql.Size = New System.Drawing.Size(181, 17)
        Me.radBackupDeviceNativeSql.TabIndex = 0
        Me.radBackupDeviceNativeSql.Text = "Backup using native SQL engine"
        Me.radBackupDeviceNativeSql.UseVisualStyleBackColor = True
        '
        'tabAdvancedOptions
        '
        Me.tabAdvancedOptions.Controls.Add(Me.btnGenerateBatchFile)
        Me.tabAdvancedOptions.Controls.Add(Me.btnShowBackupTsql)
        Me.tabAdvancedOptions.Controls.Add(Me.grpAdvancedOptionsBackup)
        Me.tabAdvancedOptions.Controls.Add(Me.grpAdvancedOptionsVdi)
        Me.tabAdvancedOptions.Location = New System.Drawing.Point(4, 25)
        Me.tabAdvancedOptions.Name = "tabAdvancedOptions"
        Me.tabAdvancedOptions.Padding = New System.Windows.Forms.Padding(3)
        Me.tabAdvancedOptions.Size = New System.Drawing.Size(466, 252)
        Me.tabAdvancedOptions.TabIndex = 3
        Me.tabAdvancedOptions.Text = "Advanced Options"
        Me.tabAdvancedOptions.UseVisualStyleBackColor = True
        '
        'btnGenerateBatchFile
        '
        Me.btnGenerateBatchFile.Enabled = False
        Me.btnGenerateBatchFile.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnGenerateBatchFile.Location = New System.Drawing.Point(6, 202)
        Me.btnGenerateBatchFile.Name = "btnGenerateBatchFile"
        Me.btnGenerateBatchFile.Size = New System.Drawing.Size(176, 20)
        Me.btnGenerateBatchFile.TabIndex = 51
        Me.btnGenerateBatchFile.Text = "Generate Remote Batch File"
        Me.btnGenerateBatchFile.UseVisualStyleBackColor = True
        '
        'btnShowBackupTsql
        '
        Me.btnShowBackupTsql.Enabled = False
        Me.btnShowBackupTsql.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnShowBackupTsql.Location = New System.Drawing.Point(6, 176)
        Me.btnShowBackupTsql.Name = "btnShowBackupTsql"
        Me.btnShowBackupTsql.Size = New System.Drawing.Size(176, 20)
        Me.btnShowBackupTsql.TabIndex = 50
        Me.btnShowBackupTsql.Text = "Show Backup Command TSQL"
        Me.btnShowBackupTsql.UseVisualStyleBackColor = True
        '
        'grpAdvancedOptionsBackup
        '
        Me.grpAdvancedOptionsBackup.Controls.Add(Me.lblAdvancedOptionsProfile)
        Me.grpAdvancedOptionsBackup.Controls.Add(Me.cmbAdvancedOptionsProfile)
        Me.grpAdvancedOptionsBackup.Controls.Add(Me.lblAdvancedOptionsBlockSizeTitle)
        Me.grpAdvancedOptionsBackup.Controls.Add(Me.lblAdvancedOptionsTransferSizeTitle)
        Me.grpAdvancedOptionsBackup.Controls.Add(Me.numAdvancedOptionsBlockSize)
        Me.grpAdvancedOptionsBackup.Controls.Add(Me.numAdvancedOptionsBufferCount)
        Me.grpAdvancedOptionsBackup.Controls.Add(Me.lblAdvancedOptionsBufferCountTitle)
        Me.grpAdvancedOptionsBackup.Controls.Add(Me.numAdvancedOptionsTransferSize)
        Me.grpAdvancedOptionsBackup.Dock = System.Windows.Forms.DockStyle.Top
        Me.grpAdvancedOptionsBackup.Location = New System.Drawing.Point(3, 50)
        Me.grpAdvancedOptionsBackup.Name = "grpAdvancedOptionsBackup"
        Me.grpAdvancedOptionsBackup.Size = New System.Drawing.Size(460, 120)
        Me.grpAdvancedOptionsBackup.TabIndex = 48
        Me.grpAdvancedOptionsBackup.TabStop = False
        Me.grpAdvancedOptionsBackup.Text = "Advanced Options > Backup"
        '
        'lblAdvancedOptionsProfile
        '
        Me.lblAdvancedOptionsProfile.AutoSize = True
        Me.lblAdvancedOptionsProfile.Location = New System.Drawing.Point(7, 22)
        Me.lblAdvancedOptionsProfile.Name = "lblAdvancedOptionsProfile"
        Me.lblAdvancedOptionsProfile.Size = New System.Drawing.Size(39, 13)
        Me.lblAdvancedOptionsProfile.TabIndex = 49
        Me.lblAdvancedOptionsProfile.Text = "Profile:"
        '
        'cmbAdvancedOptionsProfile
        '
        Me.cmbAdvancedOptionsProfile.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbAdvancedOptionsProfile.FormattingEnabled = True
        Me.cmbAdvancedOptionsProfile.Items.AddRange(New Object() {"Default SQL Server settings (don't use advanced settings)", "Recommended values for storage/custom hardware", "Recommended values for standard hardware", "Custom settings..."})
        Me.cmbAdvancedOptionsProfile.Location = New System.Drawing.Point(102, 19)
        Me.cmbAdvancedOptionsProfile.Name = "cmbAdvancedOptionsProfile"
        Me.cmbAdvancedOptionsProfile.Size = New System.Drawing.Size(288, 21)
        Me.cmbAdvancedOptionsProfile.TabIndex = 48
        '
        'lblAdvancedOptionsBlockSizeTitle
        '
        Me.lblAdvancedOptionsBlockSizeTitle.AutoSize = True
        Me.lblAdvancedOptionsBlockSizeTitle.Location = New System.Drawing.Point(7, 45)
        Me.lblAdvancedOptionsBlockSizeTitle.Name = "lblAdvancedOptionsBlockSizeTitle"
        Me.lblAdvancedOptionsBlockSizeTitle.Size = New System.Drawing.Size(58, 13)
        Me.lblAdvancedOptionsBlockSizeTitle.TabIndex = 45
        Me.lblAdvancedOptionsBlockSizeTitle.Text = "Block size:"
        '
        'lblAdvancedOptionsTransferSizeTitle
        '
        Me.lblAdvancedOptionsTransferSizeTitle.AutoSize = True
        Me.lblAdvancedOptionsTransferSizeTitle.Location = New System.Drawing.Point(7, 91)
        Me.lblAdvancedOptionsTransferSizeTitle.Name = "lblAdvancedOptionsTransferSizeTitle"
        Me.lblAdvancedOptionsTransferSizeTitle.Size = New System.Drawing.Size(89, 13)
        Me.lblAdvancedOptionsTransferSizeTitle.TabIndex = 47
        Me.lblAdvancedOptionsTransferSizeTitle.Text = "Max transfer size:"
        '
        'numAdvancedOptionsBlockSize
        '
        Me.numAdvancedOptionsBlockSize.Increment = New Decimal(New Integer() {512, 0, 0, 0})
        Me.numAdvancedOptionsBlockSize.Location = New System.Drawing.Point(102, 43)
        Me.numAdvancedOptionsBlockSize.Maximum = New Decimal(New Integer() {65536, 0, 0, 0})
        Me.numAdvancedOptionsBlockSize.Name = "numAdvancedOptionsBlockSize"
        Me.numAdvancedOptionsBlockSize.Size = New System.Drawing.Size(87, 20)
        Me.numAdvancedOptionsBlockSize.TabIndex = 42
        Me.numAdvancedOptionsBlockSize.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.numAdvancedOptionsBlockSize.ThousandsSeparator = True
        Me.numAdvancedOptionsBlockSize.Value = New Decimal(New Integer() {4096, 0, 0, 0})
        '
        'numAdvancedOptionsBufferCount
        '
        Me.numAdvancedOptionsBufferCount.Location = New System.Drawing.Point(102, 66)
        Me.numAdvancedOptionsBufferCount.Maximum = New Decimal(New Integer() {255, 0, 0, 0})
        Me.numAdvancedOptionsBufferCount.Name = "numAdvancedOptionsBufferCount"
        Me.numAdvancedOptionsBufferCount.Size = New System.Drawing.Size(87, 20)
        Me.numAdvancedOptionsBufferCount.TabIndex = 43
        Me.numAdvancedOptionsBufferCount.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.numAdvancedOptionsBufferCount.Value = New Decimal(New Integer() {20, 0, 0, 0})
        '
        'lblAdvancedOptionsBufferCountTitle
        '
        Me.lblAdvancedOptionsBufferCountTitle.AutoSize = True
        Me.lblAdvancedOptionsBufferCountTitle.Location = New System.Drawing.Point(7, 68)
        Me.lblAdvancedOptionsBufferCountTitle.Name = "lblAdvancedOptionsBufferCountTitle"
        Me.lblAdvancedOptionsBufferCountTitle.Size = New System.Drawing.Size(68, 13)
        Me.lblAdvancedOptionsBufferCountTitle.TabIndex = 46
        Me.lblAdvancedOptionsBufferCountTitle.Text = "Buffer count:"
        '
        'numAdvancedOptionsTransferSize
        '
        Me.numAdvancedOptionsTransferSize.Increment = New Decimal(New Integer() {512, 0, 0, 0})
        Me.numAdvancedOptionsTransferSize.Location = New System.Drawing.Point(102, 89)
        Me.numAdvancedOptionsTransferSize.Maximum = New Decimal(New Integer() {4194304, 0, 0, 0})
        Me.numAdvancedOptionsTransferSize.Name = "numAdvancedOptionsTransferSize"
        Me.numAdvancedOptionsTransferSize.Size = New System.Drawing.Size(87, 20)
        Me.numAdvancedOptionsTransferSize.TabIndex = 44
        Me.numAdvancedOptionsTransferSize.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.numAdvancedOptionsTransferSize.ThousandsSeparator = True
        Me.numAdvancedOptionsTransferSize.Value = New Decimal(New Integer() {65536, 0, 0, 0})
        '
        'grpAdvancedOptionsVdi
        '
        Me.grpAdvancedOptionsVdi.Controls.Add(Me.lblAdvancedOptionsThreadsTitle)
        Me.grpAdvancedOptionsVdi.Controls.Add(Me.numAdvancedOptionsThreads)
        Me.grpAdvancedOptionsVdi.Dock = System.Windows.Forms.DockStyle.Top
        Me.grpAdvancedOptionsVdi.Location = New System.Drawing.Point(3, 3)
        Me.grpAdvancedOptionsVdi.Name = "grpAdvancedOptionsVdi"
        Me.grpAdvancedOptionsVdi.Size = New System.Drawing.Size(460, 47)
        Me.grpAdvancedOptionsVdi.TabIndex = 49
        Me.grpAdvancedOptionsVdi.TabStop = False
        Me.grpAdvancedOptionsVdi.Text = "Advanced Options > Virtual Device"
        '
        'lblAdvancedOptionsThreadsTitle
        '
        Me.lblAdvancedOptionsThreadsTitle.AutoSize = True
        Me.lblAdvancedOptionsThreadsTitle.Location = New System.Drawing.Point(6, 21)
        Me.lblAdvancedOptionsThreadsTitle.Name = "lblAdvancedOptionsThreadsTitle"
        Me.lblAdvancedOptionsThreadsTitle.Size = New System.Drawing.Size(85, 13)
        Me.lblAdvancedOptionsThreadsTitle.TabIndex = 47
        Me.lblAdvancedOptionsThreadsTitle.Text = "Backup threads:"
        '
        'numAdvancedOptionsThreads
        '
        Me.numAdvancedOptionsThreads.Location = New System.Drawing.Point(102, 19)
        Me.numAdvancedOptionsThreads.Maximum = New Decimal(New Integer() {32, 0, 0, 0})
        Me.numAdvancedOptionsThreads.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.numAdvancedOptionsThreads.Name = "numAdvancedOptionsThreads"
        Me.numAdvancedOptionsThreads.Size = New System.Drawing.Size(45, 20)
        Me.numAdvancedOptionsThreads.TabIndex = 46
        Me.numAdvancedOptionsThreads.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.numAdvancedOptionsThreads.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'tabSummary
        '
        Me.tabSummary.Controls.Add(Me.HtmlWindow1)
        Me.tabSummary.Location = New System.Drawing.Point(4, 25)
        Me.tabSummary.Name = "tabSummary"
        Me.tabSummary.Padding = New System.Windows.Forms.Padding(3)
        Me.tabSummary.Size = New System.Drawing.Size(466, 252)
        Me.tabSummary.TabIndex = 4
        Me.tabSummary.Text = "Summary"
        Me.tabSummary.UseVisualStyleBackColor = True
        '
        'HtmlWindow1
        '
        Me.HtmlWindow1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.HtmlWindow1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.HtmlWindow1.Location = New System.Drawing.Point(3, 3)
        Me.HtmlWindow1.Name = "HtmlWindow1"
        Me.HtmlWindow1.Size = New System.Drawing.Size(460, 246)
        Me.HtmlWindow1.TabIndex = 4
        Me.HtmlWindow1.Text = Nothing
        '
        'tabTsmSettings
        '
        Me.tabTsmSettings.Controls.Add(Me.grpTsmSettingsObject)
        Me.tabTsmSettings.Controls.Add(Me.grpTsmSettings)
        Me.tabTsmSettings.Location = New System.Drawing.Point(4, 25)
        Me.tabTsmSettings.Name = "tabTsmSettings"
        Me.tabTsmSettings.Padding = New System.Windows.Forms.Padding(3)
        Me.tabTsmSettings.Size = New System.Drawing.Size(466, 252)
        Me.tabTsmSettings.TabIndex = 6
        Me.tabTsmSettings.Text = "TSM Settings"
        Me.tabTsmSettings.UseVisualStyleBackColor = True
        '
        'grpTsmSettingsObject
        '
        Me.grpTsmSettingsObject.Controls.Add(Me.btnTsmSettingsObjectManualBrowse)
        Me.grpTsmSettingsObject.Controls.Add(Me.txtTsmSettingsObjectManual)
        Me.grpTsmSettingsObject.Controls.Add(Me.lblTsmSettingsObjectDescription)
        Me.grpTsmSettingsObject.Controls.Add(Me.radTsmSettingsObjectManual)
        Me.grpTsmSettingsObject.Controls.Add(Me.radTsmSettingsObjectGenerate)
        Me.grpTsmSettingsObject.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grpTsmSettingsObject.Location = New System.Drawing.Point(3, 131)
        Me.grpTsmSettingsObject.Name = "grpTsmSettingsObject"
        Me.grpTsmSettingsObject.Size = New System.Drawing.Size(460, 118)
        Me.grpTsmSettingsObject.TabIndex = 6
        Me.grpTsmSettingsObject.TabStop = False
        Me.grpTsmSettingsObject.Text = "TSM Settings > Backup Object"
        '
        'btnTsmSettingsObjectManualBrowse
        '
        Me.btnTsmSettingsObjectManualBrowse.Location = New System.Drawing.Point(428, 89)
        Me.btnTsmSettingsObjectManualBrowse.Name = "btnTsmSettingsObjectManualBrowse"
        Me.btnTsmSettingsObjectManualBrowse.Size = New System.Drawing.Size(26, 20)
        Me.btnTsmSettingsObjectManualBrowse.TabIndex = 6
        Me.btnTsmSettingsObjectManualBrowse.Text = "..."
        Me.btnTsmSettingsObjectManualBrowse.UseVisualStyleBackColor = True
        '
        'txtTsmSettingsObjectManual
        '
        Me.txtTsmSettingsObjectManual.Location = New System.Drawing.Point(26, 89)
        Me.txtTsmSettingsObjectManual.Name = "txtTsmSettingsObjectManual"
        Me.txtTsmSettingsObjectManual.Size = New System.Drawing.Size(396, 20)
        Me.txtTsmSettingsObjectManual.TabIndex = 5
        '
        'lblTsmSettingsObjectDescription
        '
        Me.lblTsmSettingsObjectDescription.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblTsmSettingsObjectDescription.AutoEllipsis = True
        Me.lblTsmSettingsObjectDescription.AutoSize = True
        Me.lblTsmSettingsObjectDescription.ForeColor = System.Drawing.Color.DimGray
        Me.lblTsmSettingsObjectDescription.Location = New System.Drawing.Point(6, 19)
        Me.lblTsmSettingsObjectDescription.Name = "lblTsmSettingsObjectDescription"
        Me.lblTsmSettingsObjectDescription.Size = New System.Drawing.Size(391, 13)
        Me.lblTsmSettingsObjectDescription.TabIndex = 2
        Me.lblTsmSettingsObjectDescription.Text = "The TSM object name must be in this format: ""File Space\High Level\Low Level"""
        '
        'radTsmSettingsObjectManual
        '
        Me.radTsmSettingsObjectManual.AutoSize = True
        Me.radTsmSettingsObjectManual.Location = New System.Drawing.Point(9, 69)
        Me.radTsmSettingsObjectManual.Name = "radTsmSettingsObjectManual"
        Me.radTsmSettingsObjectManual.Size = New System.Drawing.Size(218, 17)
        Me.radTsmSettingsObjectManual.TabIndex = 1
        Me.radTsmSettingsObjectManual.TabStop = True
        Me.radTsmSettingsObjectManual.Text = "Use custom or existing TSM object name"
        Me.radTsmSettingsObjectManual.UseVisualStyleBackColor = True
        '
        'radTsmSettingsObjectGenerate
        '
        Me.radTsmSettingsObjectGenerate.CheckAlign = System.Drawing.ContentAlignment.TopLeft
        Me.radTsmSettingsObjectGenerate.Location = New System.Drawing.Point(9, 36)
        Me.radTsmSettingsObjectGenerate.Name = "radTsmSettingsObjectGenerate"
        Me.radTsmSettingsObjectGenerate.Size = New System.Drawing.Size(445, 31)
        Me.radTsmSettingsObjectGenerate.TabIndex = 0
        Me.radTsmSettingsObjectGenerate.TabStop = True
        Me.radTsmSettingsObjectGenerate.Text = "Automatically generate TSM object using server name, database name and the above " & _
            "file name"
        Me.radTsmSettingsObjectGenerate.UseVisualStyleBackColor = True
        '
        'grpTsmSettings
        '
        Me.grpTsmSettings.Controls.Add(Me.cmbTsmManagementClass)
        Me.grpTsmSettings.Controls.Add(Me.lblTsmManagementClassTitle)
        Me.grpTsmSettings.Controls.Add(Me.chkTsmPasswordGenerate)
        Me.grpTsmSettings.Controls.Add(Me.btnTsmConfigurationFileBrowse)
        Me.grpTsmSettings.Controls.Add(Me.txtTsmConfigurationFile)
        Me.grpTsmSettings.Controls.Add(Me.txtTsmClientPassword)
        Me.grpTsmSettings.Controls.Add(Me.txtTsmClientNode)
        Me.grpTsmSettings.Controls.Add(Me.lblTsmConfigurationFileTitle)
        Me.grpTsmSettings.Controls.Add(Me.lblTsmClientPasswordTitle)
        Me.grpTsmSettings.Controls.Add(Me.lblTsmClientNodeTitle)
        Me.grpTsmSettings.Dock = System.Windows.Forms.DockStyle.Top
        Me.grpTsmSettings.Location = New System.Drawing.Point(3, 3)
        Me.grpTsmSettings.Name = "grpTsmSettings"
        Me.grpTsmSettings.Size = New System.Drawing.Size(460, 128)
        Me.grpTsmSettings.TabIndex = 5
        Me.grpTsmSettings.TabStop = False
        Me.grpTsmSettings.Text = "TSM Settings"
        '
        'cmbTsmManagementClass
        '
        Me.cmbTsmManagementClass.FormattingEnabled = True
        Me.cmbTsmManagementClass.Location = New System.Drawing.Point(154, 99)
        Me.cmbTsmManagementClass.Name = "cmbTsmManagementClass"
        Me.cmbTsmManagementClass.Size = New System.Drawing.Size(268, 21)
        Me.cmbTsmManagementClass.TabIndex = 50
        '
        'lblTsmManagementClassTitle
        '
        Me.lblTsmManagementClassTitle.AutoSize = True
        Me.lblTsmManagementClassTitle.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.lblTsmManagementClassTitle.Location = New System.Drawing.Point(6, 102)
        Me.lblTsmManagementClassTitle.Name = "lblTsmManagementClassTitle"
        Me.lblTsmManagementClassTitle.Size = New System.Drawing.Size(125, 13)
        Me.lblTsmManagementClassTitle.TabIndex = 47
        Me.lblTsmManagementClassTitle.Text = "TSM Management class:"
        '
        'chkTsmPasswordGenerate
        '
        Me.chkTsmPasswordGenerate.AutoSize = True
        Me.chkTsmPasswordGenerate.FlatAppearance.MouseOverBackColor = System.Drawing.Color.WhiteSmoke
        Me.chkTsmPasswordGenerate.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.chkTsmPasswordGenerate.ForeColor = System.Drawing.Color.DimGray
        Me.chkTsmPasswordGenerate.Location = New System.Drawing.Point(9, 82)
        Me.chkTsmPasswordGenerate.Name = "chkTsmPasswordGenerate"
        Me.chkTsmPasswordGenerate.Size = New System.Drawing.Size(249, 16)
        Me.chkTsmPasswordGenerate.TabIndex = 9
        Me.chkTsmPasswordGenerate.Text = "Generate password access from TSM configuration file"
        Me.chkTsmPasswordGenerate.UseVisualStyleBackColor = True
        '
        'btnTsmConfigurationFileBrowse
        '
        Me.btnTsmConfigurationFileBrowse.Location = New System.Drawing.Point(428, 60)
        Me.btnTsmConfigurationFileBrowse.Name = "btnTsmConfigurationFileBrowse"
        Me.btnTsmConfigurationFileBrowse.Size = New System.Drawing.Size(26, 20)
        Me.btnTsmConfigurationFileBrowse.TabIndex = 8
        Me.btnTsmConfigurationFileBrowse.Text = "..."
        Me.btnTsmConfigurationFileBrowse.UseVisualStyleBackColor = True
        '
        'txtTsmConfigurationFile
        '
        Me.txtTsmConfigurationFile.Location = New System.Drawing.Point(154, 60)
        Me.txtTsmConfigurationFile.Name = "txtTsmConfigurationFile"
        Me.txtTsmConfigurationFile.Size = New System.Drawing.Size(268, 20)
        Me.txtTsmConfigurationFile.TabIndex = 7
        '
        'txtTsmClientPassword
        '
        Me.txtTsmClientPassword.Location = New System.Drawing.Point(154, 38)
        Me.txtTsmClientPassword.Name = "txtTsmClientPassword"
        Me.txtTsmClientPassword.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtTsmClientPassword.Size = New System.Drawing.Size(300, 20)
        Me.txtTsmClientPassword.TabIndex = 6
        '
        'txtTsmClientNode
        '
        Me.txtTsmClientNode.Location = New System.Drawing.Point(154, 16)
        Me.txtTsmClientNode.Name = "txtTsmClientNode"
        Me.txtTsmClientNode.Size = New System.Drawing.Size(300, 20)
        Me.txtTsmClientNode.TabIndex = 5
        '
        'lblTsmConfigurationFileTitle
        '
        Me.lblTsmConfigurationFileTitle.AutoSize = True
        Me.lblTsmConfigurationFileTitle.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.lblTsmConfigurationFileTitle.Location = New System.Drawing.Point(6, 63)
        Me.lblTsmConfigurationFileTitle.Name = "lblTsmConfigurationFileTitle"
        Me.lblTsmConfigurationFileTitle.Size = New System.Drawing.Size(113, 13)
        Me.lblTsmConfigurationFileTitle.TabIndex = 2
        Me.lblTsmConfigurationFileTitle.Text = "TSM configuration file:"
        '
        'lblTsmClientPasswordTitle
        '
        Me.lblTsmClientPasswordTitle.AutoSize = True
        Me.lblTsmClientPasswordTitle.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.lblTsmClientPasswordTitle.Location = New System.Drawing.Point(6, 41)
        Me.lblTsmClientPasswordTitle.Name = "lblTsmClientPasswordTitle"
        Me.lblTsmClientPasswordTitle.Size = New System.Drawing.Size(111, 13)
        Me.lblTsmClientPasswordTitle.TabIndex = 1
        Me.lblTsmClientPasswordTitle.Text = "Client node password:"
        '
        'lblTsmClientNodeTitle
        '
        Me.lblTsmClientNodeTitle.AutoSize = True
        Me.lblTsmClientNodeTitle.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.lblTsmClientNodeTitle.Location = New System.Drawing.Point(6, 19)
        Me.lblTsmClientNodeTitle.Name = "lblTsmClientNodeTitle"
        Me.lblTsmClientNodeTitle.Size = New System.Drawing.Size(88, 13)
        Me.lblTsmClientNodeTitle.TabIndex = 0
        Me.lblTsmClientNodeTitle.Text = "TSM client node:"
        '
        'tabRuleSettings
        '
        Me.tabRuleSettings.Controls.Add(Me.grpRuleSchedule)
        Me.tabRuleSettings.Controls.Add(Me.grpBackupRuleSettings)
        Me.tabRuleSettings.Controls.Add(Me.grpBackupRuleType)
        Me.tabRuleSettings.Location = New System.Drawing.Point(4, 25)
        Me.tabRuleSettings.Name = "tabRuleSettings"
        Me.tabRuleSettings.Padding = New System.Windows.Forms.Padding(3)
        Me.tabRuleSettings.Size = New System.Drawing.Size(466, 252)
        Me.tabRuleSettings.TabIndex = 7
        Me.tabRuleSettings.Text = "Rule Settings"
        Me.tabRuleSettings.UseVisualStyleBackColor = True
        '
        'grpRuleSchedule
        '
        Me.grpRuleSchedule.Controls.Add(Me.btnEditSchedule)
        Me.grpRuleSchedule.Controls.Add(Me.txtSchedule)
        Me.grpRuleSchedule.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grpRuleSchedule.Location = New System.Drawing.Point(3, 180)
        Me.grpRuleSchedule.Name = "grpRuleSchedule"
        Me.grpRuleSchedule.Size = New System.Drawing.Size(460, 69)
        Me.grpRuleSchedule.TabIndex = 32
        Me.grpRuleSchedule.TabStop = False
        Me.grpRuleSchedule.Text = "Backup Rule > Schedule"
        '
        'btnEditSchedule
        '
        Me.btnEditSchedule.Location = New System.Drawing.Point(354, 17)
        Me.btnEditSchedule.Name = "btnEditSchedule"
        Me.btnEditSchedule.Size = New System.Drawing.Size(100, 20)
        Me.btnEditSchedule.TabIndex = 27
        Me.btnEditSchedule.Text = "Edit Schedule"
        Me.btnEditSchedule.UseVisualStyleBackColor = True
        '
        'txtSchedule
        '
        Me.txtSchedule.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtSchedule.Location = New System.Drawing.Point(6, 17)
        Me.txtSchedule.Multiline = True
        Me.txtSchedule.Name = "txtSchedule"
        Me.txtSchedule.ReadOnly = True
        Me.txtSchedule.Size = New System.Drawing.Size(342, 46)
        Me.txtSchedule.TabIndex = 25
        '
        'grpBackupRuleSettings
        '
        Me.grpBackupRuleSettings.Controls.Add(Me.radBackupRuleTypeParallel)
        Me.grpBackupRuleSettings.Controls.Add(Me.radBackupRuleSettingsSequential)
        Me.grpBackupRuleSettings.Controls.Add(Me.lblBackupRuleSettingsNameTitle)
        Me.grpBackupRuleSettings.Controls.Add(Me.txtBackupRuleTypeSuffix)
        Me.grpBackupRuleSettings.Controls.Add(Me.txtBackupRuleSettingsName)
        Me.grpBackupRuleSettings.Controls.Add(Me.lblBackupRuleTypeSuffixTitle)
        Me.grpBackupRuleSettings.Dock = System.Windows.Forms.DockStyle.Top
        Me.grpBackupRuleSettings.Location = New System.Drawing.Point(3, 93)
        Me.grpBackupRuleSettings.Name = "grpBackupRuleSettings"
        Me.grpBackupRuleSettings.Size = New System.Drawing.Size(460, 87)
        Me.grpBackupRuleSettings.TabIndex = 1
        Me.grpBackupRuleSettings.TabStop = False
        Me.grpBackupRuleSettings.Text = "Backup Rule > Settings"
        '
        'radBackupRuleTypeParallel
        '
        Me.radBackupRuleTypeParallel.AutoSize = True
        Me.radBackupRuleTypeParallel.Location = New System.Drawing.Point(9, 63)
        Me.radBackupRuleTypeParallel.Name = "radBackupRuleTypeParallel"
        Me.radBackupRuleTypeParallel.Size = New System.Drawing.Size(195, 17)
        Me.radBackupRuleTypeParallel.TabIndex = 30
        Me.radBackupRuleTypeParallel.Text = "Use multiple jobs (parallel execution)"
        Me.radBackupRuleTypeParallel.UseVisualStyleBackColor = True
        '
        'radBackupRuleSettingsSequential
        '
        Me.radBackupRuleSettingsSequential.AutoSize = True
        Me.radBackupRuleSettingsSequential.Checked = True
        Me.radBackupRuleSettingsSequential.Location = New System.Drawing.Point(9, 43)
        Me.radBackupRuleSettingsSequential.Name = "radBackupRuleSettingsSequential"
        Me.radBackupRuleSettingsSequential.Size = New System.Drawing.Size(215, 17)
        Me.radBackupRuleSettingsSequential.TabIndex = 29
        Me.radBackupRuleSettingsSequential.TabStop = True
        Me.radBackupRuleSettingsSequential.Text = "Use a single job (step-by-step execution)"
        Me.radBackupRuleSettingsSequential.UseVisualStyleBackColor = True
        '
        'lblBackupRuleSettingsNameTitle
        '
        Me.lblBackupRuleSettingsNameTitle.AutoSize = True
        Me.lblBackupRuleSettingsNameTitle.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.lblBackupRuleSettingsNameTitle.Location = New System.Drawing.Point(6, 22)
        Me.lblBackupRuleSettingsNameTitle.Name = "lblBackupRuleSettingsNameTitle"
        Me.lblBackupRuleSettingsNameTitle.Size = New System.Drawing.Size(113, 13)
        Me.lblBackupRuleSettingsNameTitle.TabIndex = 27
        Me.lblBackupRuleSettingsNameTitle.Text = "Backup rule name:"
        '
        'txtBackupRuleTypeSuffix
        '
        Me.txtBackupRuleTypeSuffix.Enabled = False
        Me.txtBackupRuleTypeSuffix.Location = New System.Drawing.Point(270, 62)
        Me.txtBackupRuleTypeSuffix.Name = "txtBackupRuleTypeSuffix"
        Me.txtBackupRuleTypeSuffix.Size = New System.Drawing.Size(130, 20)
        Me.txtBackupRuleTypeSuffix.TabIndex = 26
        '
        'txtBackupRuleSettingsName
        '
        Me.txtBackupRuleSettingsName.Location = New System.Drawing.Point(125, 19)
        Me.txtBackupRuleSettingsName.Name = "txtBackupRuleSettingsName"
        Me.txtBackupRuleSettingsName.Size = New System.Drawing.Size(275, 20)
        Me.txtBackupRuleSettingsName.TabIndex = 25
        '
        'lblBackupRuleTypeSuffixTitle
        '
        Me.lblBackupRuleTypeSuffixTitle.AutoSize = True
        Me.lblBackupRuleTypeSuffixTitle.Location = New System.Drawing.Point(210, 65)
        Me.lblBackupRuleTypeSuffixTitle.Name = "lblBackupRuleTypeSuffixTitle"
        Me.lblBackupRuleTypeSuffixTitle.Size = New System.Drawing.Size(54, 13)
        Me.lblBackupRuleTypeSuffixTitle.TabIndex = 28
        Me.lblBackupRuleTypeSuffixTitle.Text = "Job suffix:"
        '
        'grpBackupRuleType
        '
        Me.grpBackupRuleType.Controls.Add(Me.radBackupRuleTypeData)
        Me.grpBackupRuleType.Controls.Add(Me.radBackupRuleTypeDiff)
        Me.grpBackupRuleType.Controls.Add(Me.radBackupRuleTypeLog)
        Me.grpBackupRuleType.Dock = System.Windows.Forms.DockStyle.Top
        Me.grpBackupRuleType.Location = New System.Drawing.Point(3, 3)
        Me.grpBackupRuleType.Name = "grpBackupRuleType"
        Me.grpBackupRuleType.Size = New System.Drawing.Size(460, 90)
        Me.grpBackupRuleType.TabIndex = 0
        Me.grpBackupRuleType.TabStop = False
        Me.grpBackupRuleType.Text = "Backup Rule > Type"
        '
        'radBackupRuleTypeData
        '
        Me.radBackupRuleTypeData.AutoSize = True
        Me.radBackupRuleTypeData.Checked = True
        Me.radBackupRuleTypeData.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.radBackupRuleTypeData.ForeColor = System.Drawing.SystemColors.ControlText
        Me.radBackupRuleTypeData.Location = New System.Drawing.Point(6, 19)
        Me.radBackupRuleTypeData.Name = "radBackupRuleTypeData"
        Me.radBackupRuleTypeData.Size = New System.Drawing.Size(144, 17)
        Me.radBackupRuleTypeData.TabIndex = 6
        Me.radBackupRuleTypeData.TabStop = True
        Me.radBackupRuleTypeData.Text = "Full database backup"
        Me.radBackupRuleTypeData.UseVisualStyleBackColor = True
        '
        'radBackupRuleTypeDiff
        '
        Me.radBackupRuleTypeDiff.AutoSize = True
        Me.radBackupRuleTypeDiff.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.radBackupRuleTypeDiff.ForeColor = System.Drawing.SystemColors.ControlText
        Me.radBackupRuleTypeDiff.Location = New System.Drawing.Point(6, 65)
        Me.radBackupRuleTypeDiff.Name = "radBackupRuleTypeDiff"
        Me.radBackupRuleTypeDiff.Size = New System.Drawing.Size(188, 17)
        Me.radBackupRuleTypeDiff.TabIndex = 8
        Me.radBackupRuleTypeDiff.Text = "Differential database backup"
        Me.radBackupRuleTypeDiff.UseVisualStyleBackColor = True
        '
        'radBackupRuleTypeLog
        '
        Me.radBackupRuleTypeLog.AutoSize = True
        Me.radBackupRuleTypeLog.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.radBackupRuleTypeLog.ForeColor = System.Drawing.SystemColors.ControlText
        Me.radBackupRuleTypeLog.Location = New System.Drawing.Point(6, 42)
        Me.radBackupRuleTypeLog.Name = "radBackupRuleTypeLog"
        Me.radBackupRuleTypeLog.Size = New System.Drawing.Size(156, 17)
        Me.radBackupRuleTypeLog.TabIndex = 7
        Me.radBackupRuleTypeLog.Text = "Transaction log backup"
        Me.radBackupRuleTypeLog.UseVisualStyleBackColor = True
        '
        'tabRuleSucceeded
        '
        Me.tabRuleSucceeded.Controls.Add(Me.grpRuleSuccess)
        Me.tabRuleSucceeded.Location = New System.Drawing.Point(4, 25)
        Me.tabRuleSucceeded.Name = "tabRuleSucceeded"
        Me.tabRuleSucceeded.Padding = New System.Windows.Forms.Padding(3)
        Me.tabRuleSucceeded.Size = New System.Drawing.Size(466, 252)
        Me.tabRuleSucceeded.TabIndex = 8
        Me.tabRuleSucceeded.Text = "Success Action"
        Me.tabRuleSucceeded.UseVisualStyleBackColor = True
        '
        'grpRuleSuccess
        '
        Me.grpRuleSuccess.Controls.Add(Me.lblRuleSuccessDescription)
        Me.grpRuleSuccess.Controls.Add(Me.radRuleSuccessDoNothing)
        Me.grpRuleSuccess.Controls.Add(Me.btnRuleSuccessBrowse)
        Me.grpRuleSuccess.Controls.Add(Me.radRuleSuccessTsql)
        Me.grpRuleSuccess.Controls.Add(Me.radRuleSuccessCommandLine)
        Me.grpRuleSuccess.Controls.Add(Me.txtRuleSuccessCommand)
        Me.grpRuleSuccess.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grpRuleSuccess.Location = New System.Drawing.Point(3, 3)
        Me.grpRuleSuccess.Name = "grpRuleSuccess"
        Me.grpRuleSuccess.Size = New System.Drawing.Size(460, 246)
        Me.grpRuleSuccess.TabIndex = 19
        Me.grpRuleSuccess.TabStop = False
        Me.grpRuleSuccess.Text = "Rule Execution Success"
        '
        'lblRuleSuccessDescription
        '
        Me.lblRuleSuccessDescription.AutoSize = True
        Me.lblRuleSuccessDescription.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.lblRuleSuccessDescription.Location = New System.Drawing.Point(6, 16)
        Me.lblRuleSuccessDescription.Name = "lblRuleSuccessDescription"
        Me.lblRuleSuccessDescription.Size = New System.Drawing.Size(193, 13)
        Me.lblRuleSuccessDescription.TabIndex = 18
        Me.lblRuleSuccessDescription.Text = "If this rule execution succeeded:"
        '
        'radRuleSuccessDoNothing
        '
        Me.radRuleSuccessDoNothing.AutoSize = True
        Me.radRuleSuccessDoNothing.Checked = True
        Me.radRuleSuccessDoNothing.Location = New System.Drawing.Point(9, 35)
        Me.radRuleSuccessDoNothing.Name = "radRuleSuccessDoNothing"
        Me.radRuleSuccessDoNothing.Size = New System.Drawing.Size(77, 17)
        Me.radRuleSuccessDoNothing.TabIndex = 17
        Me.radRuleSuccessDoNothing.TabStop = True
        Me.radRuleSuccessDoNothing.Text = "Do nothing"
        Me.radRuleSuccessDoNothing.UseVisualStyleBackColor = True
        '
        'btnRuleSuccessBrowse
        '
        Me.btnRuleSuccessBrowse.Enabled = False
        Me.btnRuleSuccessBrowse.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnRuleSuccessBrowse.Location = New System.Drawing.Point(428, 104)
        Me.btnRuleSuccessBrowse.Name = "btnRuleSuccessBrowse"
        Me.btnRuleSuccessBrowse.Size = New System.Drawing.Size(26, 20)
        Me.btnRuleSuccessBrowse.TabIndex = 16
        Me.btnRuleSuccessBrowse.Text = "..."
        Me.btnRuleSuccessBrowse.UseVisualStyleBackColor = True
        '
        'radRuleSuccessTsql
        '
        Me.radRuleSuccessTsql.AutoSize = True
        Me.radRuleSuccessTsql.Location = New System.Drawing.Point(9, 58)
        Me.radRuleSuccessTsql.Name = "radRuleSuccessTsql"
        Me.radRuleSuccessTsql.Size = New System.Drawing.Size(139, 17)
        Me.radRuleSuccessTsql.TabIndex = 12
        Me.radRuleSuccessTsql.Text = "Execute a query (TSQL)"
        Me.radRuleSuccessTsql.UseVisualStyleBackColor = True
        '
        'radRuleSuccessCommandLine
        '
        Me.radRuleSuccessCommandLine.AutoSize = True
        Me.radRuleSuccessCommandLine.Location = New System.Drawing.Point(9, 81)
        Me.radRuleSuccessCommandLine.Name = "radRuleSuccessCommandLine"
        Me.radRuleSuccessCommandLine.Size = New System.Drawing.Size(195, 17)
        Me.radRuleSuccessCommandLine.TabIndex = 13
        Me.radRuleSuccessCommandLine.Text = "Execute a command line (CmdExec)"
        Me.radRuleSuccessCommandLine.UseVisualStyleBackColor = True
        '
        'txtRuleSuccessCommand
        '
        Me.txtRuleSuccessCommand.Location = New System.Drawing.Point(9, 104)
        Me.txtRuleSuccessCommand.Multiline = True
        Me.txtRuleSuccessCommand.Name = "txtRuleSuccessCommand"
        Me.txtRuleSuccessCommand.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtRuleSuccessCommand.Size = New System.Drawing.Size(413, 129)
        Me.txtRuleSuccessCommand.TabIndex = 14
        '
        'tabRuleFailed
        '
        Me.tabRuleFailed.Controls.Add(Me.grpRuleFailure)
        Me.tabRuleFailed.Location = New System.Drawing.Point(4, 25)
        Me.tabRuleFailed.Name = "tabRuleFailed"
        Me.tabRuleFailed.Padding = New System.Windows.Forms.Padding(3)
        Me.tabRuleFailed.Size = New System.Drawing.Size(466, 252)
        Me.tabRuleFailed.TabIndex = 9
        Me.tabRuleFailed.Text = "Fail Action"
        Me.tabRuleFailed.UseVisualStyleBackColor = True
        '
        'grpRuleFailure
        '
        Me.grpRuleFailure.Controls.Add(Me.lblRuleFailureDescription)
        Me.grpRuleFailure.Controls.Add(Me.radRuleFailureDoNothing)
        Me.grpRuleFailure.Controls.Add(Me.btnRuleFailureCommandBrowse)
        Me.grpRuleFailure.Controls.Add(Me.radRuleFailureTsql)
        Me.grpRuleFailure.Controls.Add(Me.tx)
        Me.grpRuleFailure.Controls.Add(Me.txtRuleFailureCommand)
        Me.grpRuleFailure.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grpRuleFailure.Location = New System.Drawing.Point(3, 3)
        Me.grpRuleFailure.Name = "grpRuleFailure"
        Me.grpRuleFailure.Size = New System.Drawing.Size(460, 246)
        Me.grpRuleFailure.TabIndex = 18
        Me.grpRuleFailure.TabStop = False
        Me.grpRuleFailure.Text = "Rule Execution Failure"
        '
        'lblRuleFailureDescription
        '
        Me.lblRuleFailureDescription.AutoSize = True
        Me.lblRuleFailureDescription.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.lblRuleFailureDescription.Location = New System.Drawing.Point(6, 16)
        Me.lblRuleFailureDescription.Name = "lblRuleFailureDescription"
        Me.lblRuleFailureDescription.Size = New System.Drawing.Size(162, 13)
        Me.lblRuleFailureDescription.TabIndex = 18
        Me.lblRuleFailureDescription.Text = "If this rule execution failed:"
        '
        'radRuleFailureDoNothing
        '
        Me.radRuleFailureDoNothing.AutoSize = True
        Me.radRuleFailureDoNothing.Checked = True
        Me.radRuleFailureDoNothing.Location = New System.Drawing.Point(9, 35)
        Me.radRuleFailureDoNothing.Name = "radRuleFailureDoNothing"
        Me.radRuleFailureDoNothing.Size = New System.Drawing.Size(77, 17)
        Me.radRuleFailureDoNothing.TabIndex = 17
        Me.radRuleFailureDoNothing.TabStop = True
        Me.radRuleFailureDoNothing.Text = "Do nothing"
        Me.radRuleFailureDoNothing.UseVisualStyleBackColor = True
        '
        'btnRuleFailureCommandBrowse
        '
        Me.btnRuleFailureCommandBrowse.Enabled = False
        Me.btnRuleFailureCommandBrowse.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnRuleFailureCommandBrowse.Location = New System.Drawing.Point(428, 104)
        Me.btnRuleFailureCommandBrowse.Name = "btnRuleFailureCommandBrowse"
        Me.btnRuleFailureCommandBrowse.Size = New System.Drawing.Size(26, 20)
        Me.btnRuleFailureCommandBrowse.TabIndex = 16
        Me.btnRuleFailureCommandBrowse.Text = "..."
        Me.btnRuleFailureCommandBrowse.UseVisualStyleBackColor = True
        '
        'radRuleFailureTsql
        '
        Me.radRuleFailureTsql.AutoSize = True
        Me.radRuleFailureTsql.Location = New System.Drawing.Point(9, 58)
        Me.radRuleFailureTsql.Name = "radRuleFailureTsql"
        Me.radRuleFailureTsql.Size = New System.Drawing.Size(139, 17)
        Me.radRuleFailureTsql.TabIndex = 12
        Me.radRuleFailureTsql.Text = "Execute a query (TSQL)"
        Me.radRuleFailureTsql.UseVisualStyleBackColor = True
        '
        'tx
        '
        Me.tx.AutoSize = True
        Me.tx.Location = New System.Drawing.Point(9, 81)
        Me.tx.Name = "tx"
        Me.tx.Size = New System.Drawing.Size(195, 17)
        Me.tx.TabIndex = 13
        Me.tx.Text = "Execute a command line (CmdExec)"
        Me.tx.UseVisualStyleBackColor = True
        '
        'txtRuleFailureCommand
        '
        Me.txtRuleFailureCommand.Location = New System.Drawing.Point(9, 104)
        Me.txtRuleFailureCommand.Multiline = True
        Me.txtRuleFailureCommand.Name = "txtRuleFailureCommand"
        Me.txtRuleFailureCommand.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtRuleFailureCommand.Size = New System.Drawing.Size(413, 129)
        Me.txtRuleFailureCommand.TabIndex = 14
        '
        'ezmsBackupWizard
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.ClientSize = New System.Drawing.Size(614, 384)
        Me.DialogIcon = CType(resources.GetObject("$this.DialogIcon"), System.Drawing.Image)
        Me.DoubleBuffered = True
        Me.Name = "ezmsBackupWizard"
        Me.Title = "Database Backup Wizard"
        Me.tabControl1.ResumeLayout(False)
        CType(Me.pictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabBackupLocation.ResumeLayout(False)
        Me.pnlBackupToSettings.ResumeLayout(False)
        Me.grpBackupToFileName.ResumeLayout(False)
        Me.grpBackupToFileName.PerformLayout()
        Me.grpBackupToFolderSettings.ResumeLayout(False)
        Me.grpBackupToFolderSettings.PerformLayout()
        Me.grpBackupTo.ResumeLayout(False)
        Me.grpBackupTo.PerformLayout()
        Me.tabSecondaryLocation.ResumeLayout(False)
        Me.grpFtpTransfer.ResumeLayout(False)
        Me.grpFtpTransfer.PerformLayout()
        Me.grpCopyBackupFile.ResumeLayout(False)
        Me.grpCopyBackupFile.PerformLayout()
        Me.tabBackupOptions.ResumeLayout(False)
        Me.grpBackupOptionsVdi.ResumeLayout(False)
        Me.grpBackupOptionsVdi.PerformLayout()
        CType(Me.trcCompressionLevel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpBackupOptions.ResumeLayout(False)
        Me.grpBackupOptions.PerformLayout()
        CType(Me.numExpirationDays, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpBackupDevice.ResumeLayout(False)
        Me.grpBackupDevice.PerformLayout()
        Me.tabAdvancedOptions.ResumeLayout(False)
        Me.grpAdvancedOptionsBackup.ResumeLayout(False)
        Me.grpAdvancedOptionsBackup.PerformLayout()
        CType(Me.numAdvancedOptionsBlockSize, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numAdvancedOptionsBufferCount, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numAdvancedOptionsTransferSize, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpAdvancedOptionsVdi.ResumeLayout(False)
        Me.grpAdvancedOptionsVdi.PerformLayout()
        CType(Me.numAdvancedOptionsThreads, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabSummary.ResumeLayout(False)
        Me.tabTsmSettings.ResumeLayout(False)
        Me.grpTsmSettingsObject.ResumeLayout(False)
        Me.grpTsmSettingsObject.PerformLayout()
        Me.grpTsmSettings.ResumeLayout(False)
        Me.grpTsmSettings.PerformLayout()
        Me.tabRuleSettings.ResumeLayout(False)
        Me.grpRuleSchedule.ResumeLayout(False)
        Me.grpRuleSchedule.PerformLayout()
        Me.grpBackupRuleSettings.ResumeLayout(False)
        Me.grpBackupRuleSettings.PerformLayout()
        Me.grpBackupRuleType.ResumeLayout(False)
        Me.grpBackupRuleType.PerformLayout()
        Me.tabRuleSucceeded.ResumeLayout(False)
        Me.grpRuleSuccess.ResumeLayout(False)
        Me.grpRuleSuccess.PerformLayout()
        Me.tabRuleFailed.ResumeLayout(False)
        Me.grpRuleFailure.ResumeLayout(False)
        Me.grpRuleFailure.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
End Class
