<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class dlgNewDatabase
    Inherits System.Windows.Forms.Form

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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(dlgNewDatabase))
        Me.grpProperties = New System.Windows.Forms.GroupBox
        Me.lblCollationTitle = New System.Windows.Forms.Label
        Me.cmbCollation = New System.Windows.Forms.ComboBox
        Me.txtDatabaseName = New System.Windows.Forms.TextBox
        Me.lblDatabaseNameTitle = New System.Windows.Forms.Label
        Me.lblDataLocationTitle = New System.Windows.Forms.Label
        Me.txtDataLocation = New System.Windows.Forms.TextBox
        Me.btnDataBrowse = New System.Windows.Forms.Button
        Me.btnCreate = New System.Windows.Forms.Button
        Me.btnCancel = New System.Windows.Forms.Button
        Me.grpLog = New System.Windows.Forms.GroupBox
        Me.grpInitialLog = New System.Windows.Forms.GroupBox
        Me.numInitialLog = New System.Windows.Forms.NumericUpDown
        Me.chkInitialLog = New System.Windows.Forms.CheckBox
        Me.grpLogFileMax = New System.Windows.Forms.GroupBox
        Me.numLogMaxRestrict = New System.Windows.Forms.NumericUpDown
        Me.radLogMaxRestrict = New System.Windows.Forms.RadioButton
        Me.radLogMaxUnrestricted = New System.Windows.Forms.RadioButton
        Me.grpLogFileGrowth = New System.Windows.Forms.GroupBox
        Me.numLogGrowthPercent = New System.Windows.Forms.NumericUpDown
        Me.numLogGrowthMb = New System.Windows.Forms.NumericUpDown
        Me.radLogGrowthPercent = New System.Windows.Forms.RadioButton
        Me.radLogGrowthMb = New System.Windows.Forms.RadioButton
        Me.chkLogAutoGrow = New System.Windows.Forms.CheckBox
        Me.btnLogBrowse = New System.Windows.Forms.Button
        Me.txtLogLocation = New System.Windows.Forms.TextBox
        Me.lblLogLocationTitle = New System.Windows.Forms.Label
        Me.chkDataAutoGrow = New System.Windows.Forms.CheckBox
        Me.grpData = New System.Windows.Forms.GroupBox
        Me.grpInitialData = New System.Windows.Forms.GroupBox
        Me.numInitialData = New System.Windows.Forms.NumericUpDown
        Me.chkInitialData = New System.Windows.Forms.CheckBox
        Me.grpDataFileMax = New System.Windows.Forms.GroupBox
        Me.numDataMaxRestrict = New System.Windows.Forms.NumericUpDown
        Me.radDataMaxRestrict = New System.Windows.Forms.RadioButton
        Me.radDataMaxUnrestricted = New System.Windows.Forms.RadioButton
        Me.grpDataFileGrowth = New System.Windows.Forms.GroupBox
        Me.numDataGrowthPercent = New System.Windows.Forms.NumericUpDown
        Me.numDataGrowthMb = New System.Windows.Forms.NumericUpDown
        Me.radDataGrowthPercent = New System.Windows.Forms.RadioButton
        Me.radDataGrowthMb = New System.Windows.Forms.RadioButton
        Me.grpProperties.SuspendLayout()
        Me.grpLog.SuspendLayout()
        Me.grpInitialLog.SuspendLayout()
        CType(Me.numInitialLog, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpLogFileMax.SuspendLayout()
        CType(Me.numLogMaxRestrict, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpLogFileGrowth.SuspendLayout()
        CType(Me.numLogGrowthPercent, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numLogGrowthMb, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpData.SuspendLayout()
        Me.grpInitialData.SuspendLayout()
        CType(Me.numInitialData, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpDataFileMax.SuspendLayout()
        CType(Me.numDataMaxRestrict, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpDataFileGrowth.SuspendLayout()
        CType(Me.numDataGrowthPercent, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numDataGrowthMb, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'grpProperties
        '
        Me.grpProperties.Controls.Add(Me.lblCollationTitle)
        Me.grpProperties.Controls.Add(Me.cmbCollation)
        Me.grpProperties.Controls.Add(Me.txtDatabaseName)
        Me.grpProperties.Controls.Add(Me.lblDatabaseNameTitle)
        Me.grpProperties.Dock = System.Windows.Forms.DockStyle.Top
        Me.grpProperties.Location = New System.Drawing.Point(3, 3)
        Me.grpProperties.Name = "grpProperties"
        Me.grpProperties.Size = New System.Drawing.Size(576, 72)
        Me.grpProperties.TabIndex = 0
        Me.grpProperties.TabStop = False
        Me.grpProperties.Text = "Database Settings"
        '
        'lblCollationTitle
        '
        Me.lblCollationTitle.AutoSize = True
        Me.lblCollationTitle.Location = New System.Drawing.Point(6, 46)
        Me.lblCollationTitle.Name = "lblCollationTitle"
        Me.lblCollationTitle.Size = New System.Drawing.Size(101, 13)
        Me.lblCollationTitle.TabIndex = 8
        Me.lblCollationTitle.Text = "Database Collation:"
        '
        'cmbCollation
        '
        Me.cmbCollation.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmbCollation.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbCollation.FormattingEnabled = True
        Me.cmbCollation.Location = New System.Drawing.Point(136, 43)
        Me.cmbCollation.Name = "cmbCollation"
        Me.cmbCollation.Size = New System.Drawing.Size(434, 21)
        Me.cmbCollation.TabIndex = 1
        '
        'txtDatabaseName
        '
        Me.txtDatabaseName.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtDatabaseName.Location = New System.Drawing.Point(136, 20)
        Me.txtDatabaseName.Name = "txtDatabaseName"
        Me.txtDatabaseName.Size = New System.Drawing.Size(434, 21)
        Me.txtDatabaseName.TabIndex = 0
        '
        'lblDatabaseNameTitle
        '
        Me.lblDatabaseNameTitle.AutoSize = True
        Me.lblDatabaseNameTitle.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.lblDatabaseNameTitle.Location = New System.Drawing.Point(6, 23)
        Me.lblDatabaseNameTitle.Name = "lblDatabaseNameTitle"
        Me.lblDatabaseNameTitle.Size = New System.Drawing.Size(124, 13)
        Me.lblDatabaseNameTitle.TabIndex = 0
        Me.lblDatabaseNameTitle.Text = "New database name:"
        '
        'lblDataLocationTitle
        '
        Me.lblDataLocationTitle.AutoSize = True
        Me.lblDataLocationTitle.Location = New System.Drawing.Point(6, 23)
        Me.lblDataLocationTitle.Name = "lblDataLocationTitle"
        Me.lblDataLocationTitle.Size = New System.Drawing.Size(81, 13)
        Me.lblDataLocationTitle.TabIndex = 2
        Me.lblDataLocationTitle.Text = "DATA Location:"
        '
        'txtDataLocation
        '
        Me.txtDataLocation.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtDataLocation.Location = New System.Drawing.Point(183, 20)
        Me.txtDataLocation.Name = "txtDataLocation"
        Me.txtDataLocation.Size = New System.Drawing.Size(316, 21)
        Me.txtDataLocation.TabIndex = 0
        '
        'btnDataBrowse
        '
        Me.btnDataBrowse.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnDataBrowse.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnDataBrowse.Location = New System.Drawing.Point(505, 20)
        Me.btnDataBrowse.Name = "btnDataBrowse"
        Me.btnDataBrowse.Size = New System.Drawing.Size(65, 21)
        Me.btnDataBrowse.TabIndex = 1
        Me.btnDataBrowse.Text = "Browse"
        Me.btnDataBrowse.UseVisualStyleBackColor = True
        '
        'btnCreate
        '
        Me.btnCreate.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnCreate.Location = New System.Drawing.Point(3, 376)
        Me.btnCreate.Name = "btnCreate"
        Me.btnCreate.Size = New System.Drawing.Size(104, 23)
        Me.btnCreate.TabIndex = 3
        Me.btnCreate.Text = "Create Database"
        Me.btnCreate.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.Location = New System.Drawing.Point(504, 376)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 4
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'grpLog
        '
        Me.grpLog.Controls.Add(Me.grpInitialLog)
        Me.grpLog.Controls.Add(Me.grpLogFileMax)
        Me.grpLog.Controls.Add(Me.grpLogFileGrowth)
        Me.grpLog.Controls.Add(Me.chkLogAutoGrow)
        Me.grpLog.Controls.Add(Me.btnLogBrowse)
        Me.grpLog.Controls.Add(Me.txtLogLocation)
        Me.grpLog.Controls.Add(Me.lblLogLocationTitle)
        Me.grpLog.Dock = System.Windows.Forms.DockStyle.Top
        Me.grpLog.Location = New System.Drawing.Point(3, 223)
        Me.grpLog.Name = "grpLog"
        Me.grpLog.Size = New System.Drawing.Size(576, 148)
        Me.grpLog.TabIndex = 2
        Me.grpLog.TabStop = False
        Me.grpLog.Text = "Transaction LOG Location"
        '
        'grpInitialLog
        '
        Me.grpInitialLog.Controls.Add(Me.numInitialLog)
        Me.grpInitialLog.Controls.Add(Me.chkInitialLog)
        Me.grpInitialLog.Location = New System.Drawing.Point(6, 70)
        Me.grpInitialLog.Name = "grpInitialLog"
        Me.grpInitialLog.Size = New System.Drawing.Size(172, 70)
        Me.grpInitialLog.TabIndex = 9
        Me.grpInitialLog.TabStop = False
        Me.grpInitialLog.Text = "File Size"
        '
        'numInitialLog
        '
        Me.numInitialLog.Location = New System.Drawing.Point(114, 23)
        Me.numInitialLog.Maximum = New Decimal(New Integer() {9999, 0, 0, 0})
        Me.numInitialLog.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.numInitialLog.Name = "numInitialLog"
        Me.numInitialLog.Size = New System.Drawing.Size(48, 21)
        Me.numInitialLog.TabIndex = 4
        Me.numInitialLog.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.numInitialLog.ThousandsSeparator = True
        Me.numInitialLog.Value = New Decimal(New Integer() {2, 0, 0, 0})
        '
        'chkInitialLog
        '
        Me.chkInitialLog.AutoSize = True
        Me.chkInitialLog.Checked = True
        Me.chkInitialLog.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkInitialLog.Location = New System.Drawing.Point(6, 24)
        Me.chkInitialLog.Name = "chkInitialLog"
        Me.chkInitialLog.Size = New System.Drawing.Size(102, 17)
        Me.chkInitialLog.TabIndex = 3
        Me.chkInitialLog.Text = "Initial size (MB):"
        Me.chkInitialLog.UseVisualStyleBackColor = True
        '
        'grpLogFileMax
        '
        Me.grpLogFileMax.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grpLogFileMax.Controls.Add(Me.numLogMaxRestrict)
        Me.grpLogFileMax.Controls.Add(Me.radLogMaxRestrict)
        Me.grpLogFileMax.Controls.Add(Me.radLogMaxUnrestricted)
        Me.grpLogFileMax.Location = New System.Drawing.Point(353, 70)
        Me.grpLogFileMax.Name = "grpLogFileMax"
        Me.grpLogFileMax.Size = New System.Drawing.Size(216, 70)
        Me.grpLogFileMax.TabIndex = 4
        Me.grpLogFileMax.TabStop = False
        Me.grpLogFileMax.Text = "Maximum File Size"
        '
        'numLogMaxRestrict
        '
        Me.numLogMaxRestrict.Location = New System.Drawing.Point(157, 43)
        Me.numLogMaxRestrict.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.numLogMaxRestrict.Name = "numLogMaxRestrict"
        Me.numLogMaxRestrict.Size = New System.Drawing.Size(48, 21)
        Me.numLogMaxRestrict.TabIndex = 2
        Me.numLogMaxRestrict.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.numLogMaxRestrict.Value = New Decimal(New Integer() {10, 0, 0, 0})
        '
        'radLogMaxRestrict
        '
        Me.radLogMaxRestrict.AutoSize = True
        Me.radLogMaxRestrict.Location = New System.Drawing.Point(6, 43)
        Me.radLogMaxRestrict.Name = "radLogMaxRestrict"
        Me.radLogMaxRestrict.Size = New System.Drawing.Size(145, 17)
        Me.radLogMaxRestrict.TabIndex = 1
        Me.radLogMaxRestrict.Text = "Restrict file growth (MB):"
        Me.radLogMaxRestrict.UseVisualStyleBackColor = True
        '
        'radLogMaxUnrestricted
        '
        Me.radLogMaxUnrestricted.AutoSize = True
        Me.radLogMaxUnrestricted.Checked = True
        Me.radLogMaxUnrestricted.Location = New System.Drawing.Point(6, 20)
        Me.radLogMaxUnrestricted.Name = "radLogMaxUnrestricted"
        Me.radLogMaxUnrestricted.Size = New System.Drawing.Size(138, 17)
        Me.radLogMaxUnrestricted.TabIndex = 0
        Me.radLogMaxUnrestricted.TabStop = True
        Me.radLogMaxUnrestricted.Text = "Unrestricted file growth"
        Me.radLogMaxUnrestricted.UseVisualStyleBackColor = True
        '
        'grpLogFileGrowth
        '
        Me.grpLogFileGrowth.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grpLogFileGrowth.Controls.Add(Me.numLogGrowthPercent)
        Me.grpLogFileGrowth.Controls.Add(Me.numLogGrowthMb)
        Me.grpLogFileGrowth.Controls.Add(Me.radLogGrowthPercent)
        Me.grpLogFileGrowth.Controls.Add(Me.radLogGrowthMb)
        Me.grpLogFileGrowth.Location = New System.Drawing.Point(183, 70)
        Me.grpLogFileGrowth.Name = "grpLogFileGrowth"
        Me.grpLogFileGrowth.Size = New System.Drawing.Size(164, 70)
        Me.grpLogFileGrowth.TabIndex = 3
        Me.grpLogFileGrowth.TabStop = False
        Me.grpLogFileGrowth.Text = "File Growth"
        '
        'numLogGrowthPercent
        '
        Me.numLogGrowthPercent.Location = New System.Drawing.Point(107, 43)
        Me.numLogGrowthPercent.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.numLogGrowthPercent.Name = "numLogGrowthPercent"
        Me.numLogGrowthPercent.Size = New System.Drawing.Size(48, 21)
        Me.numLogGrowthPercent.TabIndex = 3
        Me.numLogGrowthPercent.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.numLogGrowthPercent.Value = New Decimal(New Integer() {10, 0, 0, 0})
        '
        'numLogGrowthMb
        '
        Me.numLogGrowthMb.Location = New System.Drawing.Point(107, 20)
        Me.numLogGrowthMb.Maximum = New Decimal(New Integer() {500, 0, 0, 0})
        Me.numLogGrowthMb.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.numLogGrowthMb.Name = "numLogGrowthMb"
        Me.numLogGrowthMb.Size = New System.Drawing.Size(48, 21)
        Me.numLogGrowthMb.TabIndex = 1
        Me.numLogGrowthMb.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.numLogGrowthMb.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'radLogGrowthPercent
        '
        Me.radLogGrowthPercent.AutoSize = True
        Me.radLogGrowthPercent.Checked = True
        Me.radLogGrowthPercent.Location = New System.Drawing.Point(6, 43)
        Me.radLogGrowthPercent.Name = "radLogGrowthPercent"
        Me.radLogGrowthPercent.Size = New System.Drawing.Size(81, 17)
        Me.radLogGrowthPercent.TabIndex = 2
        Me.radLogGrowthPercent.TabStop = True
        Me.radLogGrowthPercent.Text = "By percent:"
        Me.radLogGrowthPercent.UseVisualStyleBackColor = True
        '
        'radLogGrowthMb
        '
        Me.radLogGrowthMb.AutoSize = True
        Me.radLogGrowthMb.Location = New System.Drawing.Point(6, 20)
        Me.radLogGrowthMb.Name = "radLogGrowthMb"
        Me.radLogGrowthMb.Size = New System.Drawing.Size(95, 17)
        Me.radLogGrowthMb.TabIndex = 0
        Me.radLogGrowthMb.Text = "In megabytes:"
        Me.radLogGrowthMb.UseVisualStyleBackColor = True
        '
        'chkLogAutoGrow
        '
        Me.chkLogAutoGrow.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkLogAutoGrow.AutoSize = True
        Me.chkLogAutoGrow.Checked = True
        Me.chkLogAutoGrow.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkLogAutoGrow.Location = New System.Drawing.Point(183, 47)
        Me.chkLogAutoGrow.Name = "chkLogAutoGrow"
        Me.chkLogAutoGrow.Size = New System.Drawing.Size(134, 17)
        Me.chkLogAutoGrow.TabIndex = 2
        Me.chkLogAutoGrow.Text = "Automatically grow file"
        Me.chkLogAutoGrow.UseVisualStyleBackColor = True
        '
        'btnLogBrowse
        '
        Me.btnLogBrowse.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnLogBrowse.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnLogBrowse.Location = New System.Drawing.Point(505, 20)
        Me.btnLogBrowse.Name = "btnLogBrowse"
        Me.btnLogBrowse.Size = New System.Drawing.Size(65, 21)
        Me.btnLogBrowse.TabIndex = 1
        Me.btnLogBrowse.Text = "Browse"
        Me.btnLogBrowse.UseVisualStyleBackColor = True
        '
        'txtLogLocation
        '
        Me.txtLogLocation.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtLogLocation.Location = New System.Drawing.Point(183, 20)
        Me.txtLogLocation.Name = "txtLogLocation"
        Me.txtLogLocation.Size = New System.Drawing.Size(316, 21)
        Me.txtLogLocation.TabIndex = 0
        '
        'lblLogLocationTitle
        '
        Me.lblLogLocationTitle.AutoSize = True
        Me.lblLogLocationTitle.Location = New System.Drawing.Point(6, 24)
        Me.lblLogLocationTitle.Name = "lblLogLocationTitle"
        Me.lblLogLocationTitle.Size = New System.Drawing.Size(130, 13)
        Me.lblLogLocationTitle.TabIndex = 8
        Me.lblLogLocationTitle.Text = "Transaction LOG location:"
        '
        'chkDataAutoGrow
        '
        Me.chkDataAutoGrow.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkDataAutoGrow.AutoSize = True
        Me.chkDataAutoGrow.Checked = True
        Me.chkDataAutoGrow.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkDataAutoGrow.Location = New System.Drawing.Point(183, 47)
        Me.chkDataAutoGrow.Name = "chkDataAutoGrow"
        Me.chkDataAutoGrow.Size = New System.Drawing.Size(134, 17)
        Me.chkDataAutoGrow.TabIndex = 2
        Me.chkDataAutoGrow.Text = "Automatically grow file"
        Me.chkDataAutoGrow.UseVisualStyleBackColor = True
        '
        'grpData
        '
        Me.grpData.Controls.Add(Me.grpInitialData)
        Me.grpData.Controls.Add(Me.grpDataFileMax)
        Me.grpData.Controls.Add(Me.grpDataFileGrowth)
        Me.grpData.Controls.Add(Me.chkDataAutoGrow)
        Me.grpData.Controls.Add(Me.txtDataLocation)
        Me.grpData.Controls.Add(Me.lblDataLocationTitle)
        Me.grpData.Controls.Add(Me.btnDataBrowse)
        Me.grpData.Dock = System.Windows.Forms.DockStyle.Top
        Me.grpData.Location = New System.Drawing.Point(3, 75)
        Me.grpData.Name = "grpData"
        Me.grpData.Size = New System.Drawing.Size(576, 148)
        Me.grpData.TabIndex = 1
        Me.grpData.TabStop = False
        Me.grpData.Text = "DATA Location"
        '
        'grpInitialData
        '
        Me.grpInitialData.Controls.Add(Me.numInitialData)
        Me.grpInitialData.Controls.Add(Me.chkInitialData)
        Me.grpInitialData.Location = New System.Drawing.Point(6, 70)
        Me.grpInitialData.Name = "grpInitialData"
        Me.grpInitialData.Size = New System.Drawing.Size(172, 70)
        Me.grpInitialData.TabIndex = 5
        Me.grpInitialData.TabStop = False
        Me.grpInitialData.Text = "File Size"
        '
        'numInitialData
        '
        Me.numInitialData.Location = New System.Drawing.Point(114, 23)
        Me.numInitialData.Maximum = New Decimal(New Integer() {9999, 0, 0, 0})
        Me.numInitialData.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.numInitialData.Name = "numInitialData"
        Me.numInitialData.Size = New System.Drawing.Size(48, 21)
        Me.numInitialData.TabIndex = 4
        Me.numInitialData.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.numInitialData.ThousandsSeparator = True
        Me.numInitialData.Value = New Decimal(New Integer() {2, 0, 0, 0})
        '
        'chkInitialData
        '
        Me.chkInitialData.AutoSize = True
        Me.chkInitialData.Checked = True
        Me.chkInitialData.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkInitialData.Location = New System.Drawing.Point(6, 24)
        Me.chkInitialData.Name = "chkInitialData"
        Me.chkInitialData.Size = New System.Drawing.Size(102, 17)
        Me.chkInitialData.TabIndex = 3
        Me.chkInitialData.Text = "Initial size (MB):"
        Me.chkInitialData.UseVisualStyleBackColor = True
        '
        'grpDataFileMax
        '
        Me.grpDataFileMax.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grpDataFileMax.Controls.Add(Me.numDataMaxRestrict)
        Me.grpDataFileMax.Controls.Add(Me.radDataMaxRestrict)
        Me.grpDataFileMax.Controls.Add(Me.radDataMaxUnrestricted)
        Me.grpDataFileMax.Location = New System.Drawing.Point(353, 70)
        Me.grpDataFileMax.Name = "grpDataFileMax"
        Me.grpDataFileMax.Size = New System.Drawing.Size(216, 70)
        Me.grpDataFileMax.TabIndex = 4
        Me.grpDataFileMax.TabStop = False
        Me.grpDataFileMax.Text = "Maximum File Size"
        '
        'numDataMaxRestrict
        '
        Me.numDataMaxRestrict.Location = New System.Drawing.Point(157, 43)
        Me.numDataMaxRestrict.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.numDataMaxRestrict.Name = "numDataMaxRestrict"
        Me.numDataMaxRestrict.Size = New System.Drawing.Size(48, 21)
        Me.numDataMaxRestrict.TabIndex = 2
        Me.numDataMaxRestrict.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.numDataMaxRestrict.Value = New Decimal(New Integer() {10, 0, 0, 0})
        '
        'radDataMaxRestrict
        '
        Me.radDataMaxRestrict.AutoSize = True
        Me.radDataMaxRestrict.Location = New System.Drawing.Point(6, 43)
        Me.radDataMaxRestrict.Name = "radDataMaxRestrict"
        Me.radDataMaxRestrict.Size = New System.Drawing.Size(145, 17)
        Me.radDataMaxRestrict.TabIndex = 1
        Me.radDataMaxRestrict.Text = "Restrict file growth (MB):"
        Me.radDataMaxRestrict.UseVisualStyleBackColor = True
        '
        'radDataMaxUnrestricted
        '
        Me.radDataMaxUnrestricted.AutoSize = True
        Me.radDataMaxUnrestricted.Checked = True
        Me.radDataMaxUnrestricted.Location = New System.Drawing.Point(6, 20)
        Me.radDataMaxUnrestricted.Name = "radDataMaxUnrestricted"
        Me.radDataMaxUnrestricted.Size = New System.Drawing.Size(138, 17)
        Me.radDataMaxUnrestricted.TabIndex = 0
        Me.radDataMaxUnrestricted.TabStop = True
        Me.radDataMaxUnrestricted.Text = "Unrestricted file growth"
        Me.radDataMaxUnrestricted.UseVisualStyleBackColor = True
        '
        'grpDataFileGrowth
        '
        Me.grpDataFileGrowth.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grpDataFileGrowth.Controls.Add(Me.numDataGrowthPercent)
        Me.grpDataFileGrowth.Controls.Add(Me.numDataGrowthMb)
        Me.grpDataFileGrowth.Controls.Add(Me.radDataGrowthPercent)
        Me.grpDataFileGrowth.Controls.Add(Me.radDataGrowthMb)
        Me.grpDataFileGrowth.Location = New System.Drawing.Point(183, 70)
        Me.grpDataFileGrowth.Name = "grpDataFileGrowth"
        Me.grpDataFileGrowth.Size = New System.Drawing.Size(164, 70)
        Me.grpDataFileGrowth.TabIndex = 3
        Me.grpDataFileGrowth.TabStop = False
        Me.grpDataFileGrowth.Text = "File Growth"
        '
        'numDataGrowthPercent
        '
        Me.numDataGrowthPercent.Location = New System.Drawing.Point(107, 43)
        Me.numDataGrowthPercent.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.numDataGrowthPercent.Name = "numDataGrowthPercent"
        Me.numDataGrowthPercent.Size = New System.Drawing.Size(48, 21)
        Me.numDataGrowthPercent.TabIndex = 3
        Me.numDataGrowthPercent.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.numDataGrowthPercent.Value = New Decimal(New Integer() {10, 0, 0, 0})
        '
        'numDataGrowthMb
        '
        Me.numDataGrowthMb.Location = New System.Drawing.Point(107, 20)
        Me.numDataGrowthMb.Maximum = New Decimal(New Integer() {500, 0, 0, 0})
        Me.numDataGrowthMb.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.numDataGrowthMb.Name = "numDataGrowthMb"
        Me.numDataGrowthMb.Size = New System.Drawing.Size(48, 21)
        Me.numDataGrowthMb.TabIndex = 1
        Me.numDataGrowthMb.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.numDataGrowthMb.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'radDataGrowthPercent
        '
        Me.radDataGrowthPercent.AutoSize = True
        Me.radDataGrowthPercent.Checked = True
        Me.radDataGrowthPercent.Location = New System.Drawing.Point(6, 43)
        Me.radDataGrowthPercent.Name = "radDataGrowthPercent"
        Me.radDataGrowthPercent.Size = New System.Drawing.Size(81, 17)
        Me.radDataGrowthPercent.TabIndex = 2
        Me.radDataGrowthPercent.TabStop = True
        Me.radDataGrowthPercent.Text = "By percent:"
        Me.radDataGrowthPercent.UseVisualStyleBackColor = True
        '
        'radDataGrowthMb
        '
        Me.radDataGrowthMb.AutoSize = True
        Me.radDataGrowthMb.Location = New System.Drawing.Point(6, 20)
        Me.radDataGrowthMb.Name = "radDataGrowthMb"
        Me.radDataGrowthMb.Size = New System.Drawing.Size(95, 17)
        Me.radDataGrowthMb.TabIndex = 0
        Me.radDataGrowthMb.Text = "In megabytes:"
        Me.radDataGrowthMb.UseVisualStyleBackColor = True
        '
        'dlgNewDatabase
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.WhiteSmoke
        Me.ControlBox = False
        Me.Controls.Add(Me.grpLog)
        Me.Controls.Add(Me.grpData)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnCreate)
        Me.Controls.Add(Me.grpProperties)
        Me.DoubleBuffered = True
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "dlgNewDatabase"
        Me.Padding = New System.Windows.Forms.Padding(3)
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = " New Empty Database Creation"
        Me.ClientSize = New System.Drawing.Size(582, 405)
        Me.grpProperties.ResumeLayout(False)
        Me.grpProperties.PerformLayout()
        Me.grpLog.ResumeLayout(False)
        Me.grpLog.PerformLayout()
        Me.grpInitialLog.ResumeLayout(False)
        Me.grpInitialLog.PerformLayout()
        CType(Me.numInitialLog, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpLogFileMax.ResumeLayout(False)
        Me.grpLogFileMax.PerformLayout()
        CType(Me.numLogMaxRestrict, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpLogFileGrowth.ResumeLayout(False)
        Me.grpLogFileGrowth.PerformLayout()
        CType(Me.numLogGrowthPercent, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numLogGrowthMb, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpData.ResumeLayout(False)
        Me.grpData.PerformLayout()
        Me.grpInitialData.ResumeLayout(False)
        Me.grpInitialData.PerformLayout()
        CType(Me.numInitialData, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpDataFileMax.ResumeLayout(False)
        Me.grpDataFileMax.PerformLayout()
        CType(Me.numDataMaxRestrict, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpDataFileGrowth.ResumeLayout(False)
        Me.grpDataFileGrowth.PerformLayout()
        CType(Me.numDataGrowthPercent, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numDataGrowthMb, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents grpProperties As System.Windows.Forms.GroupBox
    Friend WithEvents lblDatabaseNameTitle As System.Windows.Forms.Label
    Friend WithEvents txtDataLocation As System.Windows.Forms.TextBox
    Friend WithEvents lblDataLocationTitle As System.Windows.Forms.Label
    Friend WithEvents txtDatabaseName As System.Windows.Forms.TextBox
    Friend WithEvents btnDataBrowse As System.Windows.Forms.Button
    Friend WithEvents btnCreate As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents lblCollationTitle As System.Windows.Forms.Label
    Friend WithEvents cmbCollation As System.Windows.Forms.ComboBox
    Friend WithEvents grpLog As System.Windows.Forms.GroupBox
    Friend WithEvents btnLogBrowse As System.Windows.Forms.Button
    Friend WithEvents txtLogLocation As System.Windows.Forms.TextBox
    Friend WithEvents lblLogLocationTitle As System.Windows.Forms.Label
    Friend WithEvents chkDataAutoGrow As System.Windows.Forms.CheckBox
    Friend WithEvents grpData As System.Windows.Forms.GroupBox
    Friend WithEvents grpDataFileGrowth As System.Windows.Forms.GroupBox
    Friend WithEvents grpLogFileMax As System.Windows.Forms.GroupBox
    Friend WithEvents numLogMaxRestrict As System.Windows.Forms.NumericUpDown
    Friend WithEvents radLogMaxRestrict As System.Windows.Forms.RadioButton
    Friend WithEvents radLogMaxUnrestricted As System.Windows.Forms.RadioButton
    Friend WithEvents grpLogFileGrowth As System.Windows.Forms.GroupBox
    Friend WithEvents numLogGrowthPercent As System.Windows.Forms.NumericUpDown
    Friend WithEvents numLogGrowthMb As System.Windows.Forms.NumericUpDown
    Friend WithEvents radLogGrowthPercent As System.Windows.Forms.RadioButton
    Friend WithEvents radLogGrowthMb As System.Windows.Forms.RadioButton
    Friend WithEvents chkLogAutoGrow As System.Windows.Forms.CheckBox
    Friend WithEvents grpDataFileMax As System.Windows.Forms.GroupBox
    Friend WithEvents numDataMaxRestrict As System.Windows.Forms.NumericUpDown
    Friend WithEvents radDataMaxRestrict As System.Windows.Forms.RadioButton
    Friend WithEvents radDataMaxUnrestricted As System.Windows.Forms.RadioButton
    Friend WithEvents numDataGrowthPercent As System.Windows.Forms.NumericUpDown
    Friend WithEvents numDataGrowthMb As System.Windows.Forms.NumericUpDown
    Friend WithEvents radDataGrowthPercent As System.Windows.Forms.RadioButton
    Friend WithEvents radDataGrowthMb As System.Windows.Forms.RadioButton
    Friend WithEvents grpInitialData As System.Windows.Forms.GroupBox
    Friend WithEvents grpInitialLog As System.Windows.Forms.GroupBox
    Friend WithEvents numInitialLog As System.Windows.Forms.NumericUpDown
    Friend WithEvents chkInitialLog As System.Windows.Forms.CheckBox
    Friend WithEvents numInitialData As System.Windows.Forms.NumericUpDown
    Friend WithEvents chkInitialData As System.Windows.Forms.CheckBox

End Class
