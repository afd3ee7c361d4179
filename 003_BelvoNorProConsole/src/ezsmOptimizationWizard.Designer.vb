<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ezsmOptimizationWizard
    Inherits ezmsWizardDialog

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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ezsmOptimizationWizard))
        Me.TabOperation = New System.Windows.Forms.TabPage
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.chkSequential = New System.Windows.Forms.CheckBox
        Me.lblRemarks = New System.Windows.Forms.Label
        Me.lblRuleNameTitle = New System.Windows.Forms.Label
        Me.txtSuffix = New System.Windows.Forms.TextBox
        Me.txtRuleName = New System.Windows.Forms.TextBox
        Me.lblSuffix = New System.Windows.Forms.Label
        Me.radReindex = New System.Windows.Forms.RadioButton
        Me.radIntegrityCheck = New System.Windows.Forms.RadioButton
        Me.radShrink = New System.Windows.Forms.RadioButton
        Me.radStatistics = New System.Windows.Forms.RadioButton
        Me.TabDefrag = New System.Windows.Forms.TabPage
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.lblScanDensityPercent = New System.Windows.Forms.Label
        Me.lblUseSimpleDesc = New System.Windows.Forms.Label
        Me.lblScanDensityDesc = New System.Windows.Forms.Label
        Me.numScanDensity = New System.Windows.Forms.NumericUpDown
        Me.lblScanDensityTitle = New System.Windows.Forms.Label
        Me.radRebuild = New System.Windows.Forms.RadioButton
        Me.radDefrag = New System.Windows.Forms.RadioButton
        Me.pnlSettings = New System.Windows.Forms.Panel
        Me.lblPercent = New System.Windows.Forms.Label
        Me.numFillFactor = New System.Windows.Forms.NumericUpDown
        Me.radFillSpecific = New System.Windows.Forms.RadioButton
        Me.radFillOriginal = New System.Windows.Forms.RadioButton
        Me.chkSimpleRecovery = New System.Windows.Forms.CheckBox
        Me.TabRuleFailed = New System.Windows.Forms.TabPage
        Me.GroupBox6 = New System.Windows.Forms.GroupBox
        Me.chkCommandFailed = New System.Windows.Forms.CheckBox
        Me.btnBrowseFailed = New System.Windows.Forms.Button
        Me.radTsqlFailed = New System.Windows.Forms.RadioButton
        Me.txtCommandLineFailed = New System.Windows.Forms.TextBox
        Me.radCommandLineFailed = New System.Windows.Forms.RadioButton
        Me.txtTsqlFailed = New System.Windows.Forms.TextBox
        Me.TabRuleSuccess = New System.Windows.Forms.TabPage
        Me.GroupBox7 = New System.Windows.Forms.GroupBox
        Me.chkCommandSuccess = New System.Windows.Forms.CheckBox
        Me.btnBrowseSuccess = New System.Windows.Forms.Button
        Me.radTsqlSuccess = New System.Windows.Forms.RadioButton
        Me.txtCommandLineSuccess = New System.Windows.Forms.TextBox
        Me.radCommandLineSuccess = New System.Windows.Forms.RadioButton
        Me.txtTsqlSuccess = New System.Windows.Forms.TextBox
        Me.TabSummary = New System.Windows.Forms.TabPage
        Me.GroupBox8 = New System.Windows.Forms.GroupBox
        Me.HtmlWindow1 = New HTMLayout.HtmlWindow
        Me.TabIndexes = New System.Windows.Forms.TabPage
        Me.GroupBox9 = New System.Windows.Forms.GroupBox
        Me.chkIndexes = New System.Windows.Forms.CheckBox
        Me.lblRemarksIndex = New System.Windows.Forms.Label
        Me.GroupBox3 = New System.Windows.Forms.GroupBox
        Me.radRepairDataLoss = New System.Windows.Forms.RadioButton
        Me.radRepairFast = New System.Windows.Forms.RadioButton
        Me.radRepairRebuild = New System.Windows.Forms.RadioButton
        Me.TabDataLogSize = New System.Windows.Forms.TabPage
        Me.GroupBox4 = New System.Windows.Forms.GroupBox
        Me.lblRemarksShrink = New System.Windows.Forms.Label
        Me.chkDatabase = New System.Windows.Forms.CheckBox
        Me.lblMB = New System.Windows.Forms.Label
        Me.chkLog = New System.Windows.Forms.CheckBox
        Me.numLogSize = New System.Windows.Forms.NumericUpDown
        Me.lblDatabaseSize = New System.Windows.Forms.Label
        Me.lblLogSize = New System.Windows.Forms.Label
        Me.numDatabaseSize = New System.Windows.Forms.NumericUpDown
        Me.Label4 = New System.Windows.Forms.Label
        Me.TabSchedule = New System.Windows.Forms.TabPage
        Me.GroupBox5 = New System.Windows.Forms.GroupBox
        Me.txtSchedule = New System.Windows.Forms.TextBox
        Me.btnScheduleChange = New System.Windows.Forms.Button
        Me.chkImmediateShrink = New System.Windows.Forms.CheckBox
        Me.lblImmediateShrinkDesc = New System.Windows.Forms.Label
        Me.tabControl1.SuspendLayout()
        CType(Me.pictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabOperation.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.TabDefrag.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        CType(Me.numScanDensity, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlSettings.SuspendLayout()
        CType(Me.numFillFactor, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabRuleFailed.SuspendLayout()
        Me.GroupBox6.SuspendLayout()
        Me.TabRuleSuccess.SuspendLayout()
        Me.GroupBox7.SuspendLayout()
        Me.TabSummary.SuspendLayout()
        Me.GroupBox8.SuspendLayout()
        Me.TabIndexes.SuspendLayout()
        Me.GroupBox9.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.TabDataLogSize.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        CType(Me.numLogSize, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numDatabaseSize, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabSchedule.SuspendLayout()
        Me.GroupBox5.SuspendLayout()
        Me.SuspendLayout()
        '
        'tabControl1
        '
        Me.tabControl1.Controls.Add(Me.TabOperation)
        Me.tabControl1.Controls.Add(Me.TabDefrag)
        Me.tabControl1.Controls.Add(Me.TabIndexes)
        Me.tabControl1.Controls.Add(Me.TabDataLogSize)
        Me.tabControl1.Controls.Add(Me.TabSchedule)
        Me.tabControl1.Controls.Add(Me.TabRuleFailed)
        Me.tabControl1.Controls.Add(Me.TabRuleSuccess)
        Me.tabControl1.Controls.Add(Me.TabSummary)
        Me.tabControl1.Size = New System.Drawing.Size(466, 284)
        '
        'pictureBox1
        '
        Me.pictureBox1.Image = CType(resources.GetObject("pictureBox1.Image"), System.Drawing.Image)
        '
        'TabOperation
        '
        Me.TabOperation.Controls.Add(Me.GroupBox2)
        Me.TabOperation.Location = New System.Drawing.Point(4, 25)
        Me.TabOperation.Name = "TabOperation"
        Me.TabOperation.Padding = New System.Windows.Forms.Padding(3)
        Me.TabOperation.Size = New System.Drawing.Size(458, 255)
        Me.TabOperation.TabIndex = 0
        Me.TabOperation.Text = "Select Operation"
        Me.TabOperation.UseVisualStyleBackColor = True
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.chkSequential)
        Me.GroupBox2.Controls.Add(Me.lblRemarks)
        Me.GroupBox2.Controls.Add(Me.lblRuleNameTitle)
        Me.GroupBox2.Controls.Add(Me.txtSuffix)
        Me.GroupBox2.Controls.Add(Me.txtRuleName)
        Me.GroupBox2.Controls.Add(Me.lblSuffix)
        Me.GroupBox2.Controls.Add(Me.radReindex)
        Me.GroupBox2.Controls.Add(Me.radIntegrityCheck)
        Me.GroupBox2.Controls.Add(Me.radShrink)
        Me.GroupBox2.Controls.Add(Me.radStatistics)
        Me.GroupBox2.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox2.Location = New System.Drawing.Point(3, 3)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(452, 216)
        Me.GroupBox2.TabIndex = 28
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Optimization Options"
        '
        'chkSequential
        '
        Me.chkSequential.AutoSize = True
        Me.chkSequential.Checked = True
        Me.chkSequential.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkSequential.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.chkSequential.Location = New System.Drawing.Point(9, 194)
        Me.chkSequential.Name = "chkSequential"
        Me.chkSequential.Size = New System.Drawing.Size(306, 17)
        Me.chkSequential.TabIndex = 35
        Me.chkSequential.Text = "Use sequential step-by-step execution for this job"
        Me.chkSequential.UseVisualStyleBackColor = True
        '
        'lblRemarks
        '
        Me.lblRemarks.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.lblRemarks.ForeColor = System.Drawing.Color.Maroon
        Me.lblRemarks.Location = New System.Drawing.Point(218, 16)
        Me.lblRemarks.Name = "lblRemarks"
        Me.lblRemarks.Size = New System.Drawing.Size(228, 117)
        Me.lblRemarks.TabIndex = 34
        '
        'lblRuleNameTitle
        '
        Me.lblRuleNameTitle.AutoSize = True
        Me.lblRuleNameTitle.Location = New System.Drawing.Point(6, 147)
        Me.lblRuleNameTitle.Name = "lblRuleNameTitle"
        Me.lblRuleNameTitle.Size = New System.Drawing.Size(61, 13)
        Me.lblRuleNameTitle.TabIndex = 30
        Me.lblRuleNameTitle.Text = "Rule name:"
        '
        'txtSuffix
        '
        Me.txtSuffix.Enabled = False
        Me.txtSuffix.Location = New System.Drawing.Point(73, 168)
        Me.txtSuffix.Name = "txtSuffix"
        Me.txtSuffix.Size = New System.Drawing.Size(250, 20)
        Me.txtSuffix.TabIndex = 29
        '
        'txtRuleName
        '
        Me.txtRuleName.Location = New System.Drawing.Point(73, 144)
        Me.txtRuleName.Name = "txtRuleName"
        Me.txtRuleName.Size = New System.Drawing.Size(250, 20)
        Me.txtRuleName.TabIndex = 28
        '
        'lblSuffix
        '
        Me.lblSuffix.AutoSize = True
        Me.lblSuffix.Location = New System.Drawing.Point(6, 171)
        Me.lblSuffix.Name = "lblSuffix"
        Me.lblSuffix.Size = New System.Drawing.Size(59, 13)
        Me.lblSuffix.TabIndex = 33
        Me.lblSuffix.Text = "Rule suffix:"
        '
        'radReindex
        '
        Me.radReindex.AutoSize = True
        Me.radReindex.Checked = True
        Me.radReindex.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.radReindex.Location = New System.Drawing.Point(9, 19)
        Me.radReindex.Name = "radReindex"
        Me.radReindex.Size = New System.Drawing.Size(128, 17)
        Me.radReindex.TabIndex = 24
        Me.radReindex.TabStop = True
        Me.radReindex.Text = "Database Reindex"
        Me.radReindex.UseVisualStyleBackColor = True
        '
        'radIntegrityCheck
        '
        Me.radIntegrityCheck.AutoSize = True
        Me.radIntegrityCheck.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.radIntegrityCheck.Location = New System.Drawing.Point(9, 88)
        Me.radIntegrityCheck.Name = "radIntegrityCheck"
        Me.radIntegrityCheck.Size = New System.Drawing.Size(170, 17)
        Me.radIntegrityCheck.TabIndex = 27
        Me.radIntegrityCheck.Text = "Database Integrity Check"
        Me.radIntegrityCheck.UseVisualStyleBackColor = True
        '
        'radShrink
        '
        Me.radShrink.AutoSize = True
        Me.radShrink.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.radShrink.Location = New System.Drawing.Point(9, 42)
        Me.radShrink.Name = "radShrink"
        Me.radShrink.Size = New System.Drawing.Size(118, 17)
        Me.radShrink.TabIndex = 25
        Me.radShrink.Text = "Database Shrink"
        Me.radShrink.UseVisualStyleBackColor = True
        '
        'radStatistics
        '
        Me.radStatistics.AutoSize = True
        Me.radStatistics.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.radStatistics.Location = New System.Drawing.Point(9, 65)
        Me.radStatistics.Name = "radStatistics"
        Me.radStatistics.Size = New System.Drawing.Size(179, 17)
        Me.radStatistics.TabIndex = 26
        Me.radStatistics.Text = "Update Database Statistics"
        Me.radStatistics.UseVisualStyleBackColor = True
        '
        'TabDefrag
        '
        Me.TabDefrag.Controls.Add(Me.GroupBox1)
        Me.TabDefrag.Location = New System.Drawing.Point(4, 25)
        Me.TabDefrag.Name = "TabDefrag"
        Me.TabDefrag.Padding = New System.Windows.Forms.Padding(3)
        Me.TabDefrag.Size = New System.Drawing.Size(458, 255)
        Me.TabDefrag.TabIndex = 1
        Me.TabDefrag.Text = "Optimization Options"
        Me.TabDefrag.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.lblImmediateShrinkDesc)
        Me.GroupBox1.Controls.Add(Me.chkImmediateShrink)
        Me.GroupBox1.Controls.Add(Me.lblScanDensityPercent)
        Me.GroupBox1.Controls.Add(Me.lblUseSimpleDesc)
        Me.GroupBox1.Controls.Add(Me.lblScanDensityDesc)
        Me.GroupBox1.Controls.Add(Me.numScanDensity)
        Me.GroupBox1.Controls.Add(Me.lblScanDensityTitle)
        Me.GroupBox1.Controls.Add(Me.radRebuild)
        Me.GroupBox1.Controls.Add(Me.radDefrag)
        Me.GroupBox1.Controls.Add(Me.pnlSettings)
        Me.GroupBox1.Controls.Add(Me.chkSimpleRecovery)
        Me.GroupBox1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBox1.Location = New System.Drawing.Point(3, 3)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(452, 249)
        Me.GroupBox1.TabIndex = 27
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Optimization Options"
        '
        'lblScanDensityPercent
        '
        Me.lblScanDensityPercent.AutoSize = True
        Me.lblScanDensityPercent.Location = New System.Drawing.Point(219, 21)
        Me.lblScanDensityPercent.Name = "lblScanDensityPercent"
        Me.lblScanDensityPercent.Size = New System.Drawing.Size(21, 13)
        Me.lblScanDensityPercent.TabIndex = 29
        Me.lblScanDensityPercent.Text = "(%)"
        '
        'lblUseSimpleDesc
        '
        Me.lblUseSimpleDesc.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.lblUseSimpleDesc.ForeColor = System.Drawing.Color.Gray
        Me.lblUseSimpleDesc.Location = New System.Drawing.Point(3, 152)
        Me.lblUseSimpleDesc.Name = "lblUseSimpleDesc"
        Me.lblUseSimpleDesc.Size = New System.Drawing.Size(443, 30)
        Me.lblUseSimpleDesc.TabIndex = 28
        Me.lblUseSimpleDesc.Text = "For FULL recovery model databases, you may use this option to temporarily change " & _
            "the recovery model to SIMPLE (to avoid writing the index optimizations in the lo" & _
            "g file)"
        '
        'lblScanDensityDesc
        '
        Me.lblScanDensityDesc.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.lblScanDensityDesc.ForeColor = System.Drawing.Color.Gray
        Me.lblScanDensityDesc.Location = New System.Drawing.Point(3, 42)
        Me.lblScanDensityDesc.Name = "lblScanDensityDesc"
        Me.lblScanDensityDesc.Size = New System.Drawing.Size(443, 38)
        Me.lblScanDensityDesc.TabIndex = 27
        Me.lblScanDensityDesc.Text = resources.GetString("lblScanDensityDesc.Text")
        '
        'numScanDensity
        '
        Me.numScanDensity.Location = New System.Drawing.Point(170, 19)
        Me.numScanDensity.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.numScanDensity.Name = "numScanDensity"
        Me.numScanDensity.Size = New System.Drawing.Size(43, 20)
        Me.numScanDensity.TabIndex = 26
        Me.numScanDensity.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.numScanDensity.Value = New Decimal(New Integer() {85, 0, 0, 0})
        '
        'lblScanDensityTitle
        '
        Me.lblScanDensityTitle.AutoSize = True
        Me.lblScanDensityTitle.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.lblScanDensityTitle.Location = New System.Drawing.Point(6, 21)
        Me.lblScanDensityTitle.Name = "lblScanDensityTitle"
        Me.lblScanDensityTitle.Size = New System.Drawing.Size(158, 13)
        Me.lblScanDensityTitle.TabIndex = 25
        Me.lblScanDensityTitle.Text = "Index scan density margin:"
        '
        'radRebuild
        '
        Me.radRebuild.AutoSize = True
        Me.radRebuild.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.radRebuild.Location = New System.Drawing.Point(9, 106)
        Me.radRebuild.Name = "radRebuild"
        Me.radRebuild.Size = New System.Drawing.Size(120, 17)
        Me.radRebuild.TabIndex = 22
        Me.radRebuild.Text = "Defrag && Rebuild"
        Me.radRebuild.UseVisualStyleBackColor = True
        '
        'radDefrag
        '
        Me.radDefrag.AutoSize = True
        Me.radDefrag.Checked = True
        Me.radDefrag.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.radDefrag.Location = New System.Drawing.Point(9, 83)
        Me.radDefrag.Name = "radDefrag"
        Me.radDefrag.Size = New System.Drawing.Size(91, 17)
        Me.radDefrag.TabIndex = 21
        Me.radDefrag.TabStop = True
        Me.radDefrag.Text = "Defrag Only"
        Me.radDefrag.UseVisualStyleBackColor = True
        '
        'pnlSettings
        '
        Me.pnlSettings.Controls.Add(Me.numFillFactor)
        Me.pnlSettings.Controls.Add(Me.radFillSpecific)
        Me.pnlSettings.Controls.Add(Me.radFillOriginal)
        Me.pnlSettings.Controls.Add(Me.lblPercent)
        Me.pnlSettings.Location = New System.Drawing.Point(135, 103)
        Me.pnlSettings.Name = "pnlSettings"
        Me.pnlSettings.Size = New System.Drawing.Size(311, 26)
        Me.pnlSettings.TabIndex = 23
        '
        'lblPercent
        '
        Me.lblPercent.AutoSize = True
        Me.lblPercent.Location = New System.Drawing.Point(286, 6)
        Me.lblPercent.Name = "lblPercent"
        Me.lblPercent.Size = New System.Drawing.Size(21, 13)
        Me.lblPercent.TabIndex = 3
        Me.lblPercent.Text = "(%)"
        '
        'numFillFactor
        '
        Me.numFillFactor.Location = New System.Drawing.Point(245, 3)
        Me.numFillFactor.Name = "numFillFactor"
        Me.numFillFactor.Size = New System.Drawing.Size(43, 20)
        Me.numFillFactor.TabIndex = 2
        Me.numFillFactor.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.numFillFactor.Value = New Decimal(New Integer() {70, 0, 0, 0})
        '
        'radFillSpecific
        '
        Me.radFillSpecific.AutoSize = True
        Me.radFillSpecific.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.radFillSpecific.Location = New System.Drawing.Point(131, 3)
        Me.radFillSpecific.Name = "radFillSpecific"
        Me.radFillSpecific.Size = New System.Drawing.Size(108, 17)
        Me.radFillSpecific.TabIndex = 1
        Me.radFillSpecific.Text = "Specific fill factor:"
        Me.radFillSpecific.UseVisualStyleBackColor = True
        '
        'radFillOriginal
        '
        Me.radFillOriginal.AutoSize = True
        Me.radFillOriginal.Checked = True
        Me.radFillOriginal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.radFillOriginal.Location = New System.Drawing.Point(3, 3)
        Me.radFillOriginal.Name = "radFillOriginal"
        Me.radFillOriginal.Size = New System.Drawing.Size(122, 17)
        Me.radFillOriginal.TabIndex = 0
        Me.radFillOriginal.TabStop = True
        Me.radFillOriginal.Text = "Use original fill factor"
        Me.radFillOriginal.UseVisualStyleBackColor = True
        '
        'chkSimpleRecovery
        '
        Me.chkSimpleRecovery.AutoSize = True
        Me.chkSimpleRecovery.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.chkSimpleRecovery.Location = New System.Drawing.Point(9, 135)
        Me.chkSimpleRecovery.Name = "chkSimpleRecovery"
        Me.chkSimpleRecovery.Size = New System.Drawing.Size(250, 17)
        Me.chkSimpleRecovery.TabIndex = 24
        Me.chkSimpleRecovery.Text = "Use SIMPLE recovery for this operation"
        Me.chkSimpleRecovery.UseVisualStyleBackColor = True
        '
        'TabRuleFailed
        '
        Me.TabRuleFailed.Controls.Add(Me.GroupBox6)
        Me.TabRuleFailed.Location = New System.Drawing.Point(4, 25)
        Me.TabRuleFailed.Name = "TabRuleFailed"
        Me.TabRuleFailed.Padding = New System.Windows.Forms.Padding(3)
        Me.TabRuleFailed.Size = New System.Drawing.Size(458, 255)
        Me.TabRuleFailed.TabIndex = 2
        Me.TabRuleFailed.Text = "Rule Failed"
        Me.TabRuleFailed.UseVisualStyleBackColor = True
        '
        'GroupBox6
        '
        Me.GroupBox6.Controls.Add(Me.chkCommandFailed)
        Me.GroupBox6.Controls.Add(Me.btnBrowseFailed)
        Me.GroupBox6.Controls.Add(Me.radTsqlFailed)
        Me.GroupBox6.Controls.Add(Me.txtCommandLineFailed)
        Me.GroupBox6.Controls.Add(Me.radCommandLineFailed)
        Me.GroupBox6.Controls.Add(Me.txtTsqlFailed)
        Me.GroupBox6.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox6.Location = New System.Drawing.Point(3, 3)
        Me.GroupBox6.Name = "GroupBox6"
        Me.GroupBox6.Size = New System.Drawing.Size(452, 210)
        Me.GroupBox6.TabIndex = 17
        Me.GroupBox6.TabStop = False
        Me.GroupBox6.Text = "Rule Failed Options"
        '
        'chkCommandFailed
        '
        Me.chkCommandFailed.AutoSize = True
        Me.chkCommandFailed.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.chkCommandFailed.Location = New System.Drawing.Point(6, 19)
        Me.chkCommandFailed.Name = "chkCommandFailed"
        Me.chkCommandFailed.Size = New System.Drawing.Size(247, 17)
        Me.chkCommandFailed.TabIndex = 11
        Me.chkCommandFailed.Text = "Perform this operation if the rule Failed"
        Me.chkCommandFailed.UseVisualStyleBackColor = True
        '
        'btnBrowseFailed
        '
        Me.btnBrowseFailed.Enabled = False
        Me.btnBrowseFailed.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnBrowseFailed.Location = New System.Drawing.Point(368, 179)
        Me.btnBrowseFailed.Name = "btnBrowseFailed"
        Me.btnBrowseFailed.Size = New System.Drawing.Size(65, 20)
        Me.btnBrowseFailed.TabIndex = 16
        Me.btnBrowseFailed.Text = "Browse"
        Me.btnBrowseFailed.UseVisualStyleBackColor = True
        '
        'radTsqlFailed
        '
        Me.radTsqlFailed.AutoSize = True
        Me.radTsqlFailed.Checked = True
        Me.radTsqlFailed.Location = New System.Drawing.Point(15, 42)
        Me.radTsqlFailed.Name = "radTsqlFailed"
        Me.radTsqlFailed.Size = New System.Drawing.Size(117, 17)
        Me.radTsqlFailed.TabIndex = 12
        Me.radTsqlFailed.TabStop = True
        Me.radTsqlFailed.Text = "Run a TSQL query:"
        Me.radTsqlFailed.UseVisualStyleBackColor = True
        '
        'txtCommandLineFailed
        '
        Me.txtCommandLineFailed.Enabled = False
        Me.txtCommandLineFailed.Location = New System.Drawing.Point(15, 179)
        Me.txtCommandLineFailed.Name = "txtCommandLineFailed"
        Me.txtCommandLineFailed.Size = New System.Drawing.Size(347, 20)
        Me.txtCommandLineFailed.TabIndex = 15
        '
        'radCommandLineFailed
        '
        Me.radCommandLineFailed.AutoSize = True
        Me.radCommandLineFailed.Location = New System.Drawing.Point(15, 156)
        Me.radCommandLineFailed.Name = "radCommandLineFailed"
        Me.radCommandLineFailed.Size = New System.Drawing.Size(135, 17)
        Me.radCommandLineFailed.TabIndex = 13
        Me.radCommandLineFailed.Text = "Execute command line:"
        Me.radCommandLineFailed.UseVisualStyleBackColor = True
        '
        'txtTsqlFailed
        '
        Me.txtTsqlFailed.Enabled = False
        Me.txtTsqlFailed.Location = New System.Drawing.Point(15, 65)
        Me.txtTsqlFailed.Multiline = True
        Me.txtTsqlFailed.Name = "txtTsqlFailed"
        Me.txtTsqlFailed.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtTsqlFailed.Size = New System.Drawing.Size(418, 85)
        Me.txtTsqlFailed.TabIndex = 14
        '
        'TabRuleSuccess
        '
        Me.TabRuleSuccess.Controls.Add(Me.GroupBox7)
        Me.TabRuleSuccess.Location = New System.Drawing.Point(4, 25)
        Me.TabRuleSuccess.Name = "TabRuleSuccess"
        Me.TabRuleSuccess.Padding = New System.Windows.Forms.Padding(3)
        Me.TabRuleSuccess.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TabRuleSuccess.Size = New System.Drawing.Size(458, 255)
        Me.TabRuleSuccess.TabIndex = 3
        Me.TabRuleSuccess.Text = "Rule Success"
        Me.TabRuleSuccess.UseVisualStyleBackColor = True
        '
        'GroupBox7
        '
        Me.GroupBox7.Controls.Add(Me.chkCommandSuccess)
        Me.GroupBox7.Controls.Add(Me.btnBrowseSuccess)
        Me.GroupBox7.Controls.Add(Me.radTsqlSuccess)
        Me.GroupBox7.Controls.Add(Me.txtCommandLineSuccess)
        Me.GroupBox7.Controls.Add(Me.radCommandLineSuccess)
        Me.GroupBox7.Controls.Add(Me.txtTsqlSuccess)
        Me.GroupBox7.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox7.Location = New System.Drawing.Point(3, 3)
        Me.GroupBox7.Name = "GroupBox7"
        Me.GroupBox7.Size = New System.Drawing.Size(452, 210)
        Me.GroupBox7.TabIndex = 17
        Me.GroupBox7.TabStop = False
        Me.GroupBox7.Text = "Rule Success Options"
        '
        'chkCommandSuccess
        '
        Me.chkCommandSuccess.AutoSize = True
        Me.chkCommandSuccess.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.chkCommandSuccess.Location = New System.Drawing.Point(6, 19)
        Me.chkCommandSuccess.Name = "chkCommandSuccess"
        Me.chkCommandSuccess.Size = New System.Drawing.Size(275, 17)
        Me.chkCommandSuccess.TabIndex = 11
        Me.chkCommandSuccess.Text = "Perform this operation if the rule Succeeded"
        Me.chkCommandSuccess.UseVisualStyleBackColor = True
        '
        'btnBrowseSuccess
        '
        Me.btnBrowseSuccess.Enabled = False
        Me.btnBrowseSuccess.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnBrowseSuccess.Location = New System.Drawing.Point(368, 179)
        Me.btnBrowseSuccess.Name = "btnBrowseSuccess"
        Me.btnBrowseSuccess.Size = New System.Drawing.Size(65, 20)
        Me.btnBrowseSuccess.TabIndex = 16
        Me.btnBrowseSuccess.Text = "Browse"
        Me.btnBrowseSuccess.UseVisualStyleBackColor = True
        '
        'radTsqlSuccess
        '
        Me.radTsqlSuccess.AutoSize = True
        Me.radTsqlSuccess.Checked = True
        Me.radTsqlSuccess.Location = New System.Drawing.Point(15, 42)
        Me.radTsqlSuccess.Name = "radTsqlSuccess"
        Me.radTsqlSuccess.Size = New System.Drawing.Size(117, 17)
        Me.radTsqlSuccess.TabIndex = 12
        Me.radTsqlSuccess.TabStop = True
        Me.radTsqlSuccess.Text = "Run a TSQL query:"
        Me.radTsqlSuccess.UseVisualStyleBackColor = True
        '
        'txtCommandLineSuccess
        '
        Me.txtCommandLineSuccess.Enabled = False
        Me.txtCommandLineSuccess.Location = New System.Drawing.Point(15, 179)
        Me.txtCommandLineSuccess.Name = "txtCommandLineSuccess"
        Me.txtCommandLineSuccess.Size = New System.Drawing.Size(347, 20)
        Me.txtCommandLineSuccess.TabIndex = 15
        '
        'radCommandLineSuccess
        '
        Me.radCommandLineSuccess.AutoSize = True
        Me.radCommandLineSuccess.Location = New System.Drawing.Point(15, 156)
        Me.radCommandLineSuccess.Name = "radCommandLineSuccess"
        Me.radCommandLineSuccess.Size = New System.Drawing.Size(135, 17)
        Me.radCommandLineSuccess.TabIndex = 13
        Me.radCommandLineSuccess.Text = "Execute command line:"
        Me.radCommandLineSuccess.UseVisualStyleBackColor = True
        '
        'txtTsqlSuccess
        '
        Me.txtTsqlSuccess.Enabled = False
        Me.txtTsqlSuccess.Location = New System.Drawing.Point(15, 65)
        Me.txtTsqlSuccess.Multiline = True
        Me.txtTsqlSuccess.Name = "txtTsqlSuccess"
        Me.txtTsqlSuccess.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtTsqlSuccess.Size = New System.Drawing.Size(418, 85)
        Me.txtTsqlSuccess.TabIndex = 14
        '
        'TabSummary
        '
        Me.TabSummary.Controls.Add(Me.GroupBox8)
        Me.TabSummary.Location = New System.Drawing.Point(4, 25)
        Me.TabSummary.Name = "TabSummary"
        Me.TabSummary.Padding = New System.Windows.Forms.Padding(3)
        Me.TabSummary.Size = New System.Drawing.Size(458, 255)
        Me.TabSummary.TabIndex = 4
        Me.TabSummary.Text = "Summary"
        Me.TabSummary.UseVisualStyleBackColor = True
        '
        'GroupBox8
        '
        Me.GroupBox8.Controls.Add(Me.HtmlWindow1)
        Me.GroupBox8.Location = New System.Drawing.Point(6, 6)
        Me.GroupBox8.Name = "GroupBox8"
        Me.GroupBox8.Size = New System.Drawing.Size(449, 231)
        Me.GroupBox8.TabIndex = 13
        Me.GroupBox8.TabStop = False
        Me.GroupBox8.Text = "Summary"
        '
        'HtmlWindow1
        '
        Me.HtmlWindow1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.HtmlWindow1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.HtmlWindow1.Location = New System.Drawing.Point(3, 16)
        Me.HtmlWindow1.Name = "HtmlWindow1"
        Me.HtmlWindow1.Size = New System.Drawing.Size(443, 212)
        Me.HtmlWindow1.TabIndex = 3
        Me.HtmlWindow1.Text = Nothing
        '
        'TabIndexes
        '
        Me.TabIndexes.Controls.Add(Me.GroupBox9)
        Me.TabIndexes.Location = New System.Drawing.Point(4, 25)
        Me.TabIndexes.Name = "TabIndexes"
        Me.TabIndexes.Padding = New System.Windows.Forms.Padding(3)
        Me.TabIndexes.Size = New System.Drawing.Size(458, 255)
        Me.TabIndexes.TabIndex = 5
        Me.TabIndexes.Text = "Optimization Options"
        Me.TabIndexes.UseVisualStyleBackColor = True
        '
        'GroupBox9
        '
        Me.GroupBox9.Controls.Add(Me.chkIndexes)
        Me.GroupBox9.Controls.Add(Me.lblRemarksIndex)
        Me.GroupBox9.Controls.Add(Me.GroupBox3)
        Me.GroupBox9.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox9.Location = New System.Drawing.Point(3, 3)
        Me.GroupBox9.Name = "GroupBox9"
        Me.GroupBox9.Size = New System.Drawing.Size(452, 147)
        Me.GroupBox9.TabIndex = 33
        Me.GroupBox9.TabStop = False
        Me.GroupBox9.Text = "Integrity Check Settings"
        '
        'chkIndexes
        '
        Me.chkIndexes.AutoSize = True
        Me.chkIndexes.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.chkIndexes.Location = New System.Drawing.Point(12, 19)
        Me.chkIndexes.Name = "chkIndexes"
        Me.chkIndexes.Size = New System.Drawing.Size(174, 17)
        Me.chkIndexes.TabIndex = 26
        Me.chkIndexes.Text = "Include Database Indexes"
        Me.chkIndexes.UseVisualStyleBackColor = True
        '
        'lblRemarksIndex
        '
        Me.lblRemarksIndex.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.lblRemarksIndex.ForeColor = System.Drawing.Color.Maroon
        Me.lblRemarksIndex.Location = New System.Drawing.Point(253, 16)
        Me.lblRemarksIndex.Name = "lblRemarksIndex"
        Me.lblRemarksIndex.Size = New System.Drawing.Size(193, 115)
        Me.lblRemarksIndex.TabIndex = 32
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.radRepairDataLoss)
        Me.GroupBox3.Controls.Add(Me.radRepairFast)
        Me.GroupBox3.Controls.Add(Me.radRepairRebuild)
        Me.GroupBox3.Location = New System.Drawing.Point(12, 42)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(194, 89)
        Me.GroupBox3.TabIndex = 31
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Repair type"
        '
        'radRepairDataLoss
        '
        Me.radRepairDataLoss.AutoSize = True
        Me.radRepairDataLoss.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.radRepairDataLoss.Location = New System.Drawing.Point(6, 62)
        Me.radRepairDataLoss.Name = "radRepairDataLoss"
        Me.radRepairDataLoss.Size = New System.Drawing.Size(165, 17)
        Me.radRepairDataLoss.TabIndex = 30
        Me.radRepairDataLoss.Text = "Repair_Allow_Data_Loss"
        Me.radRepairDataLoss.UseVisualStyleBackColor = True
        '
        'radRepairFast
        '
        Me.radRepairFast.AutoSize = True
        Me.radRepairFast.Checked = True
        Me.radRepairFast.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.radRepairFast.Location = New System.Drawing.Point(6, 19)
        Me.radRepairFast.Name = "radRepairFast"
        Me.radRepairFast.Size = New System.Drawing.Size(93, 17)
        Me.radRepairFast.TabIndex = 28
        Me.radRepairFast.TabStop = True
        Me.radRepairFast.Text = "Repair_Fast"
        Me.radRepairFast.UseVisualStyleBackColor = True
        '
        'radRepairRebuild
        '
        Me.radRepairRebuild.AutoSize = True
        Me.radRepairRebuild.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.radRepairRebuild.Location = New System.Drawing.Point(6, 40)
        Me.radRepairRebuild.Name = "radRepairRebuild"
        Me.radRepairRebuild.Size = New System.Drawing.Size(111, 17)
        Me.radRepairRebuild.TabIndex = 29
        Me.radRepairRebuild.Text = "Repair_Rebuild"
        Me.radRepairRebuild.UseVisualStyleBackColor = True
        '
        'TabDataLogSize
        '
        Me.TabDataLogSize.Controls.Add(Me.GroupBox4)
        Me.TabDataLogSize.Location = New System.Drawing.Point(4, 25)
        Me.TabDataLogSize.Name = "TabDataLogSize"
        Me.TabDataLogSize.Padding = New System.Windows.Forms.Padding(3)
        Me.TabDataLogSize.Size = New System.Drawing.Size(458, 255)
        Me.TabDataLogSize.TabIndex = 6
        Me.TabDataLogSize.Text = "Optimization Options"
        Me.TabDataLogSize.UseVisualStyleBackColor = True
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.lblRemarksShrink)
        Me.GroupBox4.Controls.Add(Me.chkDatabase)
        Me.GroupBox4.Controls.Add(Me.lblMB)
        Me.GroupBox4.Controls.Add(Me.chkLog)
        Me.GroupBox4.Controls.Add(Me.numLogSize)
        Me.GroupBox4.Controls.Add(Me.lblDatabaseSize)
        Me.GroupBox4.Controls.Add(Me.lblLogSize)
        Me.GroupBox4.Controls.Add(Me.numDatabaseSize)
        Me.GroupBox4.Controls.Add(Me.Label4)
        Me.GroupBox4.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox4.Location = New System.Drawing.Point(3, 3)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(452, 124)
        Me.GroupBox4.TabIndex = 18
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "Shrink Options"
        '
        'lblRemarksShrink
        '
        Me.lblRemarksShrink.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.lblRemarksShrink.ForeColor = System.Drawing.Color.Maroon
        Me.lblRemarksShrink.Location = New System.Drawing.Point(276, 15)
        Me.lblRemarksShrink.Name = "lblRemarksShrink"
        Me.lblRemarksShrink.Size = New System.Drawing.Size(170, 106)
        Me.lblRemarksShrink.TabIndex = 21
        '
        'chkDatabase
        '
        Me.chkDatabase.AutoSize = True
        Me.chkDatabase.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.chkDatabase.Location = New System.Drawing.Point(9, 19)
        Me.chkDatabase.Name = "chkDatabase"
        Me.chkDatabase.Size = New System.Drawing.Size(145, 17)
        Me.chkDatabase.TabIndex = 11
        Me.chkDatabase.Text = "Database Data && Log"
        Me.chkDatabase.UseVisualStyleBackColor = True
        '
        'lblMB
        '
        Me.lblMB.AutoSize = True
        Me.lblMB.Location = New System.Drawing.Point(226, 92)
        Me.lblMB.Name = "lblMB"
        Me.lblMB.Size = New System.Drawing.Size(29, 13)
        Me.lblMB.TabIndex = 17
        Me.lblMB.Text = "(MB)"
        '
        'chkLog
        '
        Me.chkLog.AutoSize = True
        Me.chkLog.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.chkLog.Location = New System.Drawing.Point(9, 72)
        Me.chkLog.Name = "chkLog"
        Me.chkLog.Size = New System.Drawing.Size(132, 17)
        Me.chkLog.TabIndex = 10
        Me.chkLog.Text = "Log File (Truncate)"
        Me.chkLog.UseVisualStyleBackColor = True
        '
        'numLogSize
        '
        Me.numLogSize.Location = New System.Drawing.Point(166, 90)
        Me.numLogSize.Maximum = New Decimal(New Integer() {9999, 0, 0, 0})
        Me.numLogSize.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.numLogSize.Name = "numLogSize"
        Me.numLogSize.Size = New System.Drawing.Size(54, 20)
        Me.numLogSize.TabIndex = 16
        Me.numLogSize.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.numLogSize.ThousandsSeparator = True
        Me.numLogSize.Value = New Decimal(New Integer() {2, 0, 0, 0})
        '
        'lblDatabaseSize
        '
        Me.lblDatabaseSize.AutoSize = True
        Me.lblDatabaseSize.Location = New System.Drawing.Point(6, 39)
        Me.lblDatabaseSize.Name = "lblDatabaseSize"
        Me.lblDatabaseSize.Size = New System.Drawing.Size(154, 13)
        Me.lblDatabaseSize.TabIndex = 12
        Me.lblDatabaseSize.Text = "Desired free space after shrink:"
        '
        'lblLogSize
        '
        Me.lblLogSize.AutoSize = True
        Me.lblLogSize.Location = New System.Drawing.Point(6, 92)
        Me.lblLogSize.Name = "lblLogSize"
        Me.lblLogSize.Size = New System.Drawing.Size(155, 13)
        Me.lblLogSize.TabIndex = 15
        Me.lblLogSize.Text = "Desired log file size after shrink:"
        '
        'numDatabaseSize
        '
        Me.numDatabaseSize.Location = New System.Drawing.Point(166, 37)
        Me.numDatabaseSize.Name = "numDatabaseSize"
        Me.numDatabaseSize.Size = New System.Drawing.Size(40, 20)
        Me.numDatabaseSize.TabIndex = 13
        Me.numDatabaseSize.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.numDatabaseSize.Value = New Decimal(New Integer() {20, 0, 0, 0})
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(212, 39)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(21, 13)
        Me.Label4.TabIndex = 14
        Me.Label4.Text = "(%)"
        '
        'TabSchedule
        '
        Me.TabSchedule.Controls.Add(Me.GroupBox5)
        Me.TabSchedule.Location = New System.Drawing.Point(4, 25)
        Me.TabSchedule.Name = "TabSchedule"
        Me.TabSchedule.Padding = New System.Windows.Forms.Padding(3)
        Me.TabSchedule.Size = New System.Drawing.Size(458, 255)
        Me.TabSchedule.TabIndex = 7
        Me.TabSchedule.Text = "Schedule"
        Me.TabSchedule.UseVisualStyleBackColor = True
        '
        'GroupBox5
        '
        Me.GroupBox5.Controls.Add(Me.txtSchedule)
        Me.GroupBox5.Controls.Add(Me.btnScheduleChange)
        Me.GroupBox5.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox5.Location = New System.Drawing.Point(3, 3)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Size = New System.Drawing.Size(452, 112)
        Me.GroupBox5.TabIndex = 27
        Me.GroupBox5.TabStop = False
        Me.GroupBox5.Text = "Schedule Options"
        '
        'txtSchedule
        '
        Me.txtSchedule.Location = New System.Drawing.Point(6, 19)
        Me.txtSchedule.Multiline = True
        Me.txtSchedule.Name = "txtSchedule"
        Me.txtSchedule.ReadOnly = True
        Me.txtSchedule.Size = New System.Drawing.Size(349, 54)
        Me.txtSchedule.TabIndex = 25
        '
        'btnScheduleChange
        '
        Me.btnScheduleChange.BackColor = System.Drawing.SystemColors.Control
        Me.btnScheduleChange.Location = New System.Drawing.Point(6, 79)
        Me.btnScheduleChange.Name = "btnScheduleChange"
        Me.btnScheduleChange.Size = New System.Drawing.Size(100, 23)
        Me.btnScheduleChange.TabIndex = 26
        Me.btnScheduleChange.Text = "Change Schedule"
        Me.btnScheduleChange.UseVisualStyleBackColor = False
        '
        'chkImmediateShrink
        '
        Me.chkImmediateShrink.AutoSize = True
        Me.chkImmediateShrink.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.chkImmediateShrink.Location = New System.Drawing.Point(9, 185)
        Me.chkImmediateShrink.Name = "chkImmediateShrink"
        Me.chkImmediateShrink.Size = New System.Drawing.Size(395, 17)
        Me.chkImmediateShrink.TabIndex = 31
        Me.chkImmediateShrink.Text = "Perform an immediate log SHRINK when this operation completes"
        Me.chkImmediateShrink.UseVisualStyleBackColor = True
        '
        'lblImmediateShrinkDesc
        '
        Me.lblImmediateShrinkDesc.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.lblImmediateShrinkDesc.ForeColor = System.Drawing.Color.Gray
        Me.lblImmediateShrinkDesc.Location = New System.Drawing.Point(3, 203)
        Me.lblImmediateShrinkDesc.Name = "lblImmediateShrinkDesc"
        Me.lblImmediateShrinkDesc.Size = New System.Drawing.Size(443, 30)
        Me.lblImmediateShrinkDesc.TabIndex = 32
        Me.lblImmediateShrinkDesc.Text = "Immediately execute a log shrink operation when index optimization is completed (" & _
            "this will reduce cumulated log size that was added during the optimization operat" & _
            "ion)"
        '
        'ezsmOptimizationWizard
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.ClientSize = New System.Drawing.Size(614, 384)
        Me.DialogIcon = CType(resources.GetObject("$this.DialogIcon"), System.Drawing.Image)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "ezsmOptimizationWizard"
        Me.Title = "Database Optimization Maintenance Rule"
        Me.tabControl1.ResumeLayout(False)
        CType(Me.pictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabOperation.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.TabDefrag.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        CType(Me.numScanDensity, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlSettings.ResumeLayout(False)
        Me.pnlSettings.PerformLayout()
        CType(Me.numFillFactor, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabRuleFailed.ResumeLayout(False)
        Me.GroupBox6.ResumeLayout(False)
        Me.GroupBox6.PerformLayout()
        Me.TabRuleSuccess.ResumeLayout(False)
        Me.GroupBox7.ResumeLayout(False)
        Me.GroupBox7.PerformLayout()
        Me.TabSummary.ResumeLayout(False)
        Me.GroupBox8.ResumeLayout(False)
        Me.TabIndexes.ResumeLayout(False)
        Me.GroupBox9.ResumeLayout(False)
        Me.GroupBox9.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.TabDataLogSize.ResumeLayout(False)
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        CType(Me.numLogSize, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numDatabaseSize, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabSchedule.ResumeLayout(False)
        Me.GroupBox5.ResumeLayout(False)
        Me.GroupBox5.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TabOperation As System.Windows.Forms.TabPage
    Friend WithEvents radIntegrityCheck As System.Windows.Forms.RadioButton
    Friend WithEvents radReindex As System.Windows.Forms.RadioButton
    Friend WithEvents radStatistics As System.Windows.Forms.RadioButton
    Friend WithEvents radShrink As System.Windows.Forms.RadioButton
    Friend WithEvents TabDefrag As System.Windows.Forms.TabPage
    Friend WithEvents chkSimpleRecovery As System.Windows.Forms.CheckBox
    Friend WithEvents pnlSettings As System.Windows.Forms.Panel
    Friend WithEvents lblPercent As System.Windows.Forms.Label
    Friend WithEvents numFillFactor As System.Windows.Forms.NumericUpDown
    Friend WithEvents radFillSpecific As System.Windows.Forms.RadioButton
    Friend WithEvents radFillOriginal As System.Windows.Forms.RadioButton
    Friend WithEvents radDefrag As System.Windows.Forms.RadioButton
    Friend WithEvents radRebuild As System.Windows.Forms.RadioButton
    Friend WithEvents TabRuleFailed As System.Windows.Forms.TabPage
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents btnBrowseFailed As System.Windows.Forms.Button
    Friend WithEvents txtCommandLineFailed As System.Windows.Forms.TextBox
    Friend WithEvents txtTsqlFailed As System.Windows.Forms.TextBox
    Friend WithEvents radCommandLineFailed As System.Windows.Forms.RadioButton
    Friend WithEvents chkCommandFailed As System.Windows.Forms.CheckBox
    Friend WithEvents radTsqlFailed As System.Windows.Forms.RadioButton
    Friend WithEvents TabRuleSuccess As System.Windows.Forms.TabPage
    Friend WithEvents btnBrowseSuccess As System.Windows.Forms.Button
    Friend WithEvents txtCommandLineSuccess As System.Windows.Forms.TextBox
    Friend WithEvents txtTsqlSuccess As System.Windows.Forms.TextBox
    Friend WithEvents radCommandLineSuccess As System.Windows.Forms.RadioButton
    Friend WithEvents chkCommandSuccess As System.Windows.Forms.CheckBox
    Friend WithEvents radTsqlSuccess As System.Windows.Forms.RadioButton
    Friend WithEvents TabSummary As System.Windows.Forms.TabPage
    Friend WithEvents TabIndexes As System.Windows.Forms.TabPage
    Friend WithEvents TabDataLogSize As System.Windows.Forms.TabPage
    Friend WithEvents radRepairDataLoss As System.Windows.Forms.RadioButton
    Friend WithEvents radRepairRebuild As System.Windows.Forms.RadioButton
    Friend WithEvents radRepairFast As System.Windows.Forms.RadioButton
    Friend WithEvents chkIndexes As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents lblMB As System.Windows.Forms.Label
    Friend WithEvents numLogSize As System.Windows.Forms.NumericUpDown
    Friend WithEvents lblLogSize As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents numDatabaseSize As System.Windows.Forms.NumericUpDown
    Friend WithEvents lblDatabaseSize As System.Windows.Forms.Label
    Friend WithEvents chkDatabase As System.Windows.Forms.CheckBox
    Friend WithEvents chkLog As System.Windows.Forms.CheckBox
    Friend WithEvents TabSchedule As System.Windows.Forms.TabPage
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox6 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox7 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox8 As System.Windows.Forms.GroupBox
    Friend WithEvents lblRuleNameTitle As System.Windows.Forms.Label
    Friend WithEvents txtSuffix As System.Windows.Forms.TextBox
    Friend WithEvents txtRuleName As System.Windows.Forms.TextBox
    Friend WithEvents lblSuffix As System.Windows.Forms.Label
    Friend WithEvents HtmlWindow1 As HTMLayout.HtmlWindow
    Friend WithEvents lblRemarks As System.Windows.Forms.Label
    Friend WithEvents lblRemarksIndex As System.Windows.Forms.Label
    Friend WithEvents lblRemarksShrink As System.Windows.Forms.Label
    Friend WithEvents GroupBox9 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox5 As System.Windows.Forms.GroupBox
    Friend WithEvents txtSchedule As System.Windows.Forms.TextBox
    Friend WithEvents btnScheduleChange As System.Windows.Forms.Button
    Friend WithEvents chkSequential As System.Windows.Forms.CheckBox
    Friend WithEvents lblScanDensityDesc As System.Windows.Forms.Label
    Friend WithEvents numScanDensity As System.Windows.Forms.NumericUpDown
    Friend WithEvents lblScanDensityTitle As System.Windows.Forms.Label
    Friend WithEvents lblUseSimpleDesc As System.Windows.Forms.Label
    Friend WithEvents lblScanDensityPercent As System.Windows.Forms.Label
    Friend WithEvents chkImmediateShrink As System.Windows.Forms.CheckBox
    Friend WithEvents lblImmediateShrinkDesc As System.Windows.Forms.Label
End Class
