<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ezmsDrpRuleWizard
    Inherits BelvoNor.Pro.Console.ezmsWizardDialog

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ezmsDrpRuleWizard))
        Me.tabSourceDatabases = New System.Windows.Forms.TabPage()
        Me.picLoadingDatabases = New System.Windows.Forms.PictureBox()
        Me.lblSourceDatabasesDesc = New System.Windows.Forms.Label()
        Me.cmbSourceServer = New System.Windows.Forms.ComboBox()
        Me.lblSourceDatabaseCount = New System.Windows.Forms.Label()
        Me.lblSourceDatabaseTitle = New System.Windows.Forms.Label()
        Me.lstSourceDatabase = New ListView()
        Me.clmDatabaseStatus = New System.Windows.Forms.ColumnHeader()
        Me.clmDatabaseName = New System.Windows.Forms.ColumnHeader()
        Me.lblSourceServerTitle = New System.Windows.Forms.Label()
        Me.tabDrpSettings = New System.Windows.Forms.TabPage()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.picDrpSettings = New System.Windows.Forms.PictureBox()
        Me.lblDrpSettingsDesc = New System.Windows.Forms.Label()
        Me.radDrpSettingsPull = New System.Windows.Forms.RadioButton()
        Me.radDrpSettingsPush = New System.Windows.Forms.RadioButton()
        Me.tabRuleSettings = New System.Windows.Forms.TabPage()
        Me.chkEnabled = New System.Windows.Forms.CheckBox()
        Me.lblDrpRuleScheduleDest = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.radDrpRuleSettingsDiff = New System.Windows.Forms.RadioButton()
        Me.radDrpRuleSettingsLog = New System.Windows.Forms.RadioButton()
        Me.radDrpRuleSettingsFull = New System.Windows.Forms.RadioButton()
        Me.btnDrpRuleSchedule = New System.Windows.Forms.Button()
        Me.lblDrpRuleScheduleTitle = New System.Windows.Forms.Label()
        Me.txtDrpRuleSchedule = New System.Windows.Forms.TextBox()
        Me.txtDrpRuleName = New System.Windows.Forms.TextBox()
        Me.lblDrpRuleNameTitle = New System.Windows.Forms.Label()
        Me.lblRuleSettingsDesc = New System.Windows.Forms.Label()
        Me.tabDestinationServers = New System.Windows.Forms.TabPage()
        Me.lblWarning = New System.Windows.Forms.Label()
        Me.radUseSourceDatabaseNameWithSuffix = New System.Windows.Forms.RadioButton()
        Me.radUseSourceDatabaseNameOnly = New System.Windows.Forms.RadioButton()
        Me.picLoadingServers = New System.Windows.Forms.PictureBox()
        Me.txtDestinationNameSuffix = New System.Windows.Forms.TextBox()
        Me.lblDestinationServerCount = New System.Windows.Forms.Label()
        Me.lstDestinationServer = New ListView()
        Me.clmServerStatus = New System.Windows.Forms.ColumnHeader()
        Me.clmServerName = New System.Windows.Forms.ColumnHeader()
        Me.lblDestinationServerTitle = New System.Windows.Forms.Label()
        Me.lblDestinationServerDesc = New System.Windows.Forms.Label()
        Me.tabBackupSettingsPull = New System.Windows.Forms.TabPage()
        Me.dgBackupSettingsPullManualLocation = New System.Windows.Forms.DataGridView()
        Me.lblBackupSettingsPullDesc = New System.Windows.Forms.Label()
        Me.tabBackupSettingsPush = New System.Windows.Forms.TabPage()
        Me.lblForceBackupExpirationDays = New System.Windows.Forms.Label()
        Me.numForceBackupExpiration = New System.Windows.Forms.NumericUpDown()
        Me.lblForceBackupExpirationTitle = New System.Windows.Forms.Label()
        Me.btnForceBackupLocation = New System.Windows.Forms.Button()
        Me.txtForceBackupLocation = New System.Windows.Forms.TextBox()
        Me.lblForceBackupLocationTitle = New System.Windows.Forms.Label()
        Me.radBackupSettingsPushForceAlways = New System.Windows.Forms.RadioButton()
        Me.radBackupSettingsPushForceIfNeeded = New System.Windows.Forms.RadioButton()
        Me.chkInitiateFullBackupIfNeeded = New System.Windows.Forms.CheckBox()
        Me.radBackupSettingsPushExisting = New System.Windows.Forms.RadioButton()
        Me.lblBackupSettingsPushDesc = New System.Windows.Forms.Label()
        Me.tabSummary = New System.Windows.Forms.TabPage()
        Me.HtmlWindow1 = New HTMLayout.HtmlWindow()
        Me.tabControl1.SuspendLayout()
        CType(Me.pictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabSourceDatabases.SuspendLayout()
        CType(Me.picLoadingDatabases, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabDrpSettings.SuspendLayout()
        CType(Me.picDrpSettings, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabRuleSettings.SuspendLayout()
        Me.tabDestinationServers.SuspendLayout()
        CType(Me.picLoadingServers, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabBackupSettingsPull.SuspendLayout()
        CType(Me.dgBackupSettingsPullManualLocation, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabBackupSettingsPush.SuspendLayout()
        CType(Me.numForceBackupExpiration, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabSummary.SuspendLayout()
        Me.SuspendLayout()
        '
        'tabControl1
        '
        Me.tabControl1.Controls.Add(Me.tabSourceDatabases)
        Me.tabControl1.Controls.Add(Me.tabDestinationServers)
        Me.tabControl1.Controls.Add(Me.tabDrpSettings)
        Me.tabControl1.Controls.Add(Me.tabRuleSettings)
        Me.tabControl1.Controls.Add(Me.tabBackupSettingsPull)
        Me.tabControl1.Controls.Add(Me.tabBackupSettingsPush)
        Me.tabControl1.Controls.Add(Me.tabSummary)
        '
        'pictureBox1
        '
        Me.pictureBox1.Image = CType(resources.GetObject("pictureBox1.Image"), System.Drawing.Image)
        '
        'tabSourceDatabases
        '
        Me.tabSourceDatabases.Controls.Add(Me.picLoadingDatabases)
        Me.tabSourceDatabases.Controls.Add(Me.lblSourceDatabasesDesc)
        Me.tabSourceDatabases.Controls.Add(Me.cmbSourceServer)
        Me.tabSourceDatabases.Controls.Add(Me.lblSourceDatabaseCount)
        Me.tabSourceDatabases.Controls.Add(Me.lblSourceDatabaseTitle)
        Me.tabSourceDatabases.Controls.Add(Me.lstSourceDatabase)
        Me.tabSourceDatabases.Controls.Add(Me.lblSourceServerTitle)
        Me.tabSourceDatabases.Location = New System.Drawing.Point(4, 25)
        Me.tabSourceDatabases.Name = "tabSourceDatabases"
        Me.tabSourceDatabases.Padding = New System.Windows.Forms.Padding(10)
        Me.tabSourceDatabases.Size = New System.Drawing.Size(466, 252)
        Me.tabSourceDatabases.TabIndex = 0
        Me.tabSourceDatabases.Text = "Source Databases"
        Me.tabSourceDatabases.UseVisualStyleBackColor = True
        '
        'picLoadingDatabases
        '
        Me.picLoadingDatabases.BackColor = System.Drawing.Color.White
        Me.picLoadingDatabases.Image = CType(resources.GetObject("picLoadingDatabases.Image"), System.Drawing.Image)
        Me.picLoadingDatabases.Location = New System.Drawing.Point(164, 89)
        Me.picLoadingDatabases.Name = "picLoadingDatabases"
        Me.picLoadingDatabases.Size = New System.Drawing.Size(48, 48)
        Me.picLoadingDatabases.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.picLoadingDatabases.TabIndex = 16
        Me.picLoadingDatabases.TabStop = False
        Me.picLoadingDatabases.Visible = False
        '
        'lblSourceDatabasesDesc
        '
        Me.lblSourceDatabasesDesc.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblSourceDatabasesDesc.Location = New System.Drawing.Point(10, 10)
        Me.lblSourceDatabasesDesc.Name = "lblSourceDatabasesDesc"
        Me.lblSourceDatabasesDesc.Size = New System.Drawing.Size(446, 47)
        Me.lblSourceDatabasesDesc.TabIndex = 15
        Me.lblSourceDatabasesDesc.Text = "Start your disaster recovery rule by selecting a source server and databases, you" & _
            " may select one or more database to copy. Please note that system database cannot" & _
            " be copied using this DRP rule."
        '
        'cmbSourceServer
        '
        Me.cmbSourceServer.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbSourceServer.FormattingEnabled = True
        Me.cmbSourceServer.Location = New System.Drawing.Point(162, 60)
        Me.cmbSourceServer.Name = "cmbSourceServer"
        Me.cmbSourceServer.Size = New System.Drawing.Size(291, 21)
        Me.cmbSourceServer.TabIndex = 2
        '
        'lblSourceDatabaseCount
        '
        Me.lblSourceDatabaseCount.AutoSize = True
        Me.lblSourceDatabaseCount.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.lblSourceDatabaseCount.ForeColor = System.Drawing.Color.DarkGray
        Me.lblSourceDatabaseCount.Location = New System.Drawing.Point(22, 100)
        Me.lblSourceDatabaseCount.Name = "lblSourceDatabaseCount"
        Me.lblSourceDatabaseCount.Size = New System.Drawing.Size(62, 13)
        Me.lblSourceDatabaseCount.TabIndex = 8
        Me.lblSourceDatabaseCount.Text = "(0 selected)"
        '
        'lblSourceDatabaseTitle
        '
        Me.lblSourceDatabaseTitle.AutoSize = True
        Me.lblSourceDatabaseTitle.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.lblSourceDatabaseTitle.Location = New System.Drawing.Point(13, 87)
        Me.lblSourceDatabaseTitle.Name = "lblSourceDatabaseTitle"
        Me.lblSourceDatabaseTitle.Size = New System.Drawing.Size(121, 13)
        Me.lblSourceDatabaseTitle.TabIndex = 7
        Me.lblSourceDatabaseTitle.Text = "Source database(s):"
        '
        'lstSourceDatabase
        '
        Me.lstSourceDatabase.CheckBoxes = True
        Me.lstSourceDatabase.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.clmDatabaseStatus, Me.clmDatabaseName})
        Me.lstSourceDatabase.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.None
        Me.lstSourceDatabase.Location = New System.Drawing.Point(162, 87)
        Me.lstSourceDatabase.Name = "lstSourceDatabase"
        Me.lstSourceDatabase.Size = New System.Drawing.Size(291, 152)
        Me.lstSourceDatabase.TabIndex = 6
        Me.lstSourceDatabase.UseCompatibleStateImageBehavior = False
        Me.lstSourceDatabase.View = System.Windows.Forms.View.Details
        '
        'clmDatabaseStatus
        '
        Me.clmDatabaseStatus.Text = ""
        Me.clmDatabaseStatus.Width = 22
        '
        'clmDatabaseName
        '
        Me.clmDatabaseName.Text = ""
        '
        'lblSourceServerTitle
        '
        Me.lblSourceServerTitle.AutoSize = True
        Me.lblSourceServerTitle.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.lblSourceServerTitle.Location = New System.Drawing.Point(13, 63)
        Me.lblSourceServerTitle.Name = "lblSourceServerTitle"
        Me.lblSourceServerTitle.Size = New System.Drawing.Size(124, 13)
        Me.lblSourceServerTitle.TabIndex = 3
        Me.lblSourceServerTitle.Text = "Source server name:"
        '
        'tabDrpSettings
        '
        Me.tabDrpSettings.Controls.Add(Me.Label6)
        Me.tabDrpSettings.Controls.Add(Me.Label5)
        Me.tabDrpSettings.Controls.Add(Me.Label4)
        Me.tabDrpSettings.Controls.Add(Me.picDrpSettings)
        Me.tabDrpSettings.Controls.Add(Me.lblDrpSettingsDesc)
        Me.tabDrpSettings.Controls.Add(Me.radDrpSettingsPull)
        Me.tabDrpSettings.Controls.Add(Me.radDrpSettingsPush)
        Me.tabDrpSettings.Location = New System.Drawing.Point(4, 25)
        Me.tabDrpSettings.Name = "tabDrpSettings"
        Me.tabDrpSettings.Padding = New System.Windows.Forms.Padding(10)
        Me.tabDrpSettings.Size = New System.Drawing.Size(466, 252)
        Me.tabDrpSettings.TabIndex = 1
        Me.tabDrpSettings.Text = "DRP Settings"
        Me.tabDrpSettings.UseVisualStyleBackColor = True
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(64, 35)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(195, 13)
        Me.Label6.TabIndex = 9
        Me.Label6.Text = "(Drp executes on the destination server)"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(66, 58)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(345, 13)
        Me.Label5.TabIndex = 8
        Me.Label5.Text = "(Drp executes on the source server with linked server to the destination)"
        '
        'Label4
        '
        Me.Label4.BackColor = System.Drawing.Color.DarkGray
        Me.Label4.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label4.Location = New System.Drawing.Point(10, 80)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(443, 2)
        Me.Label4.TabIndex = 7
        '
        'picDrpSettings
        '
        Me.picDrpSettings.BackColor = System.Drawing.Color.Transparent
        Me.picDrpSettings.Image = My.Resources.Resources.DrpSketchPULL
        Me.picDrpSettings.Location = New System.Drawing.Point(13, 84)
        Me.picDrpSettings.Name = "picDrpSettings"
        Me.picDrpSettings.Size = New System.Drawing.Size(400, 167)
        Me.picDrpSettings.TabIndex = 5
        Me.picDrpSettings.TabStop = False
        '
        'lblDrpSettingsDesc
        '
        Me.lblDrpSettingsDesc.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblDrpSettingsDesc.Location = New System.Drawing.Point(10, 10)
        Me.lblDrpSettingsDesc.Name = "lblDrpSettingsDesc"
        Me.lblDrpSettingsDesc.Size = New System.Drawing.Size(446, 20)
        Me.lblDrpSettingsDesc.TabIndex = 6
        Me.lblDrpSettingsDesc.Text = "Set the required DRP type, refer to the following sketch for differences."
        '
        'radDrpSettingsPull
        '
        Me.radDrpSettingsPull.AutoSize = True
        Me.radDrpSettingsPull.Checked = True
        Me.radDrpSettingsPull.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.radDrpSettingsPull.Location = New System.Drawing.Point(13, 33)
        Me.radDrpSettingsPull.Name = "radDrpSettingsPull"
        Me.radDrpSettingsPull.Size = New System.Drawing.Size(56, 17)
        Me.radDrpSettingsPull.TabIndex = 4
        Me.radDrpSettingsPull.TabStop = True
        Me.radDrpSettingsPull.Text = "PULL"
        Me.radDrpSettingsPull.UseVisualStyleBackColor = True
        '
        'radDrpSettingsPush
        '
        Me.radDrpSettingsPush.AutoSize = True
        Me.radDrpSettingsPush.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.radDrpSettingsPush.Location = New System.Drawing.Point(13, 56)
        Me.radDrpSettingsPush.Name = "radDrpSettingsPush"
        Me.radDrpSettingsPush.Size = New System.Drawing.Size(59, 17)
        Me.radDrpSettingsPush.TabIndex = 3
        Me.radDrpSettingsPush.Text = "PUSH"
        Me.radDrpSettingsPush.UseVisualStyleBackColor = True
        '
        'tabRuleSettings
        '
        Me.tabRuleSettings.Controls.Add(Me.chkEnabled)
        Me.tabRuleSettings.Controls.Add(Me.lblDrpRuleScheduleDest)
        Me.tabRuleSettings.Controls.Add(Me.Label1)
        Me.tabRuleSettings.Controls.Add(Me.radDrpRuleSettingsDiff)
        Me.tabRuleSettings.Controls.Add(Me.radDrpRuleSettingsLog)
        Me.tabRuleSettings.Controls.Add(Me.radDrpRuleSettingsFull)
        Me.tabRuleSettings.Controls.Add(Me.btnDrpRuleSchedule)
        Me.tabRuleSettings.Controls.Add(Me.lblDrpRuleScheduleTitle)
        Me.tabRuleSettings.Controls.Add(Me.txtDrpRuleSchedule)
        Me.tabRuleSettings.Controls.Add(Me.txtDrpRuleName)
        Me.tabRuleSettings.Controls.Add(Me.lblDrpRuleNameTitle)
        Me.tabRuleSettings.Controls.Add(Me.lblRuleSettingsDesc)
        Me.tabRuleSettings.Location = New System.Drawing.Point(4, 25)
        Me.tabRuleSettings.Name = "tabRuleSettings"
        Me.tabRuleSettings.Padding = New System.Windows.Forms.Padding(10)
        Me.tabRuleSettings.Size = New System.Drawing.Size(466, 252)
        Me.tabRuleSettings.TabIndex = 2
        Me.tabRuleSettings.Text = "Rule Settings"
        Me.tabRuleSettings.UseVisualStyleBackColor = True
        '
        'chkEnabled
        '
        Me.chkEnabled.AutoSize = True
        Me.chkEnabled.Checked = True
        Me.chkEnabled.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkEnabled.Location = New System.Drawing.Point(144, 59)
        Me.chkEnabled.Name = "chkEnabled"
        Me.chkEnabled.Size = New System.Drawing.Size(65, 17)
        Me.chkEnabled.TabIndex = 35
        Me.chkEnabled.Text = "Enabled"
        Me.chkEnabled.UseVisualStyleBackColor = True
        '
        'lblDrpRuleScheduleDest
        '
        Me.lblDrpRuleScheduleDest.AutoSize = True
        Me.lblDrpRuleScheduleDest.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.lblDrpRuleScheduleDest.ForeColor = System.Drawing.Color.DarkGray
        Me.lblDrpRuleScheduleDest.Location = New System.Drawing.Point(13, 98)
        Me.lblDrpRuleScheduleDest.Name = "lblDrpRuleScheduleDest"
        Me.lblDrpRuleScheduleDest.Size = New System.Drawing.Size(125, 13)
        Me.lblDrpRuleScheduleDest.TabIndex = 34
        Me.lblDrpRuleScheduleDest.Text = "On the destination server"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.Label1.Location = New System.Drawing.Point(13, 131)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(111, 13)
        Me.Label1.TabIndex = 33
        Me.Label1.Text = "DRP backup type:"
        '
        'radDrpRuleSettingsDiff
        '
        Me.radDrpRuleSettingsDiff.AutoSize = True
        Me.radDrpRuleSettingsDiff.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.radDrpRuleSettingsDiff.Location = New System.Drawing.Point(144, 177)
        Me.radDrpRuleSettingsDiff.Name = "radDrpRuleSettingsDiff"
        Me.radDrpRuleSettingsDiff.Size = New System.Drawing.Size(161, 17)
        Me.radDrpRuleSettingsDiff.TabIndex = 32
        Me.radDrpRuleSettingsDiff.Text = "Differential database backup"
        Me.radDrpRuleSettingsDiff.UseVisualStyleBackColor = True
        '
        'radDrpRuleSettingsLog
        '
        Me.radDrpRuleSettingsLog.AutoSize = True
        Me.radDrpRuleSettingsLog.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.radDrpRuleSettingsLog.Location = New System.Drawing.Point(144, 154)
        Me.radDrpRuleSettingsLog.Name = "radDrpRuleSettingsLog"
        Me.radDrpRuleSettingsLog.Size = New System.Drawing.Size(137, 17)
        Me.radDrpRuleSettingsLog.TabIndex = 31
        Me.radDrpRuleSettingsLog.Text = "Transaction log backup"
        Me.radDrpRuleSettingsLog.UseVisualStyleBackColor = True
        '
        'radDrpRuleSettingsFull
        '
        Me.radDrpRuleSettingsFull.AutoSize = True
        Me.radDrpRuleSettingsFull.Checked = True
        Me.radDrpRuleSettingsFull.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.radDrpRuleSettingsFull.Location = New System.Drawing.Point(144, 131)
        Me.radDrpRuleSettingsFull.Name = "radDrpRuleSettingsFull"
        Me.radDrpRuleSettingsFull.Size = New System.Drawing.Size(127, 17)
        Me.radDrpRuleSettingsFull.TabIndex = 30
        Me.radDrpRuleSettingsFull.TabStop = True
        Me.radDrpRuleSettingsFull.Text = "Full database backup"
        Me.radDrpRuleSettingsFull.UseVisualStyleBackColor = True
        '
        'btnDrpRuleSchedule
        '
        Me.btnDrpRuleSchedule.Location = New System.Drawing.Point(429, 81)
        Me.btnDrpRuleSchedule.Name = "btnDrpRuleSchedule"
        Me.btnDrpRuleSchedule.Size = New System.Drawing.Size(24, 20)
        Me.btnDrpRuleSchedule.TabIndex = 29
        Me.btnDrpRuleSchedule.Text = "..."
        Me.btnDrpRuleSchedule.UseVisualStyleBackColor = True
        '
        'lblDrpRuleScheduleTitle
        '
        Me.lblDrpRuleScheduleTitle.AutoSize = True
        Me.lblDrpRuleScheduleTitle.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.lblDrpRuleScheduleTitle.Location = New System.Drawing.Point(13, 85)
        Me.lblDrpRuleScheduleTitle.Name = "lblDrpRuleScheduleTitle"
        Me.lblDrpRuleScheduleTitle.Size = New System.Drawing.Size(117, 13)
        Me.lblDrpRuleScheduleTitle.TabIndex = 28
        Me.lblDrpRuleScheduleTitle.Text = "DRP rule schedule:"
        '
        'txtDrpRuleSchedule
        '
        Me.txtDrpRuleSchedule.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.txtDrpRuleSchedule.Location = New System.Drawing.Point(144, 82)
        Me.txtDrpRuleSchedule.Multiline = True
        Me.txtDrpRuleSchedule.Name = "txtDrpRuleSchedule"
        Me.txtDrpRuleSchedule.ReadOnly = True
        Me.txtDrpRuleSchedule.Size = New System.Drawing.Size(279, 41)
        Me.txtDrpRuleSchedule.TabIndex = 27
        '
        'txtDrpRuleName
        '
        Me.txtDrpRuleName.Location = New System.Drawing.Point(144, 33)
        Me.txtDrpRuleName.Name = "txtDrpRuleName"
        Me.txtDrpRuleName.Size = New System.Drawing.Size(309, 20)
        Me.txtDrpRuleName.TabIndex = 22
        '
        'lblDrpRuleNameTitle
        '
        Me.lblDrpRuleNameTitle.AutoSize = True
        Me.lblDrpRuleNameTitle.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.lblDrpRuleNameTitle.Location = New System.Drawing.Point(13, 36)
        Me.lblDrpRuleNameTitle.Name = "lblDrpRuleNameTitle"
        Me.lblDrpRuleNameTitle.Size = New System.Drawing.Size(96, 13)
        Me.lblDrpRuleNameTitle.TabIndex = 17
        Me.lblDrpRuleNameTitle.Text = "DRP rule name:"
        '
        'lblRuleSettingsDesc
        '
        Me.lblRuleSettingsDesc.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblRuleSettingsDesc.Location = New System.Drawing.Point(10, 10)
        Me.lblRuleSettingsDesc.Name = "lblRuleSettingsDesc"
        Me.lblRuleSettingsDesc.Size = New System.Drawing.Size(446, 20)
        Me.lblRuleSettingsDesc.TabIndex = 16
        Me.lblRuleSettingsDesc.Text = "Specify the rule name, schedule and the type of backup this DRP rule is based on." & _
            ""
        '
        'tabDestinationServers
        '
        Me.tabDestinationServers.Controls.Add(Me.lblWarning)
        Me.tabDestinationServers.Controls.Add(Me.radUseSourceDatabaseNameWithSuffix)
        Me.tabDestinationServers.Controls.Add(Me.radUseSourceDatabaseNameOnly)
        Me.tabDestinationServers.Controls.Add(Me.picLoadingServers)
        Me.tabDestinationServers.Controls.Add(Me.txtDestinationNameSuffix)
        Me.tabDestinationServers.Controls.Add(Me.lblDestinationServerCount)
        Me.tabDestinationServers.Controls.Add(Me.lstDestinationServer)
        Me.tabDestinationServers.Controls.Add(Me.lblDestinationServerTitle)
        Me.tabDestinationServers.Controls.Add(Me.lblDestinationServerDesc)
        Me.tabDestinationServers.Location = New System.Drawing.Point(4, 25)
        Me.tabDestinationServers.Name = "tabDestinationServers"
        Me.tabDestinationServers.Padding = New System.Windows.Forms.Padding(10)
        Me.tabDestinationServers.Size = New System.Drawing.Size(466, 252)
        Me.tabDestinationServers.TabIndex = 7
        Me.tabDestinationServers.Text = "Destination Servers"
        Me.tabDestinationServers.UseVisualStyleBackColor = True
        '
        'lblWarning
        '
        Me.lblWarning.ForeColor = System.Drawing.Color.Red
        Me.lblWarning.Location = New System.Drawing.Point(13, 97)
        Me.lblWarning.Name = "lblWarning"
        Me.lblWarning.Size = New System.Drawing.Size(141, 86)
        Me.lblWarning.TabIndex = 25
        Me.lblWarning.Text = "Some of the source databases already exist in the marked destination servers, plea" & _
            "se add a suffix to the destination database name."
        Me.lblWarning.Visible = False
        '
        'radUseSourceDatabaseNameWithSuffix
        '
        Me.radUseSourceDatabaseNameWithSuffix.AutoSize = True
        Me.radUseSourceDatabaseNameWithSuffix.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.radUseSourceDatabaseNameWithSuffix.Location = New System.Drawing.Point(16, 212)
        Me.radUseSourceDatabaseNameWithSuffix.Name = "radUseSourceDatabaseNameWithSuffix"
        Me.radUseSourceDatabaseNameWithSuffix.Size = New System.Drawing.Size(244, 17)
        Me.radUseSourceDatabaseNameWithSuffix.TabIndex = 24
        Me.radUseSourceDatabaseNameWithSuffix.Text = "Use source database name with suffix:"
        Me.radUseSourceDatabaseNameWithSuffix.UseVisualStyleBackColor = True
        '
        'radUseSourceDatabaseNameOnly
        '
        Me.radUseSourceDatabaseNameOnly.AutoSize = True
        Me.radUseSourceDatabaseNameOnly.Checked = True
        Me.radUseSourceDatabaseNameOnly.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.radUseSourceDatabaseNameOnly.Location = New System.Drawing.Point(16, 189)
        Me.radUseSourceDatabaseNameOnly.Name = "radUseSourceDatabaseNameOnly"
        Me.radUseSourceDatabaseNameOnly.Size = New System.Drawing.Size(342, 17)
        Me.radUseSourceDatabaseNameOnly.TabIndex = 23
        Me.radUseSourceDatabaseNameOnly.TabStop = True
        Me.radUseSourceDatabaseNameOnly.Text = "Use source database name for the destination database"
        Me.radUseSourceDatabaseNameOnly.UseVisualStyleBackColor = True
        '
        'picLoadingServers
        '
        Me.picLoadingServers.BackColor = System.Drawing.Color.White
        Me.picLoadingServers.Image = CType(resources.GetObject("picLoadingServers.Image"), System.Drawing.Image)
        Me.picLoadingServers.Location = New System.Drawing.Point(164, 62)
        Me.picLoadingServers.Name = "picLoadingServers"
        Me.picLoadingServers.Size = New System.Drawing.Size(48, 48)
        Me.picLoadingServers.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.picLoadingServers.TabIndex = 22
        Me.picLoadingServers.TabStop = False
        Me.picLoadingServers.Visible = False
        '
        'txtDestinationNameSuffix
        '
        Me.txtDestinationNameSuffix.Location = New System.Drawing.Point(266, 211)
        Me.txtDestinationNameSuffix.Name = "txtDestinationNameSuffix"
        Me.txtDestinationNameSuffix.Size = New System.Drawing.Size(187, 20)
        Me.txtDestinationNameSuffix.TabIndex = 21
        '
        'lblDestinationServerCount
        '
        Me.lblDestinationServerCount.AutoSize = True
        Me.lblDestinationServerCount.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.lblDestinationServerCount.ForeColor = System.Drawing.Color.DarkGray
        Me.lblDestinationServerCount.Location = New System.Drawing.Point(22, 73)
        Me.lblDestinationServerCount.Name = "lblDestinationServerCount"
        Me.lblDestinationServerCount.Size = New System.Drawing.Size(62, 13)
        Me.lblDestinationServerCount.TabIndex = 19
        Me.lblDestinationServerCount.Text = "(0 selected)"
        '
        'lstDestinationServer
        '
        Me.lstDestinationServer.CheckBoxes = True
        Me.lstDestinationServer.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.clmServerStatus, Me.clmServerName})
        Me.lstDestinationServer.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.None
        Me.lstDestinationServer.Location = New System.Drawing.Point(162, 60)
        Me.lstDestinationServer.Name = "lstDestinationServer"
        Me.lstDestinationServer.Size = New System.Drawing.Size(291, 123)
        Me.lstDestinationServer.TabIndex = 18
        Me.lstDestinationServer.UseCompatibleStateImageBehavior = False
        Me.lstDestinationServer.View = System.Windows.Forms.View.Details
        '
        'clmServerStatus
        '
        Me.clmServerStatus.Text = ""
        Me.clmServerStatus.Width = 22
        '
        'clmServerName
        '
        Me.clmServerName.Text = ""
        '
        'lblDestinationServerTitle
        '
        Me.lblDestinationServerTitle.AutoSize = True
        Me.lblDestinationServerTitle.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.lblDestinationServerTitle.Location = New System.Drawing.Point(13, 60)
        Me.lblDestinationServerTitle.Name = "lblDestinationServerTitle"
        Me.lblDestinationServerTitle.Size = New System.Drawing.Size(128, 13)
        Me.lblDestinationServerTitle.TabIndex = 17
        Me.lblDestinationServerTitle.Text = "Destination server(s):"
        '
        'lblDestinationServerDesc
        '
        Me.lblDestinationServerDesc.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblDestinationServerDesc.Location = New System.Drawing.Point(10, 10)
        Me.lblDestinationServerDesc.Name = "lblDestinationServerDesc"
        Me.lblDestinationServerDesc.Size = New System.Drawing.Size(446, 47)
        Me.lblDestinationServerDesc.TabIndex = 4
        Me.lblDestinationServerDesc.Text = "Set one or more destination servers to hold the restored database, the destinatio" & _
            "n database name will be the same as the source but you may add a suffix to it."
        '
        'tabBackupSettingsPull
        '
        Me.tabBackupSettingsPull.Controls.Add(Me.dgBackupSettingsPullManualLocation)
        Me.tabBackupSettingsPull.Controls.Add(Me.lblBackupSettingsPullDesc)
        Me.tabBackupSettingsPull.Location = New System.Drawing.Point(4, 25)
        Me.tabBackupSettingsPull.Name = "tabBackupSettingsPull"
        Me.tabBackupSettingsPull.Padding = New System.Windows.Forms.Padding(10)
        Me.tabBackupSettingsPull.Size = New System.Drawing.Size(466, 252)
        Me.tabBackupSettingsPull.TabIndex = 8
        Me.tabBackupSettingsPull.Text = "Backup Settings"
        Me.tabBackupSettingsPull.UseVisualStyleBackColor = True
        '
        'dgBackupSettingsPullManualLocation
        '
        Me.dgBackupSettingsPullManualLocation.AllowUserToAddRows = False
        Me.dgBackupSettingsPullManualLocation.AllowUserToDeleteRows = False
        Me.dgBackupSettingsPullManualLocation.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgBackupSettingsPullManualLocation.Location = New System.Drawing.Point(13, 69)
        Me.dgBackupSettingsPullManualLocation.Name = "dgBackupSettingsPullManualLocation"
        Me.dgBackupSettingsPullManualLocation.Size = New System.Drawing.Size(440, 170)
        Me.dgBackupSettingsPullManualLocation.TabIndex = 20
        '
        'lblBackupSettingsPullDesc
        '
        Me.lblBackupSettingsPullDesc.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblBackupSettingsPullDesc.Location = New System.Drawing.Point(10, 10)
        Me.lblBackupSettingsPullDesc.Name = "lblBackupSettingsPullDesc"
        Me.lblBackupSettingsPullDesc.Size = New System.Drawing.Size(446, 56)
        Me.lblBackupSettingsPullDesc.TabIndex = 17
        Me.lblBackupSettingsPullDesc.Text = resources.GetString("lblBackupSettingsPullDesc.Text")
        '
        'tabBackupSettingsPush
        '
        Me.tabBackupSettingsPush.Controls.Add(Me.lblForceBackupExpirationDays)
        Me.tabBackupSettingsPush.Controls.Add(Me.numForceBackupExpiration)
        Me.tabBackupSettingsPush.Controls.Add(Me.lblForceBackupExpirationTitle)
        Me.tabBackupSettingsPush.Controls.Add(Me.btnForceBackupLocation)
        Me.tabBackupSettingsPush.Controls.Add(Me.txtForceBackupLocation)
        Me.tabBackupSettingsPush.Controls.Add(Me.lblForceBackupLocationTitle)
        Me.tabBackupSettingsPush.Controls.Add(Me.radBackupSettingsPushForceAlways)
        Me.tabBackupSettingsPush.Controls.Add(Me.radBackupSettingsPushForceIfNeeded)
        Me.tabBackupSettingsPush.Controls.Add(Me.chkInitiateFullBackupIfNeeded)
        Me.tabBackupSettingsPush.Controls.Add(Me.radBackupSettingsPushExisting)
        Me.tabBackupSettingsPush.Controls.Add(Me.lblBackupSettingsPushDesc)
        Me.tabBackupSettingsPush.Location = New System.Drawing.Point(4, 25)
        Me.tabBackupSettingsPush.Name = "tabBackupSettingsPush"
        Me.tabBackupSettingsPush.Padding = New System.Windows.Forms.Padding(10)
        Me.tabBackupSettingsPush.Size = New System.Drawing.Size(466, 252)
        Me.tabBackupSettingsPush.TabIndex = 9
        Me.tabBackupSettingsPush.Text = "Backup Settings"
        Me.tabBackupSettingsPush.UseVisualStyleBackColor = True
        '
        'lblForceBackupExpirationDays
        '
        Me.lblForceBackupExpirationDays.AutoSize = True
        Me.lblForceBackupExpirationDays.Location = New System.Drawing.Point(209, 157)
        Me.lblForceBackupExpirationDays.Name = "lblForceBackupExpirationDays"
        Me.lblForceBackupExpirationDays.Size = New System.Drawing.Size(29, 13)
        Me.lblForceBackupExpirationDays.TabIndex = 44
        Me.lblForceBackupExpirationDays.Text = "days"
        '
        'numForceBackupExpiration
        '
        Me.numForceBackupExpiration.Location = New System.Drawing.Point(159, 155)
        Me.numForceBackupExpiration.Maximum = New Decimal(New Integer() {365, 0, 0, 0})
        Me.numForceBackupExpiration.Name = "numForceBackupExpiration"
        Me.numForceBackupExpiration.Size = New System.Drawing.Size(44, 20)
        Me.numForceBackupExpiration.TabIndex = 43
        Me.numForceBackupExpiration.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.numForceBackupExpiration.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'lblForceBackupExpirationTitle
        '
        Me.lblForceBackupExpirationTitle.AutoSize = True
        Me.lblForceBackupExpirationTitle.Location = New System.Drawing.Point(29, 157)
        Me.lblForceBackupExpirationTitle.Name = "lblForceBackupExpirationTitle"
        Me.lblForceBackupExpirationTitle.Size = New System.Drawing.Size(124, 13)
        Me.lblForceBackupExpirationTitle.TabIndex = 42
        Me.lblForceBackupExpirationTitle.Text = "Force backup expiration:"
        '
        'btnForceBackupLocation
        '
        Me.btnForceBackupLocation.Location = New System.Drawing.Point(429, 129)
        Me.btnForceBackupLocation.Name = "btnForceBackupLocation"
        Me.btnForceBackupLocation.Size = New System.Drawing.Size(24, 20)
        Me.btnForceBackupLocation.TabIndex = 41
        Me.btnForceBackupLocation.Text = "..."
        Me.btnForceBackupLocation.UseVisualStyleBackColor = True
        '
        'txtForceBackupLocation
        '
        Me.txtForceBackupLocation.Location = New System.Drawing.Point(159, 129)
        Me.txtForceBackupLocation.Name = "txtForceBackupLocation"
        Me.txtForceBackupLocation.Size = New System.Drawing.Size(264, 20)
        Me.txtForceBackupLocation.TabIndex = 40
        '
        'lblForceBackupLocationTitle
        '
        Me.lblForceBackupLocationTitle.AutoSize = True
        Me.lblForceBackupLocationTitle.Location = New System.Drawing.Point(29, 132)
        Me.lblForceBackupLocationTitle.Name = "lblForceBackupLocationTitle"
        Me.lblForceBackupLocationTitle.Size = New System.Drawing.Size(116, 13)
        Me.lblForceBackupLocationTitle.TabIndex = 39
        Me.lblForceBackupLocationTitle.Text = "Force backup location:"
        '
        'radBackupSettingsPushForceAlways
        '
        Me.radBackupSettingsPushForceAlways.AutoSize = True
        Me.radBackupSettingsPushForceAlways.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.radBackupSettingsPushForceAlways.Location = New System.Drawing.Point(13, 106)
        Me.radBackupSettingsPushForceAlways.Name = "radBackupSettingsPushForceAlways"
        Me.radBackupSettingsPushForceAlways.Size = New System.Drawing.Size(315, 17)
        Me.radBackupSettingsPushForceAlways.TabIndex = 38
        Me.radBackupSettingsPushForceAlways.Text = "Always force a backup execution for this DRP rule."
        Me.radBackupSettingsPushForceAlways.UseVisualStyleBackColor = True
        '
        'radBackupSettingsPushForceIfNeeded
        '
        Me.radBackupSettingsPushForceIfNeeded.AutoSize = True
        Me.radBackupSettingsPushForceIfNeeded.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.radBackupSettingsPushForceIfNeeded.Location = New System.Drawing.Point(13, 83)
        Me.radBackupSettingsPushForceIfNeeded.Name = "radBackupSettingsPushForceIfNeeded"
        Me.radBackupSettingsPushForceIfNeeded.Size = New System.Drawing.Size(276, 17)
        Me.radBackupSettingsPushForceIfNeeded.TabIndex = 37
        Me.radBackupSettingsPushForceIfNeeded.Text = "Force a source backup execution if needed."
        Me.radBackupSettingsPushForceIfNeeded.UseVisualStyleBackColor = True
        '
        'chkInitiateFullBackupIfNeeded
        '
        Me.chkInitiateFullBackupIfNeeded.AutoSize = True
        Me.chkInitiateFullBackupIfNeeded.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.chkInitiateFullBackupIfNeeded.Location = New System.Drawing.Point(13, 181)
        Me.chkInitiateFullBackupIfNeeded.Name = "chkInitiateFullBackupIfNeeded"
        Me.chkInitiateFullBackupIfNeeded.Size = New System.Drawing.Size(322, 17)
        Me.chkInitiateFullBackupIfNeeded.TabIndex = 36
        Me.chkInitiateFullBackupIfNeeded.Text = "Execute a FULL source database backup if needed."
        Me.chkInitiateFullBackupIfNeeded.UseVisualStyleBackColor = True
        '
        'radBackupSettingsPushExisting
        '
        Me.radBackupSettingsPushExisting.AutoSize = True
        Me.radBackupSettingsPushExisting.Checked = True
        Me.radBackupSettingsPushExisting.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.radBackupSettingsPushExisting.Location = New System.Drawing.Point(13, 60)
        Me.radBackupSettingsPushExisting.Name = "radBackupSettingsPushExisting"
        Me.radBackupSettingsPushExisting.Size = New System.Drawing.Size(292, 17)
        Me.radBackupSettingsPushExisting.TabIndex = 19
        Me.radBackupSettingsPushExisting.TabStop = True
        Me.radBackupSettingsPushExisting.Text = "Use only existing backup sets for this DRP rule"
        Me.radBackupSettingsPushExisting.UseVisualStyleBackColor = True
        '
        'lblBackupSettingsPushDesc
        '
        Me.lblBackupSettingsPushDesc.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblBackupSettingsPushDesc.Location = New System.Drawing.Point(10, 10)
        Me.lblBackupSettingsPushDesc.Name = "lblBackupSettingsPushDesc"
        Me.lblBackupSettingsPushDesc.Size = New System.Drawing.Size(446, 47)
        Me.lblBackupSettingsPushDesc.TabIndex = 18
        Me.lblBackupSettingsPushDesc.Text = resources.GetString("lblBackupSettingsPushDesc.Text")
        '
        'tabSummary
        '
        Me.tabSummary.Controls.Add(Me.HtmlWindow1)
        Me.tabSummary.Location = New System.Drawing.Point(4, 25)
        Me.tabSummary.Name = "tabSummary"
        Me.tabSummary.Padding = New System.Windows.Forms.Padding(10)
        Me.tabSummary.Size = New System.Drawing.Size(466, 252)
        Me.tabSummary.TabIndex = 10
        Me.tabSummary.Text = "Summary"
        Me.tabSummary.UseVisualStyleBackColor = True
        '
        'HtmlWindow1
        '
        Me.HtmlWindow1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.HtmlWindow1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.HtmlWindow1.Location = New System.Drawing.Point(10, 10)
        Me.HtmlWindow1.Name = "HtmlWindow1"
        Me.HtmlWindow1.Size = New System.Drawing.Size(446, 232)
        Me.HtmlWindow1.TabIndex = 6
        Me.HtmlWindow1.Text = Nothing
        '
        'ezmsDrpRuleWizard
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.ClientSize = New System.Drawing.Size(614, 384)
        Me.DialogIcon = CType(resources.GetObject("$this.DialogIcon"), System.Drawing.Image)
        Me.Name = "ezmsDrpRuleWizard"
        Me.Title = "Disaster Recovery Rule"
        Me.tabControl1.ResumeLayout(False)
        CType(Me.pictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabSourceDatabases.ResumeLayout(False)
        Me.tabSourceDatabases.PerformLayout()
        CType(Me.picLoadingDatabases, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabDrpSettings.ResumeLayout(False)
        Me.tabDrpSettings.PerformLayout()
        CType(Me.picDrpSettings, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabRuleSettings.ResumeLayout(False)
        Me.tabRuleSettings.PerformLayout()
        Me.tabDestinationServers.ResumeLayout(False)
        Me.tabDestinationServers.PerformLayout()
        CType(Me.picLoadingServers, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabBackupSettingsPull.ResumeLayout(False)
        CType(Me.dgBackupSettingsPullManualLocation, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabBackupSettingsPush.ResumeLayout(False)
        Me.tabBackupSettingsPush.PerformLayout()
        CType(Me.numForceBackupExpiration, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabSummary.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents tabSourceDatabases As System.Windows.Forms.TabPage
    Friend WithEvents tabDrpSettings As System.Windows.Forms.TabPage
    Friend WithEvents tabRuleSettings As System.Windows.Forms.TabPage
    Friend WithEvents cmbSourceServer As System.Windows.Forms.ComboBox
    Friend WithEvents lblSourceServerTitle As System.Windows.Forms.Label
    Friend WithEvents lstSourceDatabase As ListView
    Friend WithEvents clmDatabaseStatus As System.Windows.Forms.ColumnHeader
    Friend WithEvents clmDatabaseName As System.Windows.Forms.ColumnHeader
    Friend WithEvents lblSourceDatabaseTitle As System.Windows.Forms.Label
    Friend WithEvents lblSourceDatabaseCount As System.Windows.Forms.Label
    Friend WithEvents radDrpSettingsPull As System.Windows.Forms.RadioButton
    Friend WithEvents radDrpSettingsPush As System.Windows.Forms.RadioButton
    Friend WithEvents picDrpSettings As System.Windows.Forms.PictureBox
    Friend WithEvents tabDestinationServers As System.Windows.Forms.TabPage
    Friend WithEvents lblDestinationServerDesc As System.Windows.Forms.Label
    Friend WithEvents lblSourceDatabasesDesc As System.Windows.Forms.Label
    Friend WithEvents txtDestinationNameSuffix As System.Windows.Forms.TextBox
    Friend WithEvents lblDestinationServerCount As System.Windows.Forms.Label
    Friend WithEvents lstDestinationServer As ListView
    Friend WithEvents clmServerStatus As System.Windows.Forms.ColumnHeader
    Friend WithEvents clmServerName As System.Windows.Forms.ColumnHeader
    Friend WithEvents lblDestinationServerTitle As System.Windows.Forms.Label
    Friend WithEvents lblDrpSettingsDesc As System.Windows.Forms.Label
    Friend WithEvents txtDrpRuleName As System.Windows.Forms.TextBox
    Friend WithEvents lblDrpRuleNameTitle As System.Windows.Forms.Label
    Friend WithEvents lblRuleSettingsDesc As System.Windows.Forms.Label
    Friend WithEvents txtDrpRuleSchedule As System.Windows.Forms.TextBox
    Friend WithEvents lblDrpRuleScheduleTitle As System.Windows.Forms.Label
    Friend WithEvents btnDrpRuleSchedule As System.Windows.Forms.Button
    Friend WithEvents radDrpRuleSettingsDiff As System.Windows.Forms.RadioButton
    Friend WithEvents radDrpRuleSettingsLog As System.Windows.Forms.RadioButton
    Friend WithEvents radDrpRuleSettingsFull As System.Windows.Forms.RadioButton
    Friend WithEvents tabBackupSettingsPull As System.Windows.Forms.TabPage
    Friend WithEvents lblBackupSettingsPullDesc As System.Windows.Forms.Label
    Friend WithEvents tabBackupSettingsPush As System.Windows.Forms.TabPage
    Friend WithEvents dgBackupSettingsPullManualLocation As System.Windows.Forms.DataGridView
    Friend WithEvents lblBackupSettingsPushDesc As System.Windows.Forms.Label
    Friend WithEvents radBackupSettingsPushExisting As System.Windows.Forms.RadioButton
    Friend WithEvents chkInitiateFullBackupIfNeeded As System.Windows.Forms.CheckBox
    Friend WithEvents radBackupSettingsPushForceIfNeeded As System.Windows.Forms.RadioButton
    Friend WithEvents radBackupSettingsPushForceAlways As System.Windows.Forms.RadioButton
    Friend WithEvents lblForceBackupLocationTitle As System.Windows.Forms.Label
    Friend WithEvents txtForceBackupLocation As System.Windows.Forms.TextBox
    Friend WithEvents btnForceBackupLocation As System.Windows.Forms.Button
    Friend WithEvents lblForceBackupExpirationTitle As System.Windows.Forms.Label
    Friend WithEvents numForceBackupExpiration As System.Windows.Forms.NumericUpDown
    Friend WithEvents lblForceBackupExpirationDays As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents picLoadingDatabases As System.Windows.Forms.PictureBox
    Friend WithEvents picLoadingServers As System.Windows.Forms.PictureBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents radUseSourceDatabaseNameOnly As System.Windows.Forms.RadioButton
    Friend WithEvents radUseSourceDatabaseNameWithSuffix As System.Windows.Forms.RadioButton
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents tabSummary As System.Windows.Forms.TabPage
    Friend WithEvents HtmlWindow1 As HTMLayout.HtmlWindow
    Friend WithEvents lblDrpRuleScheduleDest As System.Windows.Forms.Label
    Friend WithEvents chkEnabled As System.Windows.Forms.CheckBox
    Friend WithEvents lblWarning As System.Windows.Forms.Label

End Class
