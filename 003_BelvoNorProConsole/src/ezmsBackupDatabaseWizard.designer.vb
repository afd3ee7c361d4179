<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ezmsBackupDatabaseWizard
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
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ezmsBackupDatabaseWizard))
        Me.radBackupLocationDefault = New System.Windows.Forms.RadioButton
        Me.radBackupLocationManual = New System.Windows.Forms.RadioButton
        Me.txtBackupLocation = New System.Windows.Forms.TextBox
        Me.btnBackupLocationBrowse = New System.Windows.Forms.Button
        Me.TabLocation = New System.Windows.Forms.TabPage
        Me.grpDescription = New System.Windows.Forms.GroupBox
        Me.txtDescription = New System.Windows.Forms.TextBox
        Me.lblDescriptionTitle = New System.Windows.Forms.Label
        Me.grpAdditionalBackupLocation = New System.Windows.Forms.GroupBox
        Me.chkBackupLocationCopy = New System.Windows.Forms.CheckBox
        Me.txtBackupLocationCopy = New System.Windows.Forms.TextBox
        Me.cmbBackupLocationFtp = New System.Windows.Forms.ComboBox
        Me.btnBackupLocationCopyBrowse = New System.Windows.Forms.Button
        Me.btnBackupLocationFtpConfigure = New System.Windows.Forms.Button
        Me.chkBackupLocationFtp = New System.Windows.Forms.CheckBox
        Me.grpPrimaryBackupLocation = New System.Windows.Forms.GroupBox
        Me.radBackupToTsm = New System.Windows.Forms.RadioButton
        Me.TabBackup = New System.Windows.Forms.TabPage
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
        Me.lblEncryptionKeyConfirmImage = New System.Windows.Forms.Label
        Me.trcCompressionLevel = New System.Windows.Forms.TrackBar
        Me.lblCompressionLevelTitle = New System.Windows.Forms.Label
        Me.lblConfirmIndication = New System.Windows.Forms.Label
        Me.lblEncryptionKeyStrengthTitle = New System.Windows.Forms.Label
        Me.lblEncryptionKeyStrength = New System.Windows.Forms.Label
        Me.chkUseCompression = New System.Windows.Forms.CheckBox
        Me.ProgressBar_Encryption = New System.Windows.Forms.ProgressBar
        Me.chkUseEncryption = New System.Windows.Forms.CheckBox
        Me.lblEncryptionKeyTitle = New System.Windows.Forms.Label
        Me.txtEncryptionKey = New System.Windows.Forms.TextBox
        Me.txtEncryptionKeyConfirm = New System.Windows.Forms.TextBox
        Me.lblEncryptionKeyConfirmTitle = New System.Windows.Forms.Label
        Me.TabSummary = New System.Windows.Forms.TabPage
        Me.HtmlWindow1 = New HTMLayout.HtmlWindow
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.ToolTip2 = New System.Windows.Forms.ToolTip(Me.components)
        Me.lnkEditDefaultLocation = New System.Windows.Forms.LinkLabel
        Me.tabControl1.SuspendLayout()
        CType(Me.pictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabLocation.SuspendLayout()
        Me.grpDescription.SuspendLayout()
        Me.grpAdditionalBackupLocation.SuspendLayout()
        Me.grpPrimaryBackupLocation.SuspendLayout()
        Me.TabBackup.SuspendLayout()
        Me.grpTsmOptions.SuspendLayout()
        Me.grpBackupExpiration.SuspendLayout()
        CType(Me.numExpiration, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpVirtualDeviceOptions.SuspendLayout()
        CType(Me.numBackupThreads, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.trcCompressionLevel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabSummary.SuspendLayout()
        Me.SuspendLayout()
        '
        'tabControl1
        '
        Me.tabControl1.Controls.Add(Me.TabLocation)
        Me.tabControl1.Controls.Add(Me.TabBackup)
        Me.tabControl1.Controls.Add(Me.TabSummary)
        '
        'pictureBox1
        '
        Me.pictureBox1.Image = CType(resources.GetObject("pictureBox1.Image"), System.Drawing.Image)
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
        'txtBackupLocation
        '
        Me.txtBackupLocation.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtBackupLocation.Enabled = False
        Me.txtBackupLocation.Location = New System.Drawing.Point(115, 38)
        Me.txtBackupLocation.Name = "txtBackupLocation"
        Me.txtBackupLocation.Size = New System.Drawing.Size(307, 20)
        Me.txtBackupLocation.TabIndex = 4
        '
        'btnBackupLocationBrowse
        '
        Me.btnBackupLocationBrowse.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnBackupLocationBrowse.Enabled = False
        Me.btnBackupLocationBrowse.Location = New System.Drawing.Point(428, 38)
        Me.btnBackupLocationBrowse.Name = "btnBackupLocationBrowse"
        Me.btnBackupLocationBrowse.Size = New System.Drawing.Size(26, 20)
        Me.btnBackupLocationBrowse.TabIndex = 5
        Me.btnBackupLocationBrowse.Text = "..."
        Me.btnBackupLocationBrowse.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btnBackupLocationBrowse.UseVisualStyleBackColor = True
        '
        'TabLocation
        '
        Me.TabLocation.Controls.Add(Me.grpDescription)
        Me.TabLocation.Controls.Add(Me.grpAdditionalBackupLocation)
        Me.TabLocation.Controls.Add(Me.grpPrimaryBackupLocation)
        Me.TabLocation.Location = New System.Drawing.Point(4, 25)
        Me.TabLocation.Name = "TabLocation"
        Me.TabLocation.Padding = New System.Windows.Forms.Padding(3)
        Me.TabLocation.Size = New System.Drawing.Size(466, 252)
        Me.TabLocation.TabIndex = 0
        Me.TabLocation.Text = "Backup location"
        Me.TabLocation.UseVisualStyleBackColor = True
        '
        'grpDescription
        '
        Me.grpDescription.Controls.Add(Me.txtDescription)
        Me.grpDescription.Controls.Add(Me.lblDescriptionTitle)
        Me.grpDescription.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grpDescription.Location = New System.Drawing.Point(3, 161)
        Me.grpDescription.Name = "grpDescription"
        Me.grpDescription.Size = New System.Drawing.Size(460, 88)
        Me.grpDescription.TabIndex = 43
        Me.grpDescription.TabStop = False
        Me.grpDescription.Text = "Backup Description"
        '
        'txtDescription
        '
        Me.txtDescription.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtDescription.Location = New System.Drawing.Point(3, 33)
        Me.txtDescription.Multiline = True
        Me.txtDescription.Name = "txtDescription"
        Me.txtDescription.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtDescription.Size = New System.Drawing.Size(454, 52)
        Me.txtDescription.TabIndex = 0
        '
        'lblDescriptionTitle
        '
        Me.lblDescriptionTitle.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblDescriptionTitle.ForeColor = System.Drawing.Color.Gray
        Me.lblDescriptionTitle.Location = New System.Drawing.Point(3, 16)
        Me.lblDescriptionTitle.Name = "lblDescriptionTitle"
        Me.lblDescriptionTitle.Size = New System.Drawing.Size(454, 17)
        Me.lblDescriptionTitle.TabIndex = 1
        Me.lblDescriptionTitle.Text = "Provide your own custom description for this backup set (optional):"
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
        Me.grpAdditionalBackupLocation.Size = New System.Drawing.Size(460, 70)
        Me.grpAdditionalBackupLocation.TabIndex = 14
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
        Me.txtBackupLocationCopy.Size = New System.Drawing.Size(257, 20)
        Me.txtBackupLocationCopy.TabIndex = 7
        '
        'cmbBackupLocationFtp
        '
        Me.cmbBackupLocationFtp.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbBackupLocationFtp.Enabled = False
        Me.cmbBackupLocationFtp.FormattingEnabled = True
        Me.cmbBackupLocationFtp.Location = New System.Drawing.Point(165, 41)
        Me.cmbBackupLocationFtp.Name = "cmbBackupLocationFtp"
        Me.cmbBackupLocationFtp.Size = New System.Drawing.Size(257, 21)
        Me.cmbBackupLocationFtp.TabIndex = 12
        '
        'btnBackupLocationCopyBrowse
        '
        Me.btnBackupLocationCopyBrowse.Enabled = False
        Me.btnBackupLocationCopyBrowse.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnBackupLocationCopyBrowse.Location = New System.Drawing.Point(428, 17)
        Me.btnBackupLocationCopyBrowse.Name = "btnBackupLocationCopyBrowse"
        Me.btnBackupLocationCopyBrowse.Size = New System.Drawing.Size(26, 20)
        Me.btnBackupLocationCopyBrowse.TabIndex = 8
        Me.btnBackupLocationCopyBrowse.Text = "..."
        Me.btnBackupLocationCopyBrowse.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btnBackupLocationCopyBrowse.UseVisualStyleBackColor = True
        '
        'btnBackupLocationFtpConfigure
        '
        Me.btnBackupLocationFtpConfigure.Enabled = False
        Me.btnBackupLocationFtpConfigure.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnBackupLocationFtpConfigure.Location = New System.Drawing.Point(428, 41)
        Me.btnBackupLocationFtpConfigure.Name = "btnBackupLocationFtpConfigure"
        Me.btnBackupLocationFtpConfigure.Size = New System.Drawing.Size(26, 21)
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
        Me.grpPrimaryBackupLocation.Controls.Add(Me.radBackupToTsm)
        Me.grpPrimaryBackupLocation.Controls.Add(Me.txtBackupLocation)
        Me.grpPrimaryBackupLocation.Controls.Add(Me.btnBackupLocationBrowse)
        Me.grpPrimaryBackupLocation.Controls.Add(Me.radBackupLocationManual)
        Me.grpPrimaryBackupLocation.Dock = System.Windows.Forms.DockStyle.Top
        Me.grpPrimaryBackupLocation.Location = New System.Drawing.Point(3, 3)
        Me.grpPrimaryBackupLocation.Name = "grpPrimaryBackupLocation"
        Me.grpPrimaryBackupLocation.Size = New System.Drawing.Size(460, 88)
        Me.grpPrimaryBackupLocation.TabIndex = 13
        Me.grpPrimaryBackupLocation.TabStop = False
        Me.grpPrimaryBackupLocation.Text = "Backup To"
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
        'TabBackup
        '
        Me.TabBackup.Controls.Add(Me.chkIncludeDateAndTime)
        Me.TabBackup.Controls.Add(Me.grpTsmOptions)
        Me.TabBackup.Controls.Add(Me.btnAdvancedOptions)
        Me.TabBackup.Controls.Add(Me.grpBackupExpiration)
        Me.TabBackup.Controls.Add(Me.radBackupNative)
        Me.TabBackup.Controls.Add(Me.radBackupVirtualDevice)
        Me.TabBackup.Controls.Add(Me.grpVirtualDeviceOptions)
        Me.TabBackup.Location = New System.Drawing.Point(4, 25)
        Me.TabBackup.Name = "TabBackup"
        Me.TabBackup.Padding = New System.Windows.Forms.Padding(3)
        Me.TabBackup.Size = New System.Drawing.Size(466, 252)
        Me.TabBackup.TabIndex = 1
        Me.TabBackup.Text = "Backup options"
        Me.TabBackup.UseVisualStyleBackColor = True
        '
        'chkIncludeDateAndTime
        '
        Me.chkIncludeDateAndTime.CheckAlign = System.Drawing.ContentAlignment.TopLeft
        Me.chkIncludeDateAndTime.Checked = True
        Me.chkIncludeDateAndTime.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkIncludeDateAndTime.Cursor = System.Windows.Forms.Cursors.Hand
        Me.chkIncludeDateAndTime.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.chkIncludeDateAndTime.ForeColor = System.Drawing.Color.DarkGray
        Me.chkIncludeDateAndTime.Location = New System.Drawing.Point(277, 14)
        Me.chkIncludeDateAndTime.Name = "chkIncludeDateAndTime"
        Me.chkIncludeDateAndTime.Size = New System.Drawing.Size(163, 32)
        Me.chkIncludeDateAndTime.TabIndex = 42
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
        Me.grpTsmOptions.TabIndex = 41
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
        Me.btnAdvancedOptions.TabIndex = 40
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
        Me.grpBackupExpiration.TabIndex = 39
        Me.grpBackupExpiration.TabStop = False
        Me.grpBackupExpiration.Text = "Backup Expiration"
        '
        'chkExpiration
        '
        Me.chkExpiration.AutoSize = True
        Me.chkExpiration.Checked = True
        Me.chkExpiration.CheckState = System.Windows.Forms.CheckState.Checked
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
        Me.radBackupNative.TabIndex = 32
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
        Me.radBackupVirtualDevice.TabIndex = 31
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
        Me.grpVirtualDeviceOptions.Controls.Add(Me.lblEncryptionKeyConfirmImage)
        Me.grpVirtualDeviceOptions.Controls.Add(Me.trcCompressionLevel)
        Me.grpVirtualDeviceOptions.Controls.Add(Me.lblCompressionLevelTitle)
        Me.grpVirtualDeviceOptions.Controls.Add(Me.lblConfirmIndication)
        Me.grpVirtualDeviceOptions.Controls.Add(Me.lblEncryptionKeyStrengthTitle)
        Me.grpVirtualDeviceOptions.Controls.Add(Me.lblEncryptionKeyStrength)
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
        Me.grpVirtualDeviceOptions.TabIndex = 30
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
        Me.lblBackupThreads.TabIndex = 45
        Me.lblBackupThreads.Text = "Number of backup threads to use:"
        '
        'numBackupThreads
        '
        Me.numBackupThreads.Location = New System.Drawing.Point(178, 165)
        Me.numBackupThreads.Maximum = New Decimal(New Integer() {32, 0, 0, 0})
        Me.numBackupThreads.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.numBackupThreads.Name = "numBackupThreads"
        Me.numBackupThreads.Size = New System.Drawing.Size(45, 20)
        Me.numBackupThreads.TabIndex = 44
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
        Me.lblCompressionLevelHighest.TabIndex = 43
        Me.lblCompressionLevelHighest.Text = "Highest"
        '
        'lblCompressionLevelFastest
        '
        Me.lblCompressionLevelFastest.AutoSize = True
        Me.lblCompressionLevelFastest.ForeColor = System.Drawing.Color.Gray
        Me.lblCompressionLevelFastest.Location = New System.Drawing.Point(73, 41)
        Me.lblCompressionLevelFastest.Name = "lblCompressionLevelFastest"
        Me.lblCompressionLevelFastest.Size = New System.Drawing.Size(41, 13)
        Me.lblCompressionLevelFastest.TabIndex = 42
        Me.lblCompressionLevelFastest.Text = "Fastest"
        '
        'lblEncryptionKeyConfirmImage
        '
        Me.lblEncryptionKeyConfirmImage.Location = New System.Drawing.Point(229, 112)
        Me.lblEncryptionKeyConfirmImage.Name = "lblEncryptionKeyConfirmImage"
        Me.lblEncryptionKeyConfirmImage.Size = New System.Drawing.Size(21, 21)
        Me.lblEncryptionKeyConfirmImage.TabIndex = 29
        '
        'trcCompressionLevel
        '
        Me.trcCompressionLevel.AutoSize = False
        Me.trcCompressionLevel.Location = New System.Drawing.Point(116, 36)
        Me.trcCompressionLevel.Maximum = 9
        Me.trcCompressionLevel.Minimum = 1
        Me.trcCompressionLevel.Name = "trcCompressionLevel"
        Me.trcCompressionLevel.Size = New System.Drawing.Size(80, 30)
        Me.trcCompressionLevel.TabIndex = 41
        Me.trcCompressionLevel.Value = 1
        '
        'lblCompressionLevelTitle
        '
        Me.lblCompressionLevelTitle.AutoSize = True
        Me.lblCompressionLevelTitle.Location = New System.Drawing.Point(27, 41)
        Me.lblCompressionLevelTitle.Name = "lblCompressionLevelTitle"
        Me.lblCompressionLevelTitle.Size = New System.Drawing.Size(36, 13)
        Me.lblCompressionLevelTitle.TabIndex = 34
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
        'TabSummary
        '
        Me.TabSummary.Controls.Add(Me.HtmlWindow1)
        Me.TabSummary.Location = New System.Drawing.Point(4, 25)
        Me.TabSummary.Name = "TabSummary"
        Me.TabSummary.Padding = New System.Windows.Forms.Padding(3)
        Me.TabSummary.Size = New System.Drawing.Size(466, 252)
        Me.TabSummary.TabIndex = 2
        Me.TabSummary.Text = "Summary"
        Me.TabSummary.UseVisualStyleBackColor = True
        '
        'HtmlWindow1
        '
        Me.HtmlWindow1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.HtmlWindow1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.HtmlWindow1.Location = New System.Drawing.Point(3, 3)
        Me.HtmlWindow1.Name = "HtmlWindow1"
        Me.HtmlWindow1.Size = New System.Drawing.Size(460, 246)
        Me.HtmlWindow1.TabIndex = 0
        Me.HtmlWindow1.Text = Nothing
        '
        'ToolTip1
        '
        Me.ToolTip1.AutoPopDelay = 5000
        Me.ToolTip1.InitialDelay = 500
        Me.ToolTip1.ReshowDelay = 0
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
        Me.lnkEditDefaultLocation.TabIndex = 9
        Me.lnkEditDefaultLocation.TabStop = True
        Me.lnkEditDefaultLocation.Text = "Edit default location..."
        '
        'ezmsBackupDatabaseWizard
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.ClientSize = New System.Drawing.Size(614, 384)
        Me.DialogIcon = CType(resources.GetObject("$this.DialogIcon"), System.Drawing.Image)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "ezmsBackupDatabaseWizard"
        Me.Title = "Database Backup Wizard"
        Me.tabControl1.ResumeLayout(False)
        CType(Me.pictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabLocation.ResumeLayout(False)
        Me.grpDescription.ResumeLayout(False)
        Me.grpDescription.PerformLayout()
        Me.grpAdditionalBackupLocation.ResumeLayout(False)
        Me.grpAdditionalBackupLocation.PerformLayout()
        Me.grpPrimaryBackupLocation.ResumeLayout(False)
        Me.grpPrimaryBackupLocation.PerformLayout()
        Me.TabBackup.ResumeLayout(False)
        Me.TabBackup.PerformLayout()
        Me.grpTsmOptions.ResumeLayout(False)
        Me.grpTsmOptions.PerformLayout()
        Me.grpBackupExpiration.ResumeLayout(False)
        Me.grpBackupExpiration.PerformLayout()
        CType(Me.numExpiration, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpVirtualDeviceOptions.ResumeLayout(False)
        Me.grpVirtualDeviceOptions.PerformLayout()
        CType(Me.numBackupThreads, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.trcCompressionLevel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabSummary.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TabLocation As System.Windows.Forms.TabPage
    Friend WithEvents btnBackupLocationBrowse As System.Windows.Forms.Button
    Friend WithEvents txtBackupLocation As System.Windows.Forms.TextBox
    Friend WithEvents radBackupLocationManual As System.Windows.Forms.RadioButton
    Friend WithEvents radBackupLocationDefault As System.Windows.Forms.RadioButton
    Friend WithEvents chkBackupLocationCopy As System.Windows.Forms.CheckBox
    Friend WithEvents btnBackupLocationCopyBrowse As System.Windows.Forms.Button
    Friend WithEvents txtBackupLocationCopy As System.Windows.Forms.TextBox
    Friend WithEvents btnBackupLocationFtpConfigure As System.Windows.Forms.Button
    Friend WithEvents chkBackupLocationFtp As System.Windows.Forms.CheckBox
    Friend WithEvents cmbBackupLocationFtp As System.Windows.Forms.ComboBox
    Friend WithEvents TabBackup As System.Windows.Forms.TabPage
    Friend WithEvents TabSummary As System.Windows.Forms.TabPage
    Friend WithEvents chkExpiration As System.Windows.Forms.CheckBox
    Friend WithEvents lblExpireDays As System.Windows.Forms.Label
    Friend WithEvents numExpiration As System.Windows.Forms.NumericUpDown
    Friend WithEvents HtmlWindow1 As HTMLayout.HtmlWindow
    Friend WithEvents lblEncryptionKeyConfirmImage As System.Windows.Forms.Label
    Friend WithEvents grpAdditionalBackupLocation As System.Windows.Forms.GroupBox
    Friend WithEvents grpPrimaryBackupLocation As System.Windows.Forms.GroupBox
    Friend WithEvents radBackupVirtualDevice As System.Windows.Forms.RadioButton
    Friend WithEvents radBackupNative As System.Windows.Forms.RadioButton
    Friend WithEvents grpVirtualDeviceOptions As System.Windows.Forms.GroupBox
    Friend WithEvents lblEncryptionKeyStrengthTitle As System.Windows.Forms.Label
    Friend WithEvents lblEncryptionKeyStrength As System.Windows.Forms.Label
    Friend WithEvents chkUseCompression As System.Windows.Forms.CheckBox
    Friend WithEvents ProgressBar_Encryption As System.Windows.Forms.ProgressBar
    Friend WithEvents chkUseEncryption As System.Windows.Forms.CheckBox
    Friend WithEvents lblEncryptionKeyTitle As System.Windows.Forms.Label
    Friend WithEvents txtEncryptionKey As System.Windows.Forms.TextBox
    Friend WithEvents txtEncryptionKeyConfirm As System.Windows.Forms.TextBox
    Friend WithEvents lblEncryptionKeyConfirmTitle As System.Windows.Forms.Label
    Friend WithEvents lblConfirmIndication As System.Windows.Forms.Label
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents lblCompressionLevelTitle As System.Windows.Forms.Label
    Friend WithEvents grpBackupExpiration As System.Windows.Forms.GroupBox
    Friend WithEvents btnAdvancedOptions As System.Windows.Forms.Button
    Friend WithEvents lblCompressionLevelHighest As System.Windows.Forms.Label
    Friend WithEvents lblCompressionLevelFastest As System.Windows.Forms.Label
    Friend WithEvents trcCompressionLevel As System.Windows.Forms.TrackBar
    Friend WithEvents grpDescription As System.Windows.Forms.GroupBox
    Friend WithEvents txtDescription As System.Windows.Forms.TextBox
    Friend WithEvents lblDescriptionTitle As System.Windows.Forms.Label
    Friend WithEvents radBackupToTsm As System.Windows.Forms.RadioButton
    Friend WithEvents grpTsmOptions As System.Windows.Forms.GroupBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents lblBackupThreads As System.Windows.Forms.Label
    Friend WithEvents numBackupThreads As System.Windows.Forms.NumericUpDown
    Friend WithEvents cmbTsmManagementClass As System.Windows.Forms.ComboBox
    Friend WithEvents radTsmArchive As System.Windows.Forms.RadioButton
    Friend WithEvents radTsmBackup As System.Windows.Forms.RadioButton
    Friend WithEvents chkIncludeDateAndTime As System.Windows.Forms.CheckBox
    Friend WithEvents ToolTip2 As System.Windows.Forms.ToolTip
    Friend WithEvents lnkEditDefaultLocation As System.Windows.Forms.LinkLabel
End Class
