Partial Class ezmsDbBackupRuleWizard
    Inherits ezmsWizardDialog

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ezmsDbBackupRuleWizard))
        Me.HtmlWindow1 = New HTMLayout.HtmlWindow
        Me.tabBackupType = New System.Windows.Forms.TabPage
        Me.grpSchedule = New System.Windows.Forms.GroupBox
        Me.txtSchedule = New System.Windows.Forms.TextBox
        Me.btnScheduleChange = New System.Windows.Forms.Button
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.chkSequential = New System.Windows.Forms.CheckBox
        Me.lblRuleNameTitle = New System.Windows.Forms.Label
        Me.txtSuffix = New System.Windows.Forms.TextBox
        Me.txtRuleName = New System.Windows.Forms.TextBox
        Me.lblSuffix = New System.Windows.Forms.Label
        Me.lblRemarks = New System.Windows.Forms.Label
        Me.radBackupData = New System.Windows.Forms.RadioButton
        Me.radBackupDifferential = New System.Windows.Forms.RadioButton
        Me.radBackupLog = New System.Windows.Forms.RadioButton
        Me.tabAdvancedOptions = New System.Windows.Forms.TabPage
        Me.chkIncludeDateAndTime = New System.Windows.Forms.CheckBox
        Me.grpTsmOptions = New System.Windows.Forms.GroupBox
        Me.cmbTsmManagementClass = New System.Windows.Forms.ComboBox
        Me.radTsmArchive = New System.Windows.Forms.RadioButton
        Me.radTsmBackup = New System.Windows.Forms.RadioButton
        Me.Label1 = New System.Windows.Forms.Label
        Me.btnAdvancedOptions = New System.Windows.Forms.Button
        Me.grpBackupExpiration = New System.Windows.Forms.GroupBox
        Me.chkExpiration = New System.Windows.Forms.CheckBox
        Me.numExpiration = New System.Windows.Forms.NumericUpDown
        Me.lblExpireDays = New System.Windows.Forms.Label
        Me.radBackupNative = New System.Windows.Forms.RadioButton
        Me.radBackupVirtualDevice = New System.Windows.Forms.RadioButton
        Me.grpVirtualDeviceOptions = New System.Windows.Forms.GroupBox
        Me.lblBackupThreads = New System.Windows.Forms.Label
        Me.numBackupThreads = New System.Windows.Forms.NumericUpDown
        Me.lblCompressionLevelHighest = New System.Windows.Forms.Label
        Me.lblCompressionLevelFastest = New System.Windows.Forms.Label
        Me.trcCompressionLevel = New System.Windows.Forms.TrackBar
        Me.lblCompressionLevelTitle = New System.Windows.Forms.Label
        Me.lblConfirmIndication = New System.Windows.Forms.Label
        Me.lblEncryptionKeyStrengthTitle = New System.Windows.Forms.Label
        Me.lblEncryptionKeyStrength = New System.Windows.Forms.Label
        Me.lblEncryptionKeyConfirmImage = New System.Windows.Forms.Label
        Me.chkUseCompression = New System.Windows.Forms.CheckBox
        Me.ProgressBar_Encryption = New System.Windows.Forms.ProgressBar
        Me.chkUseEncryption = New System.Windows.Forms.CheckBox
        Me.lblEncryptionKeyTitle = New System.Windows.Forms.Label
        Me.txtEncryptionKey = New System.Windows.Forms.TextBox
        Me.txtEncryptionKeyConfirm = New System.Windows.Forms.TextBox
        Me.lblEncryptionKeyConfirmTitle = New System.Windows.Forms.Label
        Me.tabBackupLocation = New System.Windows.Forms.TabPage
        Me.grpAdditionalBackupLocation = New System.Windows.Forms.GroupBox
        Me.chkBackupLocationCopy = New System.Windows.Forms.CheckBox
        Me.txtBackupLocationCopy = New System.Windows.Forms.TextBox
        Me.cmbBackupLocationFtp = New System.Windows.Forms.ComboBox
        Me.btnBackupLocationCopyBrowse = New System.Windows.Forms.Button
        Me.btnBackupLocationFtpConfigure = New System.Windows.Forms.Button
        Me.chkBackupLocationFtp = New System.Windows.Forms.CheckBox
        Me.grpPrimaryBackupLocation = New System.Windows.Forms.GroupBox
        Me.radBackupLocationDefault = New System.Windows.Forms.RadioButton
        Me.txtBackupLocation = New System.Windows.Forms.TextBox
        Me.radBackupToTsm = New System.Windows.Forms.RadioButton
        Me.radBackupLocationManual = New System.Windows.Forms.RadioButton
        Me.btnBackupLocationBrowse = New System.Windows.Forms.Button
        Me.tabOnFailAction = New System.Windows.Forms.TabPage
        Me.GroupBox9 = New System.Windows.Forms.GroupBox
        Me.chkCommandFailed = New System.Windows.Forms.CheckBox
        Me.btnBrowsFailed = New System.Windows.Forms.Button
        Me.radTsqlFailed = New System.Windows.Forms.RadioButton
        Me.txtCommandLineFailed = New System.Windows.Forms.TextBox
        Me.radCommandLineFailed = New System.Windows.Forms.RadioButton
        Me.txtTsqlFailed = New System.Windows.Forms.TextBox
        Me.tabOnSuccessAction = New System.Windows.Forms.TabPage
        Me.GroupBox10 = New System.Windows.Forms.GroupBox
        Me.chkCommandSuccess = New System.Windows.Forms.CheckBox
        Me.btnBrowsSuccess = New System.Windows.Forms.Button
        Me.radTsqlSuccess = New System.Windows.Forms.RadioButton
        Me.txtCommandLineSuccess = New System.Windows.Forms.TextBox
        Me.radCommandLineSuccess = New System.Windows.Forms.RadioButton
        Me.txtTsqlSuccess = New System.Windows.Forms.TextBox
        Me.Button3 = New System.Windows.Forms.Button
        Me.TextBox1 = New System.Windows.Forms.TextBox
        Me.TextBox2 = New System.Windows.Forms.TextBox
        Me.RadioButton1 = New System.Windows.Forms.RadioButton
        Me.CheckBox1 = New System.Windows.Forms.CheckBox
        Me.RadioButton2 = New System.Windows.Forms.RadioButton
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.ToolTip2 = New System.Windows.Forms.ToolTip(Me.components)
        Me.lnkEditDefaultLocation = New System.Windows.Forms.LinkLabel
        Dim TabSummary As System.Windows.Forms.TabPage
        TabSummary = New System.Windows.Forms.TabPage
        Me.tabControl1.SuspendLayout()
        CType(Me.pictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        TabSummary.SuspendLayout()
        Me.tabBackupType.SuspendLayout()
        Me.grpSchedule.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.tabAdvancedOptions.SuspendLayout()
        Me.grpTsmOptions.SuspendLayout()
        Me.grpBackupExpiration.SuspendLayout()
        CType(Me.numExpiration, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpVirtualDeviceOptions.SuspendLayout()
        CType(Me.numBackupThreads, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.trcCompressionLevel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabBackupLocation.SuspendLayout()
        Me.grpAdditionalBackupLocation.SuspendLayout()
        Me.grpPrimaryBackupLocation.SuspendLayout()
        Me.tabOnFailAction.SuspendLayout()
        Me.GroupBox9.SuspendLayout()
        Me.tabOnSuccessAction.SuspendLayout()
        Me.GroupBox10.SuspendLayout()
        Me.SuspendLayout()
        '
        'tabControl1
        '
        Me.tabControl1.Controls.Add(Me.tabBackupType)
        Me.tabControl1.Controls.Add(Me.tabBackupLocation)
        Me.tabControl1.Controls.Add(Me.tabAdvancedOptions)
        Me.tabControl1.Controls.Add(Me.tabOnFailAction)
        Me.tabControl1.Controls.Add(Me.tabOnSuccessAction)
        Me.tabControl1.Controls.Add(TabSummary)
        '
        'pictureBox1
        '
        Me.pictureBox1.Image = CType(resources.GetObject("pictureBox1.Image"), System.Drawing.Image)
        '
        'TabSummary
        '
        TabSummary.Controls.Add(Me.HtmlWindow1)
        TabSummary.Location = New System.Drawing.Point(4, 25)
        TabSummary.Name = "TabSummary"
        TabSummary.Padding = New System.Windows.Forms.Padding(3)
        TabSummary.Size = New System.Drawing.Size(466, 252)
        TabSummary.TabIndex = 7
        TabSummary.Text = "Summary"
        TabSummary.UseVisualStyleBackColor = True
        '
        'HtmlWindow1
        '
        Me.HtmlWindow1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.HtmlWindow1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.HtmlWindow1.Location = New System.Drawing.Point(3, 3)
        Me.HtmlWindow1.Name = "HtmlWindow1"
        Me.HtmlWindow1.Size = New System.Drawing.Size(460, 246)
        Me.HtmlWindow1.TabIndex = 2
        Me.HtmlWindow1.Text = Nothing
        '
        'tabBackupType
        '
        Me.tabBackupType.Controls.Add(Me.grpSchedule)
        Me.tabBackupType.Controls.Add(Me.GroupBox1)
        Me.tabBackupType.Location = New System.Drawing.Point(4, 25)
        Me.tabBackupType.Name = "tabBackupType"
        Me.tabBackupType.Padding = New System.Windows.Forms.Padding(3)
        Me.tabBackupType.Size = New System.Drawing.Size(466, 252)
        Me.tabBackupType.TabIndex = 0
        Me.tabBackupType.Text = "Backup Type"
        Me.tabBackupType.UseVisualStyleBackColor = True
        '
        'grpSchedule
        '
        Me.grpSchedule.Controls.Add(Me.txtSchedule)
        Me.grpSchedule.Controls.Add(Me.btnScheduleChange)
        Me.grpSchedule.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grpSchedule.Location = New System.Drawing.Point(3, 186)
        Me.grpSchedule.Name = "grpSchedule"
        Me.grpSchedule.Size = New System.Drawing.Size(460, 63)
        Me.grpSchedule.TabIndex = 31
        Me.grpSchedule.TabStop = False
        Me.grpSchedule.Text = "Schedule"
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
        Me.txtSchedule.Size = New System.Drawing.Size(342, 40)
        Me.txtSchedule.TabIndex = 25
        '
        'btnScheduleChange
        '
        Me.btnScheduleChange.BackColor = System.Drawing.SystemColors.Control
        Me.btnScheduleChange.Location = New System.Drawing.Point(354, 17)
        Me.btnScheduleChange.Name = "btnScheduleChange"
        Me.btnScheduleChange.Size = New System.Drawing.Size(100, 23)
        Me.btnScheduleChange.TabIndex = 26
        Me.btnScheduleChange.Text = "Change Schedule"
        Me.btnScheduleChange.UseVisualStyleBackColor = False
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.chkSequential)
        Me.GroupBox1.Controls.Add(Me.lblRuleNameTitle)
        Me.GroupBox1.Controls.Add(Me.txtSuffix)
        Me.GroupBox1.Controls.Add(Me.txtRuleName)
        Me.GroupBox1.Controls.Add(Me.lblSuffix)
        Me.GroupBox1.Controls.Add(Me.lblRemarks)
        Me.GroupBox1.Controls.Add(Me.radBackupData)
        Me.GroupBox1.Controls.Add(Me.radBackupDifferential)
        Me.GroupBox1.Controls.Add(Me.radBackupLog)
        Me.GroupBox1.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox1.Location = New System.Drawing.Point(3, 3)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(460, 183)
        Me.GroupBox1.TabIndex = 7
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Backup Type"
        '
        'chkSequential
        '
        Me.chkSequential.AutoSize = True
        Me.chkSequential.Checked = True
        Me.chkSequential.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkSequential.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.chkSequential.Location = New System.Drawing.Point(10, 160)
        Me.chkSequential.Name = "chkSequential"
        Me.chkSequential.Size = New System.Drawing.Size(306, 17)
        Me.chkSequential.TabIndex = 24
        Me.chkSequential.Text = "Use sequential step-by-step execution for this job"
        Me.chkSequential.UseVisualStyleBackColor = True
        '
        'lblRuleNameTitle
        '
        Me.lblRuleNameTitle.AutoSize = True
        Me.lblRuleNameTitle.Location = New System.Drawing.Point(7, 111)
        Me.lblRuleNameTitle.Name = "lblRuleNameTitle"
        Me.lblRuleNameTitle.Size = New System.Drawing.Size(61, 13)
        Me.lblRuleNameTitle.TabIndex = 22
        Me.lblRuleNameTitle.Text = "Rule name:"
        '
        'txtSuffix
        '
        Me.txtSuffix.Enabled = False
        Me.txtSuffix.Location = New System.Drawing.Point(74, 134)
        Me.txtSuffix.Name = "txtSuffix"
        Me.txtSuffix.Size = New System.Drawing.Size(250, 20)
        Me.txtSuffix.TabIndex = 21
        '
        'txtRuleName
        '
        Me.txtRuleName.Location = New System.Drawing.Point(74, 108)
        Me.txtRuleName.Name = "txtRuleName"
        Me.txtRuleName.Size = New System.Drawing.Size(250, 20)
        Me.txtRuleName.TabIndex = 20
        '
        'lblSuffix
        '
        Me.lblSuffix.AutoSize = True
        Me.lblSuffix.Location = New System.Drawing.Point(7, 137)
        Me.lblSuffix.Name = "lblSuffix"
        Me.lblSuffix.Size = New System.Drawing.Size(59, 13)
        Me.lblSuffix.TabIndex = 23
        Me.lblSuffix.Text = "Rule suffix:"
        '
        'lblRemarks
        '
        Me.lblRemarks.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.lblRemarks.ForeColor = System.Drawing.Color.Maroon
        Me.lblRemarks.Location = New System.Drawing.Point(194, 16)
        Me.lblRemarks.Name = "lblRemarks"
        Me.lblRemarks.Size = New System.Drawing.Size(260, 89)
        Me.lblRemarks.TabIndex = 19
        '
        'radBackupData
        '
        Me.radBackupData.AutoSize = True
        Me.radBackupData.Checked = True
        Me.radBackupData.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.radBackupData.ForeColor = System.Drawing.SystemColors.ControlText
        Me.radBackupData.Location = New System.Drawing.Point(10, 21)
        Me.radBackupData.Name = "radBackupData"
        Me.radBackupData.Size = New System.Drawing.Size(118, 17)
        Me.radBackupData.TabIndex = 3
        Me.radBackupData.TabStop = True
        Me.radBackupData.Text = "Full Data Backup"
        Me.radBackupData.UseVisualStyleBackColor = True
        '
        'radBackupDifferential
        '
        Me.radBackupDifferential.AutoSize = True
        Me.radBackupDifferential.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.radBackupDifferential.ForeColor = System.Drawing.SystemColors.ControlText
        Me.radBackupDifferential.Location = New System.Drawing.Point(10, 67)
        Me.radBackupDifferential.Name = "radBackupDifferential"
        Me.radBackupDifferential.Size = New System.Drawing.Size(162, 17)
        Me.radBackupDifferential.TabIndex = 5
        Me.radBackupDifferential.Text = "Differential Data Backup"
        Me.radBackupDifferential.UseVisualStyleBackColor = True
        '
        'radBackupLog
        '
        Me.radBackupLog.AutoSize = True
        Me.radBackupLog.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.radBackupLog.ForeColor = System.Drawing.SystemColors.ControlText
        Me.radBackupLog.Location = New System.Drawing.Point(10, 44)
        Me.radBackupLog.Name = "radBackupLog"
        Me.radBackupLog.Size = New System.Drawing.Size(159, 17)
        Me.radBackupLog.TabIndex = 4
        Me.radBackupLog.Text = "Transaction Log Backup"
        Me.radBackupLog.UseVisualStyleBackColor = True
        '
        'tabAdvancedOptions
        '
        Me.tabAdvancedOptions.Controls.Add(Me.chkIncludeDateAndTime)
        Me.tabAdvancedOptions.Controls.Add(Me.grpTsmOptions)
        Me.tabAdvancedOptions.Controls.Add(Me.btnAdvancedOptions)
        Me.tabAdvancedOptions.Controls.Add(Me.grpBackupExpiration)
        Me.tabAdvancedOptions.Controls.Add(Me.radBackupNative)
        Me.tabAdvancedOptions.Controls.Add(Me.radBackupVirtualDevice)
        Me.tabAdvancedOptions.Controls.Add(Me.grpVirtualDeviceOptions)
        Me.tabAdvancedOptions.Location = New System.Drawing.Point(4, 25)
        Me.tabAdvancedOptions.Name = "tabAdvancedOptions"
        Me.tabAdvancedOptions.Padding = New System.Windows.Forms.Padding(3)
        Me.tabAdvancedOptions.Size = New System.Drawing.Size(466, 252)
        Me.tabAdvancedOptions.TabIndex = 2
        Me.tabAdvancedOptions.Text = "Advanced Options"
        Me.tabAdvancedOptions.UseVisualStyleBackColor = True
        '
        'chkIncludeDateAndTime
        '
        Me.chkIncludeDateAndTime.CheckAlign = System.Drawing.ContentAlignment.TopLeft
        Me.chkIncludeDateAndTime.Checked = True
        Me.chkIncludeDateAndTime.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkIncludeDateAndTime.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.chkIncludeDateAndTime.ForeColor = System.Drawing.Color.DarkGray
        Me.chkIncludeDateAndTime.Location = New System.Drawing.Point(277, 16)
        Me.chkIncludeDateAndTime.Name = "chkIncludeDateAndTime"
        Me.chkIncludeDateAndTime.Size = New System.Drawing.Size(163, 32)
        Me.chkIncludeDateAndTime.TabIndex = 47
        Me.chkIncludeDateAndTime.Text = "Include date and time values in the backup file name"
        Me.chkIncludeDateAndTime.TextAlign = System.Drawing.ContentAlignment.TopLeft
        Me.chkIncludeDateAndTime.UseVisualStyleBackColor = True
        '
        'grpTsmOptions
        '
        Me.grpTsmOptions.Controls.Add(Me.cmbTsmManagementClass)
        Me.grpTsmOptions.Controls.Add(Me.radTsmArchive)
        Me.grpTsmOptions.Controls.Add(Me.radTsmBackup)
        Me.grpTsmOptions.Controls.Add(Me.Label1)
        Me.grpTsmOptions.Location = New System.Drawing.Point(267, 141)
        Me.grpTsmOptions.Name = "grpTsmOptions"
        Me.grpTsmOptions.Size = New System.Drawing.Size(184, 105)
        Me.grpTsmOptions.TabIndex = 46
        Me.grpTsmOptions.TabStop = False
        Me.grpTsmOptions.Text = "TSM Options"
        '
        'cmbTsmManagementClass
        '
        Me.cmbTsmManagementClass.FormattingEnabled = True
        Me.cmbTsmManagementClass.Location = New System.Drawing.Point(10, 75)
        Me.cmbTsmManagementClass.Name = "cmbTsmManagementClass"
        Me.cmbTsmManagementClass.Size = New System.Drawing.Size(163, 21)
        Me.cmbTsmManagementClass.TabIndex = 49
        '
        'radTsmArchive
        '
        Me.radTsmArchive.AutoSize = True
        Me.radTsmArchive.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.radTsmArchive.Location = New System.Drawing.Point(85, 21)
        Me.radTsmArchive.Name = "radTsmArchive"
        Me.radTsmArchive.Size = New System.Drawing.Size(68, 17)
        Me.radTsmArchive.TabIndex = 48
        Me.radTsmArchive.Text = "Archive"
        Me.radTsmArchive.UseVisualStyleBackColor = True
        '
        'radTsmBackup
        '
        Me.radTsmBackup.AutoSize = True
        Me.radTsmBackup.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.radTsmBackup.Location = New System.Drawing.Point(10, 21)
        Me.radTsmBackup.Name = "radTsmBackup"
        Me.radTsmBackup.Size = New System.Drawing.Size(68, 17)
        Me.radTsmBackup.TabIndex = 47
        Me.radTsmBackup.TabStop = True
        Me.radTsmBackup.Text = "Backup"
        Me.radTsmBackup.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(7, 59)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(99, 13)
        Me.Label1.TabIndex = 46
        Me.Label1.Text = "Management class:"
        '
        'btnAdvancedOptions
        '
        Me.btnAdvancedOptions.Location = New System.Drawing.Point(267, 114)
        Me.btnAdvancedOptions.Name = "btnAdvancedOptions"
        Me.btnAdvancedOptions.Size = New System.Drawing.Size(184, 23)
        Me.btnAdvancedOptions.TabIndex = 45
        Me.btnAdvancedOptions.Text = "Advanced Backup Options"
        Me.btnAdvancedOptions.UseVisualStyleBackColor = True
        '
        'grpBackupExpiration
        '
        Me.grpBackupExpiration.Controls.Add(Me.chkExpiration)
        Me.grpBackupExpiration.Controls.Add(Me.numExpiration)
        Me.grpBackupExpiration.Controls.Add(Me.lblExpireDays)
        Me.grpBackupExpiration.Location = New System.Drawing.Point(267, 52)
        Me.grpBackupExpiration.Name = "grpBackupExpiration"
        Me.grpBackupExpiration.Size = New System.Drawing.Size(184, 56)
        Me.grpBackupExpiration.TabIndex = 44
        Me.grpBackupExpiration.TabStop = False
        Me.grpBackupExpiration.Text = "Backup Expiration"
        '
        'chkExpiration
        '
        Me.chkExpiration.AutoSize = True
        Me.chkExpiration.Checked = My.MySettings.Default.BackupImmediateSettingsUseExpiration
        Me.chkExpiration.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkExpiration.DataBindings.Add(New System.Windows.Forms.Binding("Checked", My.MySettings.Default, "BackupImmediateSettingsUseExpiration", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.chkExpiration.Location = New System.Drawing.Point(10, 20)
        Me.chkExpiration.Name = "chkExpiration"
        Me.chkExpiration.Size = New System.Drawing.Size(85, 17)
        Me.chkExpiration.TabIndex = 12
        Me.chkExpiration.Text = "Expire after: "
        Me.chkExpiration.UseVisualStyleBackColor = True
        '
        'numExpiration
        '
        Me.numExpiration.Location = New System.Drawing.Point(101, 19)
        Me.numExpiration.Name = "numExpiration"
        Me.numExpiration.Size = New System.Drawing.Size(40, 20)
        Me.numExpiration.TabIndex = 13
        Me.numExpiration.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.numExpiration.Value = New Decimal(New Integer() {5, 0, 0, 0})
        '
        'lblExpireDays
        '
        Me.lblExpireDays.AutoSize = True
        Me.lblExpireDays.Location = New System.Drawing.Point(144, 21)
        Me.lblExpireDays.Name = "lblExpireDays"
        Me.lblExpireDays.Size = New System.Drawing.Size(29, 13)
        Me.lblExpireDays.TabIndex = 14
        Me.lblExpireDays.Text = "days"
        '
        'radBackupNative
        '
        Me.radBackupNative.AutoSize = True
        Me.radBackupNative.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.radBackupNative.Location = New System.Drawing.Point(6, 6)
        Me.radBackupNative.Name = "radBackupNative"
        Me.radBackupNative.Size = New System.Drawing.Size(163, 17)
        Me.radBackupNative.TabIndex = 42
        Me.radBackupNative.TabStop = True
        Me.radBackupNative.Text = "Use Native SQL Backup"
        Me.radBackupNative.UseVisualStyleBackColor = True
        '
        'radBackupVirtualDevice
        '
        Me.radBackupVirtualDevice.AutoSize = True
        Me.radBackupVirtualDevice.Checked = True
        Me.radBackupVirtualDevice.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.radBackupVirtualDevice.Location = New System.Drawing.Point(6, 29)
        Me.radBackupVirtualDevice.Name = "radBackupVirtualDevice"
        Me.radBackupVirtualDevice.Size = New System.Drawing.Size(190, 17)
        Me.radBackupVirtualDevice.TabIndex = 41
        Me.radBackupVirtualDevice.TabStop = True
        Me.radBackupVirtualDevice.Text = "Use  Backup (Virtual Device)"
        Me.radBackupVirtualDevice.UseVisualStyleBackColor = True
        '
        'grpVirtualDeviceOptions
        '
        Me.grpVirtualDeviceOptions.Controls.Add(Me.lblBackupThreads)
        Me.grpVirtualDeviceOptions.Controls.Add(Me.numBackupThreads)
        Me.grpVirtualDeviceOptions.Controls.Add(Me.lblCompressionLevelHighest)
        Me.grpVirtualDeviceOptions.Controls.Add(Me.lblCompressionLevelFastest)
        Me.grpVirtualDeviceOptions.Controls.Add(Me.trcCompressionLevel)
        Me.grpVirtualDeviceOptions.Controls.Add(Me.lblCompressionLevelTitle)
        Me.grpVirtualDeviceOptions.Controls.Add(Me.lblConfirmIndication)
        Me.grpVirtualDeviceOptions.Controls.Add(Me.lblEncryptionKeyStrengthTitle)
        Me.grpVirtualDeviceOptions.Controls.Add(Me.lblEncryptionKeyStrength)
        Me.grpVirtualDeviceOptions.Controls.Add(Me.lblEncryptionKeyConfirmImage)
        Me.grpVirtualDeviceOptions.Controls.Add(Me.chkUseCompression)
        Me.grpVirtualDeviceOptions.Controls.Add(Me.ProgressBar_Encryption)
        Me.grpVirtualDeviceOptions.Controls.Add(Me.chkUseEncryption)
        Me.grpVirtualDeviceOptions.Controls.Add(Me.lblEncryptionKeyTitle)
        Me.grpVirtualDeviceOptions.Controls.Add(Me.txtEncryptionKey)
        Me.grpVirtualDeviceOptions.Controls.Add(Me.txtEncryptionKeyConfirm)
        Me.grpVirtualDeviceOptions.Controls.Add(Me.lblEncryptionKeyConfirmTitle)
        Me.grpVirtualDeviceOptions.Location = New System.Drawing.Point(6, 52)
        Me.grpVirtualDeviceOptions.Name = "grpVirtualDeviceOptions"
        Me.grpVirtualDeviceOptions.Size = New System.Drawing.Size(255, 194)
        Me.grpVirtualDeviceOptions.TabIndex = 40
        Me.grpVirtualDeviceOptions.TabStop = False
        Me.grpVirtualDeviceOptions.Tag = "NativeDisabled"
        Me.grpVirtualDeviceOptions.Text = "Virtual Device Options"
        '
        'lblBackupThreads
        '
        Me.lblBackupThreads.AutoSize = True
        Me.lblBackupThreads.Location = New System.Drawing.Point(4, 167)
        Me.lblBackupThreads.Name = "lblBackupThreads"
        Me.lblBackupThreads.Size = New System.Drawing.Size(168, 13)
        Me.lblBackupThreads.TabIndex = 49
        Me.lblBackupThreads.Text = "Number of backup threads to use:"
        '
        'numBackupThreads
        '
        Me.numBackupThreads.Location = New System.Drawing.Point(178, 165)
        Me.numBackupThreads.Maximum = New Decimal(New Integer() {32, 0, 0, 0})
        Me.numBackupThreads.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.numBackupThreads.Name = "numBackupThreads"
        Me.numBackupThreads.Size = New System.Drawing.Size(45, 20)
        Me.numBackupThreads.TabIndex = 48
        Me.numBackupThreads.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.numBackupThreads.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'lblCompressionLevelHighest
        '
        Me.lblCompressionLevelHighest.AutoSize = True
        Me.lblCompressionLevelHighest.ForeColor = System.Drawing.Color.Gray
        Me.lblCompressionLevelHighest.Location = New System.Drawing.Point(202, 41)
        Me.lblCompressionLevelHighest.Name = "lblCompressionLevelHighest"
        Me.lblCompressionLevelHighest.Size = New System.Drawing.Size(43, 13)
        Me.lblCompressionLevelHighest.TabIndex = 47
        Me.lblCompressionLevelHighest.Text = "Highest"
        '
        'lblCompressionLevelFastest
        '
        Me.lblCompressionLevelFastest.AutoSize = True
        Me.lblCompressionLevelFastest.ForeColor = System.Drawing.Color.Gray
        Me.lblCompressionLevelFastest.Location = New System.Drawing.Point(73, 41)
        Me.lblCompressionLevelFastest.Name = "lblCompressionLevelFastest"
        Me.lblCompressionLevelFastest.Size = New System.Drawing.Size(41, 13)
        Me.lblCompressionLevelFastest.TabIndex = 46
        Me.lblCompressionLevelFastest.Text = "Fastest"
        '
        'trcCompressionLevel
        '
        Me.trcCompressionLevel.AutoSize = False
        Me.trcCompressionLevel.Location = New System.Drawing.Point(116, 36)
        Me.trcCompressionLevel.Maximum = 9
        Me.trcCompressionLevel.Minimum = 1
        Me.trcCompressionLevel.Name = "trcCompressionLevel"
        Me.trcCompressionLevel.Size = New System.Drawing.Size(80, 30)
        Me.trcCompressionLevel.TabIndex = 45
        Me.trcCompressionLevel.Value = 1
        '
        'lblCompressionLevelTitle
        '
        Me.lblCompressionLevelTitle.AutoSize = True
        Me.lblCompressionLevelTitle.Location = New System.Drawing.Point(27, 41)
        Me.lblCompressionLevelTitle.Name = "lblCompressionLevelTitle"
        Me.lblCompressionLevelTitle.Size = New System.Drawing.Size(36, 13)
        Me.lblCompressionLevelTitle.TabIndex = 44
        Me.lblCompressionLevelTitle.Text = "Level:"
        '
        'lblConfirmIndication
        '
        Me.lblConfirmIndication.Location = New System.Drawing.Point(420, 91)
        Me.lblConfirmIndication.Name = "lblConfirmIndication"
        Me.lblConfirmIndication.Size = New System.Drawing.Size(18, 21)
        Me.lblConfirmIndication.TabIndex = 29
        '
        'lblEncryptionKeyStrengthTitle
        '
        Me.lblEncryptionKeyStrengthTitle.AutoSize = True
        Me.lblEncryptionKeyStrengthTitle.Location = New System.Drawing.Point(27, 138)
        Me.lblEncryptionKeyStrengthTitle.Name = "lblEncryptionKeyStrengthTitle"
        Me.lblEncryptionKeyStrengthTitle.Size = New System.Drawing.Size(50, 13)
        Me.lblEncryptionKeyStrengthTitle.TabIndex = 28
        Me.lblEncryptionKeyStrengthTitle.Text = "Strength:"
        '
        'lblEncryptionKeyStrength
        '
        Me.lblEncryptionKeyStrength.AutoSize = True
        Me.lblEncryptionKeyStrength.Location = New System.Drawing.Point(213, 138)
        Me.lblEncryptionKeyStrength.Name = "lblEncryptionKeyStrength"
        Me.lblEncryptionKeyStrength.Size = New System.Drawing.Size(27, 13)
        Me.lblEncryptionKeyStrength.TabIndex = 13
        Me.lblEncryptionKeyStrength.Text = "0 bit"
        '
        'lblEncryptionKeyConfirmImage
        '
        Me.lblEncryptionKeyConfirmImage.Location = New System.Drawing.Point(229, 112)
        Me.lblEncryptionKeyConfirmImage.Name = "lblEncryptionKeyConfirmImage"
        Me.lblEncryptionKeyConfirmImage.Size = New System.Drawing.Size(21, 21)
        Me.lblEncryptionKeyConfirmImage.TabIndex = 29
        '
        'chkUseCompression
        '
        Me.chkUseCompression.AutoSize = True
        Me.chkUseCompression.Checked = True
        Me.chkUseCompression.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkUseCompression.Location = New System.Drawing.Point(7, 21)
        Me.chkUseCompression.Name = "chkUseCompression"
        Me.chkUseCompression.Size = New System.Drawing.Size(107, 17)
        Me.chkUseCompression.TabIndex = 0
        Me.chkUseCompression.Tag = ""
        Me.chkUseCompression.Text = "Use compression"
        Me.chkUseCompression.UseVisualStyleBackColor = True
        '
        'ProgressBar_Encryption
        '
        Me.ProgressBar_Encryption.Enabled = False
        Me.ProgressBar_Encryption.Location = New System.Drawing.Point(78, 138)
        Me.ProgressBar_Encryption.Maximum = 320
        Me.ProgressBar_Encryption.Name = "ProgressBar_Encryption"
        Me.ProgressBar_Encryption.Size = New System.Drawing.Size(129, 13)
        Me.ProgressBar_Encryption.Step = 8
        Me.ProgressBar_Encryption.Style = System.Windows.Forms.ProgressBarStyle.Continuous
        Me.ProgressBar_Encryption.TabIndex = 12
        Me.ProgressBar_Encryption.Tag = "NativeDisabled"
        '
        'chkUseEncryption
        '
        Me.chkUseEncryption.AutoSize = True
        Me.chkUseEncryption.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.chkUseEncryption.Location = New System.Drawing.Point(7, 72)
        Me.chkUseEncryption.Name = "chkUseEncryption"
        Me.chkUseEncryption.Size = New System.Drawing.Size(137, 17)
        Me.chkUseEncryption.TabIndex = 23
        Me.chkUseEncryption.Tag = "NativeDisabled"
        Me.chkUseEncryption.Text = "Encrypt this backup file"
        Me.chkUseEncryption.UseVisualStyleBackColor = True
        '
        'lblEncryptionKeyTitle
        '
        Me.lblEncryptionKeyTitle.AutoSize = True
        Me.lblEncryptionKeyTitle.Location = New System.Drawing.Point(27, 92)
        Me.lblEncryptionKeyTitle.Name = "lblEncryptionKeyTitle"
        Me.lblEncryptionKeyTitle.Size = New System.Drawing.Size(28, 13)
        Me.lblEncryptionKeyTitle.TabIndex = 24
        Me.lblEncryptionKeyTitle.Text = "Key:"
        '
        'txtEncryptionKey
        '
        Me.txtEncryptionKey.Enabled = False
        Me.txtEncryptionKey.Location = New System.Drawing.Point(78, 89)
        Me.txtEncryptionKey.MaxLength = 40
        Me.txtEncryptionKey.Name = "txtEncryptionKey"
        Me.txtEncryptionKey.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtEncryptionKey.Size = New System.Drawing.Size(145, 20)
        Me.txtEncryptionKey.TabIndex = 25
        Me.txtEncryptionKey.Tag = "NativeDisabled"
        '
        'txtEncryptionKeyConfirm
        '
        Me.txtEncryptionKeyConfirm.Enabled = False
        Me.txtEncryptionKeyConfirm.Location = New System.Drawing.Point(78, 112)
        Me.txtEncryptionKeyConfirm.MaxLength = 40
        Me.txtEncryptionKeyConfirm.Name = "txtEncryptionKeyConfirm"
        Me.txtEncryptionKeyConfirm.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtEncryptionKeyConfirm.Size = New System.Drawing.Size(145, 20)
        Me.txtEncryptionKeyConfirm.TabIndex = 27
        Me.txtEncryptionKeyConfirm.Tag = "NativeDisabled"
        '
        'lblEncryptionKeyConfirmTitle
        '
        Me.lblEncryptionKeyConfirmTitle.AutoSize = True
        Me.lblEncryptionKeyConfirmTitle.Location = New System.Drawing.Point(27, 115)
        Me.lblEncryptionKeyConfirmTitle.Name = "lblEncryptionKeyConfirmTitle"
        Me.lblEncryptionKeyConfirmTitle.Size = New System.Drawing.Size(45, 13)
        Me.lblEncryptionKeyConfirmTitle.TabIndex = 26
        Me.lblEncryptionKeyConfirmTitle.Tag = "NativeDisabled"
        Me.lblEncryptionKeyConfirmTitle.Text = "Confirm:"
        '
        'tabBackupLocation
        '
        Me.tabBackupLocation.Controls.Add(Me.grpAdditionalBackupLocation)
        Me.tabBackupLocation.Controls.Add(Me.grpPrimaryBackupLocation)
        Me.tabBackupLocation.Location = New System.Drawing.Point(4, 25)
        Me.tabBackupLocation.Name = "tabBackupLocation"
        Me.tabBackupLocation.Padding = New System.Windows.Forms.Padding(3)
        Me.tabBackupLocation.Size = New System.Drawing.Size(466, 252)
        Me.tabBackupLocation.TabIndex = 3
        Me.tabBackupLocation.Text = "Backup Location"
        Me.tabBackupLocation.UseVisualStyleBackColor = True
        '
        'grpAdditionalBackupLocation
        '
        Me.grpAdditionalBackupLocation.Controls.Add(Me.chkBackupLocationCopy)
        Me.grpAdditionalBackupLocation.Controls.Add(Me.txtBackupLocationCopy)
        Me.grpAdditionalBackupLocation.Controls.Add(Me.cmbBackupLocationFtp)
        Me.grpAdditionalBackupLocation.Controls.Add(Me.btnBackupLocationCopyBrowse)
        Me.grpAdditionalBackupLocation.Controls.Add(Me.btnBackupLocationFtpConfigure)
        Me.grpAdditionalBackupLocation.Controls.Add(Me.chkBackupLocationFtp)
        Me.grpAdditionalBackupLocation.Dock = System.Windows.Forms.DockStyle.Top
        Me.grpAdditionalBackupLocation.Location = New System.Drawing.Point(3, 91)
        Me.grpAdditionalBackupLocation.Name = "grpAdditionalBackupLocation"
        Me.grpAdditionalBackupLocation.Size = New System.Drawing.Size(460, 72)
        Me.grpAdditionalBackupLocation.TabIndex = 40
        Me.grpAdditionalBackupLocation.TabStop = False
        Me.grpAdditionalBackupLocation.Text = "Secondary Backup Location"
        '
        'chkBackupLocationCopy
        '
        Me.chkBackupLocationCopy.AutoSize = True
        Me.chkBackupLocationCopy.Location = New System.Drawing.Point(6, 19)
        Me.chkBackupLocationCopy.Name = "chkBackupLocationCopy"
        Me.chkBackupLocationCopy.Size = New System.Drawing.Size(153, 17)
        Me.chkBackupLocationCopy.TabIndex = 6
        Me.chkBackupLocationCopy.Text = "Copy to additional location:"
        Me.chkBackupLocationCopy.UseVisualStyleBackColor = True
        '
        'txtBackupLocationCopy
        '
        Me.txtBackupLocationCopy.Enabled = False
        Me.txtBackupLocationCopy.Location = New System.Drawing.Point(165, 17)
        Me.txtBackupLocationCopy.Name = "txtBackupLocationCopy"
        Me.txtBackupLocationCopy.Size = New System.Drawing.Size(259, 20)
        Me.txtBackupLocationCopy.TabIndex = 7
        '
        'cmbBackupLocationFtp
        '
        Me.cmbBackupLocationFtp.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbBackupLocationFtp.Enabled = False
        Me.cmbBackupLocationFtp.FormattingEnabled = True
        Me.cmbBackupLocationFtp.Location = New System.Drawing.Point(165, 41)
        Me.cmbBackupLocationFtp.Name = "cmbBackupLocationFtp"
        Me.cmbBackupLocationFtp.Size = New System.Drawing.Size(259, 21)
        Me.cmbBackupLocationFtp.TabIndex = 12
        '
        'btnBackupLocationCopyBrowse
        '
        Me.btnBackupLocationCopyBrowse.Enabled = False
        Me.btnBackupLocationCopyBrowse.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnBackupLocationCopyBrowse.Location = New System.Drawing.Point(430, 17)
        Me.btnBackupLocationCopyBrowse.Name = "btnBackupLocationCopyBrowse"
        Me.btnBackupLocationCopyBrowse.Size = New System.Drawing.Size(24, 20)
        Me.btnBackupLocationCopyBrowse.TabIndex = 8
        Me.btnBackupLocationCopyBrowse.Text = "..."
        Me.btnBackupLocationCopyBrowse.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btnBackupLocationCopyBrowse.UseVisualStyleBackColor = True
        '
        'btnBackupLocationFtpConfigure
        '
        Me.btnBackupLocationFtpConfigure.Enabled = False
        Me.btnBackupLocationFtpConfigure.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnBackupLocationFtpConfigure.Location = New System.Drawing.Point(430, 41)
        Me.btnBackupLocationFtpConfigure.Name = "btnBackupLocationFtpConfigure"
        Me.btnBackupLocationFtpConfigure.Size = New System.Drawing.Size(24, 21)
        Me.btnBackupLocationFtpConfigure.TabIndex = 11
        Me.btnBackupLocationFtpConfigure.Text = "..."
        Me.btnBackupLocationFtpConfigure.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btnBackupLocationFtpConfigure.UseVisualStyleBackColor = True
        '
        'chkBackupLocationFtp
        '
        Me.chkBackupLocationFtp.AutoSize = True
        Me.chkBackupLocationFtp.Location = New System.Drawing.Point(6, 43)
        Me.chkBackupLocationFtp.Name = "chkBackupLocationFtp"
        Me.chkBackupLocationFtp.Size = New System.Drawing.Size(143, 17)
        Me.chkBackupLocationFtp.TabIndex = 9
        Me.chkBackupLocationFtp.Text = "Transfer to FTP location:"
        Me.chkBackupLocationFtp.UseVisualStyleBackColor = True
        '
        'grpPrimaryBackupLocation
        '
        Me.grpPrimaryBackupLocation.Controls.Add(Me.lnkEditDefaultLocation)
        Me.grpPrimaryBackupLocation.Controls.Add(Me.radBackupLocationDefault)
        Me.grpPrimaryBackupLocation.Controls.Add(Me.txtBackupLocation)
        Me.grpPrimaryBackupLocation.Controls.Add(Me.radBackupToTsm)
        Me.grpPrimaryBackupLocation.Controls.Add(Me.radBackupLocationManual)
        Me.grpPrimaryBackupLocation.Controls.Add(Me.btnBackupLocationBrowse)
        Me.grpPrimaryBackupLocation.Dock = System.Windows.Forms.DockStyle.Top
        Me.grpPrimaryBackupLocation.Location = New System.Drawing.Point(3, 3)
        Me.grpPrimaryBackupLocation.Name = "grpPrimaryBackupLocation"
        Me.grpPrimaryBackupLocation.Size = New System.Drawing.Size(460, 88)
        Me.grpPrimaryBackupLocation.TabIndex = 41
        Me.grpPrimaryBackupLocation.TabStop = False
        Me.grpPrimaryBackupLocation.Text = "Backup To"
        '
        'radBackupLocationDefault
        '
        Me.radBackupLocationDefault.AutoSize = True
        Me.radBackupLocationDefault.Checked = True
        Me.radBackupLocationDefault.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.radBackupLocationDefault.Location = New System.Drawing.Point(6, 19)
        Me.radBackupLocationDefault.Name = "radBackupLocationDefault"
        Me.radBackupLocationDefault.Size = New System.Drawing.Size(275, 17)
        Me.radBackupLocationDefault.TabIndex = 0
        Me.radBackupLocationDefault.TabStop = True
        Me.radBackupLocationDefault.Text = "Use default location (according to the global settings)"
        Me.radBackupLocationDefault.UseVisualStyleBackColor = True
        '
        'txtBackupLocation
        '
        Me.txtBackupLocation.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtBackupLocation.Enabled = False
        Me.txtBackupLocation.Location = New System.Drawing.Point(115, 39)
        Me.txtBackupLocation.Name = "txtBackupLocation"
        Me.txtBackupLocation.Size = New System.Drawing.Size(309, 20)
        Me.txtBackupLocation.TabIndex = 4
        '
        'radBackupToTsm
        '
        Me.radBackupToTsm.AutoSize = True
        Me.radBackupToTsm.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.radBackupToTsm.Location = New System.Drawing.Point(6, 62)
        Me.radBackupToTsm.Name = "radBackupToTsm"
        Me.radBackupToTsm.Size = New System.Drawing.Size(86, 17)
        Me.radBackupToTsm.TabIndex = 8
        Me.radBackupToTsm.Text = "TSM storage"
        Me.radBackupToTsm.UseVisualStyleBackColor = True
        '
        'radBackupLocationManual
        '
        Me.radBackupLocationManual.AutoSize = True
        Me.radBackupLocationManual.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.radBackupLocationManual.Location = New System.Drawing.Point(6, 40)
        Me.radBackupLocationManual.Name = "radBackupLocationManual"
        Me.radBackupLocationManual.Size = New System.Drawing.Size(103, 17)
        Me.radBackupLocationManual.TabIndex = 1
        Me.radBackupLocationManual.Text = "Manual location:"
        Me.radBackupLocationManual.UseVisualStyleBackColor = True
        '
        'btnBackupLocationBrowse
        '
        Me.btnBackupLocationBrowse.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnBackupLocationBrowse.Enabled = False
        Me.btnBackupLocationBrowse.Location = New System.Drawing.Point(430, 39)
        Me.btnBackupLocationBrowse.Name = "btnBackupLocationBrowse"
        Me.btnBackupLocationBrowse.Size = New System.Drawing.Size(24, 20)
        Me.btnBackupLocationBrowse.TabIndex = 5
        Me.btnBackupLocationBrowse.Text = "..."
        Me.btnBackupLocationBrowse.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btnBackupLocationBrowse.UseVisualStyleBackColor = True
        '
        'tabOnFailAction
        '
        Me.tabOnFailAction.Controls.Add(Me.GroupBox9)
        Me.tabOnFailAction.Location = New System.Drawing.Point(4, 25)
        Me.tabOnFailAction.Name = "tabOnFailAction"
        Me.tabOnFailAction.Padding = New System.Windows.Forms.Padding(3)
        Me.tabOnFailAction.Size = New System.Drawing.Size(466, 252)
        Me.tabOnFailAction.TabIndex = 4
        Me.tabOnFailAction.Text = "Failed Operation"
        Me.tabOnFailAction.UseVisualStyleBackColor = True
        '
        'GroupBox9
        '
        Me.GroupBox9.Controls.Add(Me.chkCommandFailed)
        Me.GroupBox9.Controls.Add(Me.btnBrowsFailed)
        Me.GroupBox9.Controls.Add(Me.radTsqlFailed)
        Me.GroupBox9.Controls.Add(Me.txtCommandLineFailed)
        Me.GroupBox9.Controls.Add(Me.radCommandLineFailed)
        Me.GroupBox9.Controls.Add(Me.txtTsqlFailed)
        Me.GroupBox9.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox9.Location = New System.Drawing.Point(3, 3)
        Me.GroupBox9.Name = "GroupBox9"
        Me.GroupBox9.Size = New System.Drawing.Size(460, 210)
        Me.GroupBox9.TabIndex = 17
        Me.GroupBox9.TabStop = False
        Me.GroupBox9.Text = "Operation Failed"
        '
        'chkCommandFailed
        '
        Me.chkCommandFailed.AutoSize = True
        Me.chkCommandFailed.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.chkCommandFailed.Location = New System.Drawing.Point(6, 19)
        Me.chkCommandFailed.Name = "chkCommandFailed"
        Me.chkCommandFailed.Size = New System.Drawing.Size(253, 17)
        Me.chkCommandFailed.TabIndex = 11
        Me.chkCommandFailed.Text = "Perform this operation if the rule FAILED"
        Me.chkCommandFailed.UseVisualStyleBackColor = True
        '
        'btnBrowsFailed
        '
        Me.btnBrowsFailed.Enabled = False
        Me.btnBrowsFailed.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnBrowsFailed.Location = New System.Drawing.Point(377, 173)
        Me.btnBrowsFailed.Name = "btnBrowsFailed"
        Me.btnBrowsFailed.Size = New System.Drawing.Size(65, 20)
        Me.btnBrowsFailed.TabIndex = 16
        Me.btnBrowsFailed.Text = "Browse"
        Me.btnBrowsFailed.UseVisualStyleBackColor = True
        '
        'radTsqlFailed
        '
        Me.radTsqlFailed.AutoSize = True
        Me.radTsqlFailed.Checked = True
        Me.radTsqlFailed.Location = New System.Drawing.Point(24, 42)
        Me.radTsqlFailed.Name = "radTsqlFailed"
        Me.radTsqlFailed.Size = New System.Drawing.Size(117, 17)
        Me.radTsqlFailed.TabIndex = 12
        Me.radTsqlFailed.TabStop = True
        Me.radTsqlFailed.Text = "Run a TSQL query:"
        Me.radTsqlFailed.UseVisualStyleBackColor = True
        '
        'txtCommandLineFailed
        '
        Me.txtCommandLineFailed.Location = New System.Drawing.Point(24, 173)
        Me.txtCommandLineFailed.Name = "txtCommandLineFailed"
        Me.txtCommandLineFailed.Size = New System.Drawing.Size(347, 20)
        Me.txtCommandLineFailed.TabIndex = 15
        '
        'radCommandLineFailed
        '
        Me.radCommandLineFailed.AutoSize = True
        Me.radCommandLineFailed.Location = New System.Drawing.Point(24, 154)
        Me.radCommandLineFailed.Name = "radCommandLineFailed"
        Me.radCommandLineFailed.Size = New System.Drawing.Size(135, 17)
        Me.radCommandLineFailed.TabIndex = 13
        Me.radCommandLineFailed.Text = "Execute command line:"
        Me.radCommandLineFailed.UseVisualStyleBackColor = True
        '
        'txtTsqlFailed
        '
        Me.txtTsqlFailed.Location = New System.Drawing.Point(24, 63)
        Me.txtTsqlFailed.Multiline = True
        Me.txtTsqlFailed.Name = "txtTsqlFailed"
        Me.txtTsqlFailed.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtTsqlFailed.Size = New System.Drawing.Size(418, 85)
        Me.txtTsqlFailed.TabIndex = 14
        '
        'tabOnSuccessAction
        '
        Me.tabOnSuccessAction.Controls.Add(Me.GroupBox10)
        Me.tabOnSuccessAction.Location = New System.Drawing.Point(4, 25)
        Me.tabOnSuccessAction.Name = "tabOnSuccessAction"
        Me.tabOnSuccessAction.Padding = New System.Windows.Forms.Padding(3)
        Me.tabOnSuccessAction.Size = New System.Drawing.Size(466, 252)
        Me.tabOnSuccessAction.TabIndex = 5
        Me.tabOnSuccessAction.Text = "Success Operation"
        Me.tabOnSuccessAction.UseVisualStyleBackColor = True
        '
        'GroupBox10
        '
        Me.GroupBox10.Controls.Add(Me.chkCommandSuccess)
        Me.GroupBox10.Controls.Add(Me.btnBrowsSuccess)
        Me.GroupBox10.Controls.Add(Me.radTsqlSuccess)
        Me.GroupBox10.Controls.Add(Me.txtCommandLineSuccess)
        Me.GroupBox10.Controls.Add(Me.radCommandLineSuccess)
        Me.GroupBox10.Controls.Add(Me.txtTsqlSuccess)
        Me.GroupBox10.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox10.Location = New System.Drawing.Point(3, 3)
        Me.GroupBox10.Name = "GroupBox10"
        Me.GroupBox10.Size = New System.Drawing.Size(460, 210)
        Me.GroupBox10.TabIndex = 17
        Me.GroupBox10.TabStop = False
        Me.GroupBox10.Text = "Operation Success"
        '
        'chkCommandSuccess
        '
        Me.chkCommandSuccess.AutoSize = True
        Me.chkCommandSuccess.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.chkCommandSuccess.Location = New System.Drawing.Point(6, 19)
        Me.chkCommandSuccess.Name = "chkCommandSuccess"
        Me.chkCommandSuccess.Size = New System.Drawing.Size(277, 17)
        Me.chkCommandSuccess.TabIndex = 11
        Me.chkCommandSuccess.Text = "Perform this operation if the rule SUCCEEDED"
        Me.chkCommandSuccess.UseVisualStyleBackColor = True
        '
        'btnBrowsSuccess
        '
        Me.btnBrowsSuccess.Enabled = False
        Me.btnBrowsSuccess.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnBrowsSuccess.Location = New System.Drawing.Point(377, 173)
        Me.btnBrowsSuccess.Name = "btnBrowsSuccess"
        Me.btnBrowsSuccess.Size = New System.Drawing.Size(65, 20)
        Me.btnBrowsSuccess.TabIndex = 16
        Me.btnBrowsSuccess.Text = "Browse"
        Me.btnBrowsSuccess.UseVisualStyleBackColor = True
        '
        'radTsqlSuccess
        '
        Me.radTsqlSuccess.AutoSize = True
        Me.radTsqlSuccess.Checked = True
        Me.radTsqlSuccess.Location = New System.Drawing.Point(24, 42)
        Me.radTsqlSuccess.Name = "radTsqlSuccess"
        Me.radTsqlSuccess.Size = New System.Drawing.Size(117, 17)
        Me.radTsqlSuccess.TabIndex = 12
        Me.radTsqlSuccess.TabStop = True
        Me.radTsqlSuccess.Text = "Run a TSQL query:"
        Me.radTsqlSuccess.UseVisualStyleBackColor = True
        '
        'txtCommandLineSuccess
        '
        Me.txtCommandLineSuccess.Location = New System.Drawing.Point(24, 173)
        Me.txtCommandLineSuccess.Name = "txtCommandLineSuccess"
        Me.txtCommandLineSuccess.Size = New System.Drawing.Size(347, 20)
        Me.txtCommandLineSuccess.TabIndex = 15
        '
        'radCommandLineSuccess
        '
        Me.radCommandLineSuccess.AutoSize = True
        Me.radCommandLineSuccess.Location = New System.Drawing.Point(24, 154)
        Me.radCommandLineSuccess.Name = "radCommandLineSuccess"
        Me.radCommandLineSuccess.Size = New System.Drawing.Size(135, 17)
        Me.radCommandLineSuccess.TabIndex = 13
        Me.radCommandLineSuccess.Text = "Execute command line:"
        Me.radCommandLineSuccess.UseVisualStyleBackColor = True
        '
        'txtTsqlSuccess
        '
        Me.txtTsqlSuccess.Location = New System.Drawing.Point(24, 63)
        Me.txtTsqlSuccess.Multiline = True
        Me.txtTsqlSuccess.Name = "txtTsqlSuccess"
        Me.txtTsqlSuccess.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtTsqlSuccess.Size = New System.Drawing.Size(418, 85)
        Me.txtTsqlSuccess.TabIndex = 14
        '
        'Button3
        '
        Me.Button3.Enabled = False
        Me.Button3.Image = CType(resources.GetObject("Button3.Image"), System.Drawing.Image)
        Me.Button3.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Button3.Location = New System.Drawing.Point(319, 185)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(65, 21)
        Me.Button3.TabIndex = 16
        Me.Button3.Text = "Browse"
        Me.Button3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Button3.UseVisualStyleBackColor = True
        '
        'TextBox1
        '
        Me.TextBox1.Location = New System.Drawing.Point(103, 185)
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.Size = New System.Drawing.Size(210, 20)
        Me.TextBox1.TabIndex = 15
        '
        'TextBox2
        '
        Me.TextBox2.Location = New System.Drawing.Point(103, 92)
        Me.TextBox2.Multiline = True
        Me.TextBox2.Name = "TextBox2"
        Me.TextBox2.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.TextBox2.Size = New System.Drawing.Size(281, 63)
        Me.TextBox2.TabIndex = 14
        '
        'RadioButton1
        '
        Me.RadioButton1.AutoSize = True
        Me.RadioButton1.Location = New System.Drawing.Point(103, 162)
        Me.RadioButton1.Name = "RadioButton1"
        Me.RadioButton1.Size = New System.Drawing.Size(135, 17)
        Me.RadioButton1.TabIndex = 13
        Me.RadioButton1.Text = "Execute command line:"
        Me.RadioButton1.UseVisualStyleBackColor = True
        '
        'CheckBox1
        '
        Me.CheckBox1.AutoSize = True
        Me.CheckBox1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.CheckBox1.Location = New System.Drawing.Point(83, 46)
        Me.CheckBox1.Name = "CheckBox1"
        Me.CheckBox1.Size = New System.Drawing.Size(220, 17)
        Me.CheckBox1.TabIndex = 11
        Me.CheckBox1.Text = "Perform this operation if the rule..."
        Me.CheckBox1.UseVisualStyleBackColor = True
        '
        'RadioButton2
        '
        Me.RadioButton2.AutoSize = True
        Me.RadioButton2.Checked = True
        Me.RadioButton2.Location = New System.Drawing.Point(103, 69)
        Me.RadioButton2.Name = "RadioButton2"
        Me.RadioButton2.Size = New System.Drawing.Size(117, 17)
        Me.RadioButton2.TabIndex = 12
        Me.RadioButton2.TabStop = True
        Me.RadioButton2.Text = "Run a TSQL query:"
        Me.RadioButton2.UseVisualStyleBackColor = True
        '
        'ToolTip2
        '
        Me.ToolTip2.AutomaticDelay = 0
        Me.ToolTip2.AutoPopDelay = 0
        Me.ToolTip2.InitialDelay = 0
        Me.ToolTip2.IsBalloon = True
        Me.ToolTip2.ReshowDelay = 0
        Me.ToolTip2.ShowAlways = True
        Me.ToolTip2.ToolTipIcon = System.Windows.Forms.ToolTipIcon.Info
        Me.ToolTip2.ToolTipTitle = "Backup File Name"
        '
        'lnkEditDefaultLocation
        '
        Me.lnkEditDefaultLocation.AutoSize = True
        Me.lnkEditDefaultLocation.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.lnkEditDefaultLocation.Location = New System.Drawing.Point(287, 21)
        Me.lnkEditDefaultLocation.Name = "lnkEditDefaultLocation"
        Me.lnkEditDefaultLocation.Size = New System.Drawing.Size(109, 13)
        Me.lnkEditDefaultLocation.TabIndex = 10
        Me.lnkEditDefaultLocation.TabStop = True
        Me.lnkEditDefaultLocation.Text = "Edit default location..."
        '
        'ezmsDbBackupRuleWizard
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.ClientSize = New System.Drawing.Size(614, 384)
        Me.DialogIcon = CType(resources.GetObject("$this.DialogIcon"), System.Drawing.Image)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "ezmsDbBackupRuleWizard"
        Me.Title = "Database Backup Maintenance Rule"
        Me.tabControl1.ResumeLayout(False)
        CType(Me.pictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        TabSummary.ResumeLayout(False)
        Me.tabBackupType.ResumeLayout(False)
        Me.grpSchedule.ResumeLayout(False)
        Me.grpSchedule.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.tabAdvancedOptions.ResumeLayout(False)
        Me.tabAdvancedOptions.PerformLayout()
        Me.grpTsmOptions.ResumeLayout(False)
        Me.grpTsmOptions.PerformLayout()
        Me.grpBackupExpiration.ResumeLayout(False)
        Me.grpBackupExpiration.PerformLayout()
        CType(Me.numExpiration, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpVirtualDeviceOptions.ResumeLayout(False)
        Me.grpVirtualDeviceOptions.PerformLayout()
        CType(Me.numBackupThreads, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.trcCompressionLevel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabBackupLocation.ResumeLayout(False)
        Me.grpAdditionalBackupLocation.ResumeLayout(False)
        Me.grpAdditionalBackupLocation.PerformLayout()
        Me.grpPrimaryBackupLocation.ResumeLayout(False)
        Me.grpPrimaryBackupLocation.PerformLayout()
        Me.tabOnFailAction.ResumeLayout(False)
        Me.GroupBox9.ResumeLayout(False)
        Me.GroupBox9.PerformLayout()
        Me.tabOnSuccessAction.ResumeLayout(False)
        Me.GroupBox10.ResumeLayout(False)
        Me.GroupBox10.PerformLayout()
        Me.ResumeLayout(False)

    End Sub


End Class
