<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ezsmMaintenaceRule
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
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ezsmMaintenaceRule))
		Me.custcommand = New System.Windows.Forms.TabPage()
		Me.GroupBox3 = New System.Windows.Forms.GroupBox()
		Me.chkCommand = New System.Windows.Forms.CheckBox()
		Me.btnBrowse = New System.Windows.Forms.Button()
		Me.radTsql = New System.Windows.Forms.RadioButton()
		Me.txtCommandLine = New System.Windows.Forms.TextBox()
		Me.radCommandLine = New System.Windows.Forms.RadioButton()
		Me.txtTsql = New System.Windows.Forms.TextBox()
		Me.externalfiles = New System.Windows.Forms.TabPage()
		Me.GroupBox4 = New System.Windows.Forms.GroupBox()
		Me.lstPaths = New ListView()
		Me.clmStatus = New System.Windows.Forms.ColumnHeader()
		Me.clmDesc = New System.Windows.Forms.ColumnHeader()
		Me.clmType = New System.Windows.Forms.ColumnHeader()
		Me.clmValue = New System.Windows.Forms.ColumnHeader()
		Me.btnRemove = New System.Windows.Forms.Button()
		Me.btnAdd = New System.Windows.Forms.Button()
		Me.LocationVar = New System.Windows.Forms.TabPage()
		Me.GroupBox1 = New System.Windows.Forms.GroupBox()
		Me.btnScheduleChange = New System.Windows.Forms.Button()
		Me.txtSchedule = New System.Windows.Forms.TextBox()
		Me.GroupBox2 = New System.Windows.Forms.GroupBox()
		Me.radDefaultLocation = New System.Windows.Forms.RadioButton()
		Me.radManualLocation = New System.Windows.Forms.RadioButton()
		Me.btnBrowseUserScript = New System.Windows.Forms.Button()
		Me.txtManualLocation = New System.Windows.Forms.TextBox()
		Me.tabRuleName = New System.Windows.Forms.TabPage()
		Me.GroupBox5 = New System.Windows.Forms.GroupBox()
		Me.lblRemarks = New System.Windows.Forms.Label()
		Me.chkSequential = New System.Windows.Forms.CheckBox()
		Me.txtRuleName = New System.Windows.Forms.TextBox()
		Me.txtSuffix = New System.Windows.Forms.TextBox()
		Me.lblRuleNameTitle = New System.Windows.Forms.Label()
		Me.lblSuffix = New System.Windows.Forms.Label()
		Me.ruleFailed = New System.Windows.Forms.TabPage()
		Me.GroupBox6 = New System.Windows.Forms.GroupBox()
		Me.chkCommandFailed = New System.Windows.Forms.CheckBox()
		Me.btnBrowseFailed = New System.Windows.Forms.Button()
		Me.radTsqlFailed = New System.Windows.Forms.RadioButton()
		Me.txtCommandLineFailed = New System.Windows.Forms.TextBox()
		Me.radCommandLineFailed = New System.Windows.Forms.RadioButton()
		Me.txtTsqlFailed = New System.Windows.Forms.TextBox()
		Me.ruleSucceeded = New System.Windows.Forms.TabPage()
		Me.GroupBox7 = New System.Windows.Forms.GroupBox()
		Me.chkCommandSuccess = New System.Windows.Forms.CheckBox()
		Me.btnBrowseSuccess = New System.Windows.Forms.Button()
		Me.radTsqlSuccess = New System.Windows.Forms.RadioButton()
		Me.txtCommandLineSuccess = New System.Windows.Forms.TextBox()
		Me.radCommandLineSuccess = New System.Windows.Forms.RadioButton()
		Me.txtTsqlSuccess = New System.Windows.Forms.TextBox()
		Me.TabSummary = New System.Windows.Forms.TabPage()
		Me.HtmlWindow1 = New HTMLayout.HtmlWindow()
		Me.tabControl1.SuspendLayout()
		CType(Me.pictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.custcommand.SuspendLayout()
		Me.GroupBox3.SuspendLayout()
		Me.externalfiles.SuspendLayout()
		Me.GroupBox4.SuspendLayout()
		Me.LocationVar.SuspendLayout()
		Me.GroupBox1.SuspendLayout()
		Me.GroupBox2.SuspendLayout()
		Me.tabRuleName.SuspendLayout()
		Me.GroupBox5.SuspendLayout()
		Me.ruleFailed.SuspendLayout()
		Me.GroupBox6.SuspendLayout()
		Me.ruleSucceeded.SuspendLayout()
		Me.GroupBox7.SuspendLayout()
		Me.TabSummary.SuspendLayout()
		Me.SuspendLayout()
		'
		'tabControl1
		'
		Me.tabControl1.Controls.Add(Me.custcommand)
		Me.tabControl1.Controls.Add(Me.externalfiles)
		Me.tabControl1.Controls.Add(Me.LocationVar)
		Me.tabControl1.Controls.Add(Me.ruleFailed)
		Me.tabControl1.Controls.Add(Me.ruleSucceeded)
		Me.tabControl1.Controls.Add(Me.tabRuleName)
		Me.tabControl1.Controls.Add(Me.TabSummary)
		'
		'pictureBox1
		'
		Me.pictureBox1.Image = CType(resources.GetObject("pictureBox1.Image"), System.Drawing.Image)
		'
		'custcommand
		'
		Me.custcommand.Controls.Add(Me.GroupBox3)
		Me.custcommand.Location = New System.Drawing.Point(4, 25)
		Me.custcommand.Name = "custcommand"
		Me.custcommand.Padding = New System.Windows.Forms.Padding(3)
		Me.custcommand.Size = New System.Drawing.Size(466, 252)
		Me.custcommand.TabIndex = 0
		Me.custcommand.Text = "Custom Command"
		Me.custcommand.UseVisualStyleBackColor = True
		'
		'GroupBox3
		'
		Me.GroupBox3.Controls.Add(Me.chkCommand)
		Me.GroupBox3.Controls.Add(Me.btnBrowse)
		Me.GroupBox3.Controls.Add(Me.radTsql)
		Me.GroupBox3.Controls.Add(Me.txtCommandLine)
		Me.GroupBox3.Controls.Add(Me.radCommandLine)
		Me.GroupBox3.Controls.Add(Me.txtTsql)
		Me.GroupBox3.Dock = System.Windows.Forms.DockStyle.Top
		Me.GroupBox3.Location = New System.Drawing.Point(3, 3)
		Me.GroupBox3.Name = "GroupBox3"
		Me.GroupBox3.Size = New System.Drawing.Size(460, 211)
		Me.GroupBox3.TabIndex = 34
		Me.GroupBox3.TabStop = False
		Me.GroupBox3.Text = "Custom Command"
		'
		'chkCommand
		'
		Me.chkCommand.AutoSize = True
		Me.chkCommand.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
		Me.chkCommand.Location = New System.Drawing.Point(10, 21)
		Me.chkCommand.Name = "chkCommand"
		Me.chkCommand.Size = New System.Drawing.Size(185, 17)
		Me.chkCommand.TabIndex = 28
		Me.chkCommand.Text = "Execute a custom command"
		Me.chkCommand.UseVisualStyleBackColor = True
		'
		'btnBrowse
		'
		Me.btnBrowse.Enabled = False
		Me.btnBrowse.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
		Me.btnBrowse.Location = New System.Drawing.Point(383, 178)
		Me.btnBrowse.Name = "btnBrowse"
		Me.btnBrowse.Size = New System.Drawing.Size(65, 20)
		Me.btnBrowse.TabIndex = 33
		Me.btnBrowse.Text = "Browse"
		Me.btnBrowse.UseVisualStyleBackColor = True
		'
		'radTsql
		'
		Me.radTsql.AutoSize = True
		Me.radTsql.Checked = True
		Me.radTsql.Location = New System.Drawing.Point(30, 44)
		Me.radTsql.Name = "radTsql"
		Me.radTsql.Size = New System.Drawing.Size(117, 17)
		Me.radTsql.TabIndex = 29
		Me.radTsql.TabStop = True
		Me.radTsql.Text = "Run a TSQL query:"
		Me.radTsql.UseVisualStyleBackColor = True
		'
		'txtCommandLine
		'
		Me.txtCommandLine.Location = New System.Drawing.Point(30, 178)
		Me.txtCommandLine.Name = "txtCommandLine"
		Me.txtCommandLine.Size = New System.Drawing.Size(347, 20)
		Me.txtCommandLine.TabIndex = 32
		'
		'radCommandLine
		'
		Me.radCommandLine.AutoSize = True
		Me.radCommandLine.Location = New System.Drawing.Point(30, 155)
		Me.radCommandLine.Name = "radCommandLine"
		Me.radCommandLine.Size = New System.Drawing.Size(135, 17)
		Me.radCommandLine.TabIndex = 30
		Me.radCommandLine.Text = "Execute command line:"
		Me.radCommandLine.UseVisualStyleBackColor = True
		'
		'txtTsql
		'
		Me.txtTsql.Location = New System.Drawing.Point(30, 64)
		Me.txtTsql.Multiline = True
		Me.txtTsql.Name = "txtTsql"
		Me.txtTsql.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
		Me.txtTsql.Size = New System.Drawing.Size(418, 85)
		Me.txtTsql.TabIndex = 31
		'
		'externalfiles
		'
		Me.externalfiles.Controls.Add(Me.GroupBox4)
		Me.externalfiles.Location = New System.Drawing.Point(4, 25)
		Me.externalfiles.Name = "externalfiles"
		Me.externalfiles.Padding = New System.Windows.Forms.Padding(3)
		Me.externalfiles.Size = New System.Drawing.Size(466, 252)
		Me.externalfiles.TabIndex = 1
		Me.externalfiles.Text = "External Files"
		Me.externalfiles.UseVisualStyleBackColor = True
		'
		'GroupBox4
		'
		Me.GroupBox4.Controls.Add(Me.lstPaths)
        Me.GroupBox4.Controls.Add(Me.btnRemove)
        Me.GroupBox4.Controls.Add(Me.btnAdd)
        Me.GroupBox4.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox4.Location = New System.Drawing.Point(3, 3)
		Me.GroupBox4.Name = "GroupBox4"
		Me.GroupBox4.Size = New System.Drawing.Size(460, 225)
		Me.GroupBox4.TabIndex = 8
		Me.GroupBox4.TabStop = False
		Me.GroupBox4.Text = "External Files"
		'
		'lstPaths
		'
		Me.lstPaths.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.clmStatus, Me.clmDesc, Me.clmType, Me.clmValue})
		Me.lstPaths.FullRowSelect = True
		Me.lstPaths.GridLines = True
		Me.lstPaths.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
		Me.lstPaths.Location = New System.Drawing.Point(6, 19)
		Me.lstPaths.MultiSelect = False
		Me.lstPaths.Name = "lstPaths"
		Me.lstPaths.Size = New System.Drawing.Size(448, 167)
		Me.lstPaths.TabIndex = 5
		Me.lstPaths.UseCompatibleStateImageBehavior = False
		Me.lstPaths.View = System.Windows.Forms.View.Details
		'
		'clmStatus
		'
		Me.clmStatus.Text = ""
		Me.clmStatus.Width = 0
		'
		'clmDesc
		'
		Me.clmDesc.Text = "Description"
		Me.clmDesc.Width = 88
		'
		'clmType
		'
		Me.clmType.Text = "Type"
		Me.clmType.Width = 74
		'
		'clmValue
		'
		Me.clmValue.Text = "Value"
		Me.clmValue.Width = 99
		'
		'btnRemove
		'
		Me.btnRemove.Location = New System.Drawing.Point(85, 192)
		Me.btnRemove.Name = "btnRemove"
		Me.btnRemove.Size = New System.Drawing.Size(70, 23)
		Me.btnRemove.TabIndex = 7
		Me.btnRemove.Text = "Remove"
		Me.btnRemove.UseVisualStyleBackColor = True
		'
		'btnAdd
		'
		Me.btnAdd.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
		Me.btnAdd.Location = New System.Drawing.Point(6, 192)
		Me.btnAdd.Name = "btnAdd"
		Me.btnAdd.Size = New System.Drawing.Size(73, 23)
		Me.btnAdd.TabIndex = 6
		Me.btnAdd.Text = "Add"
		Me.btnAdd.UseVisualStyleBackColor = True
		'
		'LocationVar
		'
		Me.LocationVar.Controls.Add(Me.GroupBox1)
		Me.LocationVar.Controls.Add(Me.GroupBox2)
		Me.LocationVar.Location = New System.Drawing.Point(4, 25)
		Me.LocationVar.Name = "LocationVar"
		Me.LocationVar.Padding = New System.Windows.Forms.Padding(3)
		Me.LocationVar.Size = New System.Drawing.Size(466, 252)
		Me.LocationVar.TabIndex = 2
		Me.LocationVar.Text = "Location And Schedule"
		Me.LocationVar.UseVisualStyleBackColor = True
		'
		'GroupBox1
		'
		Me.GroupBox1.Controls.Add(Me.btnScheduleChange)
        Me.GroupBox1.Controls.Add(Me.txtSchedule)
        Me.GroupBox1.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox1.Location = New System.Drawing.Point(3, 97)
		Me.GroupBox1.Name = "GroupBox1"
		Me.GroupBox1.Size = New System.Drawing.Size(460, 63)
		Me.GroupBox1.TabIndex = 8
		Me.GroupBox1.TabStop = False
		Me.GroupBox1.Text = "Schedule"
		'
		'btnScheduleChange
		'
		Me.btnScheduleChange.BackColor = System.Drawing.SystemColors.Control
		Me.btnScheduleChange.Location = New System.Drawing.Point(354, 19)
		Me.btnScheduleChange.Name = "btnScheduleChange"
		Me.btnScheduleChange.Size = New System.Drawing.Size(100, 23)
		Me.btnScheduleChange.TabIndex = 20
		Me.btnScheduleChange.Text = "Change Schedule"
		Me.btnScheduleChange.UseVisualStyleBackColor = False
		'
		'txtSchedule
		'
		Me.txtSchedule.Location = New System.Drawing.Point(6, 19)
		Me.txtSchedule.Multiline = True
		Me.txtSchedule.Name = "txtSchedule"
		Me.txtSchedule.ReadOnly = True
		Me.txtSchedule.Size = New System.Drawing.Size(342, 32)
		Me.txtSchedule.TabIndex = 19
		'
		'GroupBox2
		'
		Me.GroupBox2.Controls.Add(Me.radDefaultLocation)
		Me.GroupBox2.Controls.Add(Me.radManualLocation)
        Me.GroupBox2.Controls.Add(Me.btnBrowseUserScript)
        Me.GroupBox2.Controls.Add(Me.txtManualLocation)
        Me.GroupBox2.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox2.Location = New System.Drawing.Point(3, 3)
		Me.GroupBox2.Name = "GroupBox2"
		Me.GroupBox2.Size = New System.Drawing.Size(460, 94)
		Me.GroupBox2.TabIndex = 9
		Me.GroupBox2.TabStop = False
		Me.GroupBox2.Text = "Location"
		'
		'radDefaultLocation
		'
		Me.radDefaultLocation.AutoSize = True
		Me.radDefaultLocation.Checked = True
		Me.radDefaultLocation.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
		Me.radDefaultLocation.Location = New System.Drawing.Point(9, 19)
		Me.radDefaultLocation.Name = "radDefaultLocation"
		Me.radDefaultLocation.Size = New System.Drawing.Size(141, 17)
		Me.radDefaultLocation.TabIndex = 4
		Me.radDefaultLocation.TabStop = True
		Me.radDefaultLocation.Text = "Use  default settings"
		Me.radDefaultLocation.UseVisualStyleBackColor = True
		'
		'radManualLocation
		'
		Me.radManualLocation.AutoSize = True
		Me.radManualLocation.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
		Me.radManualLocation.Location = New System.Drawing.Point(9, 42)
		Me.radManualLocation.Name = "radManualLocation"
		Me.radManualLocation.Size = New System.Drawing.Size(169, 17)
		Me.radManualLocation.TabIndex = 5
		Me.radManualLocation.Text = "Specify a manual location"
		Me.radManualLocation.UseVisualStyleBackColor = True
		'
		'btnBrowseUserScript
		'
		Me.btnBrowseUserScript.Enabled = False
		Me.btnBrowseUserScript.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
		Me.btnBrowseUserScript.Location = New System.Drawing.Point(389, 65)
		Me.btnBrowseUserScript.Name = "btnBrowseUserScript"
		Me.btnBrowseUserScript.Size = New System.Drawing.Size(65, 20)
		Me.btnBrowseUserScript.TabIndex = 7
		Me.btnBrowseUserScript.Text = "Browse"
		Me.btnBrowseUserScript.UseVisualStyleBackColor = True
		'
		'txtManualLocation
		'
		Me.txtManualLocation.Enabled = False
		Me.txtManualLocation.Location = New System.Drawing.Point(24, 65)
		Me.txtManualLocation.Name = "txtManualLocation"
		Me.txtManualLocation.Size = New System.Drawing.Size(359, 20)
		Me.txtManualLocation.TabIndex = 6
		'
		'tabRuleName
		'
		Me.tabRuleName.Controls.Add(Me.GroupBox5)
		Me.tabRuleName.Location = New System.Drawing.Point(4, 25)
		Me.tabRuleName.Name = "tabRuleName"
		Me.tabRuleName.Padding = New System.Windows.Forms.Padding(3)
		Me.tabRuleName.Size = New System.Drawing.Size(466, 252)
		Me.tabRuleName.TabIndex = 4
		Me.tabRuleName.Text = "Rule Name"
		Me.tabRuleName.UseVisualStyleBackColor = True
		'
		'GroupBox5
		'
		Me.GroupBox5.Controls.Add(Me.lblRemarks)
        Me.GroupBox5.Controls.Add(Me.chkSequential)
        Me.GroupBox5.Controls.Add(Me.txtRuleName)
        Me.GroupBox5.Controls.Add(Me.txtSuffix)
        Me.GroupBox5.Controls.Add(Me.lblRuleNameTitle)
        Me.GroupBox5.Controls.Add(Me.lblSuffix)
        Me.GroupBox5.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBox5.Location = New System.Drawing.Point(3, 3)
		Me.GroupBox5.Name = "GroupBox5"
		Me.GroupBox5.Size = New System.Drawing.Size(460, 246)
		Me.GroupBox5.TabIndex = 13
		Me.GroupBox5.TabStop = False
		Me.GroupBox5.Text = "Rule Name"
		'
		'lblRemarks
		'
		Me.lblRemarks.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
		Me.lblRemarks.ForeColor = System.Drawing.Color.Maroon
		Me.lblRemarks.Location = New System.Drawing.Point(6, 91)
		Me.lblRemarks.Name = "lblRemarks"
		Me.lblRemarks.Size = New System.Drawing.Size(448, 89)
		Me.lblRemarks.TabIndex = 26
		'
		'chkSequential
		'
		Me.chkSequential.AutoSize = True
		Me.chkSequential.Checked = True
		Me.chkSequential.CheckState = System.Windows.Forms.CheckState.Checked
		Me.chkSequential.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
		Me.chkSequential.Location = New System.Drawing.Point(7, 71)
		Me.chkSequential.Name = "chkSequential"
		Me.chkSequential.Size = New System.Drawing.Size(306, 17)
		Me.chkSequential.TabIndex = 25
		Me.chkSequential.Text = "Use sequential step-by-step execution for this job"
		Me.chkSequential.UseVisualStyleBackColor = True
		'
		'txtRuleName
		'
		Me.txtRuleName.Location = New System.Drawing.Point(71, 19)
		Me.txtRuleName.Name = "txtRuleName"
		Me.txtRuleName.Size = New System.Drawing.Size(250, 20)
		Me.txtRuleName.TabIndex = 7
		'
		'txtSuffix
		'
		Me.txtSuffix.Enabled = False
		Me.txtSuffix.Location = New System.Drawing.Point(71, 45)
		Me.txtSuffix.Name = "txtSuffix"
		Me.txtSuffix.Size = New System.Drawing.Size(250, 20)
		Me.txtSuffix.TabIndex = 8
		'
		'lblRuleNameTitle
		'
		Me.lblRuleNameTitle.AutoSize = True
		Me.lblRuleNameTitle.Location = New System.Drawing.Point(4, 22)
		Me.lblRuleNameTitle.Name = "lblRuleNameTitle"
		Me.lblRuleNameTitle.Size = New System.Drawing.Size(61, 13)
		Me.lblRuleNameTitle.TabIndex = 9
		Me.lblRuleNameTitle.Text = "Rule name:"
		'
		'lblSuffix
		'
		Me.lblSuffix.AutoSize = True
		Me.lblSuffix.Location = New System.Drawing.Point(4, 48)
		Me.lblSuffix.Name = "lblSuffix"
		Me.lblSuffix.Size = New System.Drawing.Size(59, 13)
		Me.lblSuffix.TabIndex = 12
		Me.lblSuffix.Text = "Rule suffix:"
		'
		'ruleFailed
		'
		Me.ruleFailed.Controls.Add(Me.GroupBox6)
		Me.ruleFailed.Location = New System.Drawing.Point(4, 25)
		Me.ruleFailed.Name = "ruleFailed"
		Me.ruleFailed.Padding = New System.Windows.Forms.Padding(3)
		Me.ruleFailed.Size = New System.Drawing.Size(466, 252)
		Me.ruleFailed.TabIndex = 5
		Me.ruleFailed.Text = "Rule Failed"
		Me.ruleFailed.UseVisualStyleBackColor = True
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
		Me.GroupBox6.ImeMode = System.Windows.Forms.ImeMode.Off
		Me.GroupBox6.Location = New System.Drawing.Point(3, 3)
		Me.GroupBox6.Name = "GroupBox6"
		Me.GroupBox6.Size = New System.Drawing.Size(460, 210)
		Me.GroupBox6.TabIndex = 23
		Me.GroupBox6.TabStop = False
		Me.GroupBox6.Text = "Rule Failed operation"
		'
		'chkCommandFailed
		'
		Me.chkCommandFailed.AutoSize = True
		Me.chkCommandFailed.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
		Me.chkCommandFailed.Location = New System.Drawing.Point(6, 19)
		Me.chkCommandFailed.Name = "chkCommandFailed"
		Me.chkCommandFailed.Size = New System.Drawing.Size(247, 17)
		Me.chkCommandFailed.TabIndex = 17
		Me.chkCommandFailed.Text = "Perform this operation if the rule Failed"
		Me.chkCommandFailed.UseVisualStyleBackColor = True
		'
		'btnBrowseFailed
		'
		Me.btnBrowseFailed.Enabled = False
		Me.btnBrowseFailed.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
		Me.btnBrowseFailed.Location = New System.Drawing.Point(373, 179)
		Me.btnBrowseFailed.Name = "btnBrowseFailed"
		Me.btnBrowseFailed.Size = New System.Drawing.Size(65, 20)
		Me.btnBrowseFailed.TabIndex = 22
		Me.btnBrowseFailed.Text = "Browse"
		Me.btnBrowseFailed.UseVisualStyleBackColor = True
		'
		'radTsqlFailed
		'
		Me.radTsqlFailed.AutoSize = True
		Me.radTsqlFailed.Checked = True
		Me.radTsqlFailed.Enabled = False
		Me.radTsqlFailed.Location = New System.Drawing.Point(20, 42)
		Me.radTsqlFailed.Name = "radTsqlFailed"
		Me.radTsqlFailed.Size = New System.Drawing.Size(117, 17)
		Me.radTsqlFailed.TabIndex = 18
		Me.radTsqlFailed.TabStop = True
		Me.radTsqlFailed.Text = "Run a TSQL query:"
		Me.radTsqlFailed.UseVisualStyleBackColor = True
		'
		'txtCommandLineFailed
		'
		Me.txtCommandLineFailed.Enabled = False
		Me.txtCommandLineFailed.Location = New System.Drawing.Point(20, 179)
		Me.txtCommandLineFailed.Name = "txtCommandLineFailed"
		Me.txtCommandLineFailed.Size = New System.Drawing.Size(347, 20)
		Me.txtCommandLineFailed.TabIndex = 21
		'
		'radCommandLineFailed
		'
		Me.radCommandLineFailed.AutoSize = True
		Me.radCommandLineFailed.Enabled = False
		Me.radCommandLineFailed.Location = New System.Drawing.Point(20, 156)
		Me.radCommandLineFailed.Name = "radCommandLineFailed"
		Me.radCommandLineFailed.Size = New System.Drawing.Size(135, 17)
		Me.radCommandLineFailed.TabIndex = 19
		Me.radCommandLineFailed.Text = "Execute command line:"
		Me.radCommandLineFailed.UseVisualStyleBackColor = True
		'
		'txtTsqlFailed
		'
		Me.txtTsqlFailed.Enabled = False
		Me.txtTsqlFailed.Location = New System.Drawing.Point(20, 65)
		Me.txtTsqlFailed.Multiline = True
		Me.txtTsqlFailed.Name = "txtTsqlFailed"
		Me.txtTsqlFailed.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
		Me.txtTsqlFailed.Size = New System.Drawing.Size(418, 85)
		Me.txtTsqlFailed.TabIndex = 20
		'
		'ruleSucceeded
		'
		Me.ruleSucceeded.Controls.Add(Me.GroupBox7)
		Me.ruleSucceeded.Location = New System.Drawing.Point(4, 25)
		Me.ruleSucceeded.Name = "ruleSucceeded"
		Me.ruleSucceeded.Padding = New System.Windows.Forms.Padding(3)
		Me.ruleSucceeded.Size = New System.Drawing.Size(466, 252)
		Me.ruleSucceeded.TabIndex = 6
		Me.ruleSucceeded.Text = "Rule Succeeded"
		Me.ruleSucceeded.UseVisualStyleBackColor = True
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
		Me.GroupBox7.Size = New System.Drawing.Size(460, 210)
		Me.GroupBox7.TabIndex = 23
		Me.GroupBox7.TabStop = False
		Me.GroupBox7.Text = "Rule Succeeded Operation"
		'
		'chkCommandSuccess
		'
		Me.chkCommandSuccess.AutoSize = True
		Me.chkCommandSuccess.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
		Me.chkCommandSuccess.Location = New System.Drawing.Point(7, 19)
		Me.chkCommandSuccess.Name = "chkCommandSuccess"
		Me.chkCommandSuccess.Size = New System.Drawing.Size(275, 17)
		Me.chkCommandSuccess.TabIndex = 17
		Me.chkCommandSuccess.Text = "Perform this operation if the rule Succeeded"
		Me.chkCommandSuccess.UseVisualStyleBackColor = True
		'
		'btnBrowseSuccess
		'
		Me.btnBrowseSuccess.Enabled = False
		Me.btnBrowseSuccess.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
		Me.btnBrowseSuccess.Location = New System.Drawing.Point(380, 179)
		Me.btnBrowseSuccess.Name = "btnBrowseSuccess"
		Me.btnBrowseSuccess.Size = New System.Drawing.Size(65, 20)
		Me.btnBrowseSuccess.TabIndex = 22
		Me.btnBrowseSuccess.Text = "Browse"
		Me.btnBrowseSuccess.UseVisualStyleBackColor = True
		'
		'radTsqlSuccess
		'
		Me.radTsqlSuccess.AutoSize = True
		Me.radTsqlSuccess.Checked = True
		Me.radTsqlSuccess.Enabled = False
		Me.radTsqlSuccess.Location = New System.Drawing.Point(27, 42)
		Me.radTsqlSuccess.Name = "radTsqlSuccess"
		Me.radTsqlSuccess.Size = New System.Drawing.Size(117, 17)
		Me.radTsqlSuccess.TabIndex = 18
		Me.radTsqlSuccess.TabStop = True
		Me.radTsqlSuccess.Text = "Run a TSQL query:"
		Me.radTsqlSuccess.UseVisualStyleBackColor = True
		'
		'txtCommandLineSuccess
		'
		Me.txtCommandLineSuccess.Enabled = False
		Me.txtCommandLineSuccess.Location = New System.Drawing.Point(27, 179)
		Me.txtCommandLineSuccess.Name = "txtCommandLineSuccess"
		Me.txtCommandLineSuccess.Size = New System.Drawing.Size(347, 20)
		Me.txtCommandLineSuccess.TabIndex = 21
		'
		'radCommandLineSuccess
		'
		Me.radCommandLineSuccess.AutoSize = True
		Me.radCommandLineSuccess.Enabled = False
		Me.radCommandLineSuccess.Location = New System.Drawing.Point(27, 156)
		Me.radCommandLineSuccess.Name = "radCommandLineSuccess"
		Me.radCommandLineSuccess.Size = New System.Drawing.Size(135, 17)
		Me.radCommandLineSuccess.TabIndex = 19
		Me.radCommandLineSuccess.Text = "Execute command line:"
		Me.radCommandLineSuccess.UseVisualStyleBackColor = True
		'
		'txtTsqlSuccess
		'
		Me.txtTsqlSuccess.Enabled = False
		Me.txtTsqlSuccess.Location = New System.Drawing.Point(27, 65)
		Me.txtTsqlSuccess.Multiline = True
		Me.txtTsqlSuccess.Name = "txtTsqlSuccess"
		Me.txtTsqlSuccess.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
		Me.txtTsqlSuccess.Size = New System.Drawing.Size(418, 85)
		Me.txtTsqlSuccess.TabIndex = 20
		'
		'TabSummary
		'
		Me.TabSummary.Controls.Add(Me.HtmlWindow1)
		Me.TabSummary.Location = New System.Drawing.Point(4, 25)
		Me.TabSummary.Name = "TabSummary"
		Me.TabSummary.Padding = New System.Windows.Forms.Padding(3)
		Me.TabSummary.Size = New System.Drawing.Size(466, 252)
		Me.TabSummary.TabIndex = 7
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
		Me.HtmlWindow1.TabIndex = 3
		Me.HtmlWindow1.Text = Nothing
		'
		'ezsmMaintenaceRule
		'
		Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.ClientSize = New System.Drawing.Size(614, 384)
		Me.DialogIcon = CType(resources.GetObject("$this.DialogIcon"), System.Drawing.Image)
        Me.DoubleBuffered = True
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "ezsmMaintenaceRule"
        Me.Title = "User-Defined Maintenance Rule"
        Me.tabControl1.ResumeLayout(False)
		CType(Me.pictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
		Me.custcommand.ResumeLayout(False)
		Me.GroupBox3.ResumeLayout(False)
		Me.GroupBox3.PerformLayout()
		Me.externalfiles.ResumeLayout(False)
		Me.GroupBox4.ResumeLayout(False)
		Me.LocationVar.ResumeLayout(False)
		Me.GroupBox1.ResumeLayout(False)
		Me.GroupBox1.PerformLayout()
		Me.GroupBox2.ResumeLayout(False)
		Me.GroupBox2.PerformLayout()
		Me.tabRuleName.ResumeLayout(False)
		Me.GroupBox5.ResumeLayout(False)
		Me.GroupBox5.PerformLayout()
		Me.ruleFailed.ResumeLayout(False)
		Me.GroupBox6.ResumeLayout(False)
		Me.GroupBox6.PerformLayout()
		Me.ruleSucceeded.ResumeLayout(False)
		Me.GroupBox7.ResumeLayout(False)
		Me.GroupBox7.PerformLayout()
		Me.TabSummary.ResumeLayout(False)
        Me.ResumeLayout(False)
	End Sub
	Friend WithEvents custcommand As TabPage
	Friend WithEvents btnBrowse As Button
	Friend WithEvents txtCommandLine As TextBox
	Friend WithEvents txtTsql As TextBox
	Friend WithEvents radCommandLine As RadioButton
	Friend WithEvents chkCommand As CheckBox
	Friend WithEvents radTsql As RadioButton
	Friend WithEvents externalfiles As TabPage
	Friend WithEvents lstPaths As ListView
	Friend WithEvents clmStatus As Global.System.Windows.Forms.ColumnHeader
	Friend WithEvents clmDesc As Global.System.Windows.Forms.ColumnHeader
	Friend WithEvents clmType As Global.System.Windows.Forms.ColumnHeader
	Friend WithEvents clmValue As Global.System.Windows.Forms.ColumnHeader
	Friend WithEvents btnAdd As Button
	Friend WithEvents btnRemove As Button
	Friend WithEvents btnBrowseUserScript As Button
	Friend WithEvents txtManualLocation As TextBox
	Friend WithEvents radManualLocation As RadioButton
	Friend WithEvents radDefaultLocation As RadioButton
	Friend WithEvents tabRuleName As TabPage
    Friend WithEvents ruleFailed As TabPage
    Friend WithEvents btnBrowseFailed As Button
    Friend WithEvents txtCommandLineFailed As TextBox
    Friend WithEvents txtTsqlFailed As TextBox
    Friend WithEvents radCommandLineFailed As RadioButton
    Friend WithEvents chkCommandFailed As CheckBox
    Friend WithEvents radTsqlFailed As RadioButton
    Friend WithEvents ruleSucceeded As TabPage
    Friend WithEvents btnBrowseSuccess As Button
    Friend WithEvents txtCommandLineSuccess As TextBox
    Friend WithEvents txtTsqlSuccess As TextBox
    Friend WithEvents radCommandLineSuccess As RadioButton
    Friend WithEvents chkCommandSuccess As CheckBox
    Friend WithEvents radTsqlSuccess As RadioButton
    Friend WithEvents GroupBox2 As GroupBox
	Friend WithEvents GroupBox1 As GroupBox
	Friend WithEvents btnScheduleChange As Button
	Friend WithEvents txtSchedule As TextBox
	Friend WithEvents GroupBox3 As GroupBox
	Friend WithEvents GroupBox4 As GroupBox
	Friend WithEvents GroupBox5 As GroupBox
	Friend WithEvents GroupBox6 As GroupBox
	Friend WithEvents GroupBox7 As GroupBox
    Friend WithEvents TabSummary As System.Windows.Forms.TabPage
    Friend WithEvents HtmlWindow1 As HTMLayout.HtmlWindow
    Friend WithEvents txtRuleName As TextBox
    Friend WithEvents txtSuffix As TextBox
    Friend WithEvents lblRuleNameTitle As Label
    Friend WithEvents lblSuffix As Label
    Friend WithEvents LocationVar As TabPage
    Friend WithEvents chkSequential As CheckBox
    Friend WithEvents lblRemarks As Label
End Class
