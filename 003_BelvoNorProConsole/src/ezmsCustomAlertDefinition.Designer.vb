<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ezmsCustomAlertDefinition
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ezmsCustomAlertDefinition))
        Me.tabGeneralSettings = New System.Windows.Forms.TabPage()
        Me.chkAlertEnabled = New System.Windows.Forms.CheckBox()
        Me.lblGeneralSettingsDesc = New System.Windows.Forms.Label()
        Me.txtAlertName = New System.Windows.Forms.TextBox()
        Me.lblAlertNameTitle = New System.Windows.Forms.Label()
        Me.cmbAlertCategory = New System.Windows.Forms.ComboBox()
        Me.lblAlertCategoryTitle = New System.Windows.Forms.Label()
        Me.cmbAppliesTo = New System.Windows.Forms.ComboBox()
        Me.lblAppliesToTitle = New System.Windows.Forms.Label()
        Me.tabAlertSettings = New System.Windows.Forms.TabPage()
        Me.chkAutoDismissAlert = New System.Windows.Forms.CheckBox()
        Me.cmbDefaultSeverity = New System.Windows.Forms.ComboBox()
        Me.lblDefaultSeverityTitle = New System.Windows.Forms.Label()
        Me.chkNotificationDefaults = New System.Windows.Forms.CheckBox()
        Me.lblAlertSettingsDesc = New System.Windows.Forms.Label()
        Me.txtAlertActiveText = New System.Windows.Forms.TextBox()
        Me.lblAlertActiveTextTitle = New System.Windows.Forms.Label()
        Me.txtAlertLineText = New System.Windows.Forms.TextBox()
        Me.lblAlertLineTextTitle = New System.Windows.Forms.Label()
        Me.tabAlertQuery = New System.Windows.Forms.TabPage()
        Me.txtAlertQuery = New BelvoNor.Pro.Console.usrSyntaxEditor(Me.components)
        Me.lblAlertQueryDesc = New System.Windows.Forms.Label()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.btnTryQuery = New System.Windows.Forms.Button()
        Me.lblAlertQueryDescTitle = New System.Windows.Forms.Label()
        Me.tabQuerySettings = New System.Windows.Forms.TabPage()
        Me.pnlMonitorMethod = New System.Windows.Forms.Panel()
        Me.lblMonitorMethodDesc = New System.Windows.Forms.Label()
        Me.radMonitorAdded = New System.Windows.Forms.RadioButton()
        Me.radMonitorRemoved = New System.Windows.Forms.RadioButton()
        Me.txtMonitorModifiedField = New System.Windows.Forms.TextBox()
        Me.radMonitorModified = New System.Windows.Forms.RadioButton()
        Me.lblMoitorModifiedFieldTitle = New System.Windows.Forms.Label()
        Me.pnlExecutionContext = New System.Windows.Forms.Panel()
        Me.lblExecutionContextDesc = New System.Windows.Forms.Label()
        Me.radExecutionContextServer = New System.Windows.Forms.RadioButton()
        Me.radExecutionContextDatabase = New System.Windows.Forms.RadioButton()
        Me.tabParameters = New System.Windows.Forms.TabPage()
        Me.numDefaultTimeInterval = New System.Windows.Forms.NumericUpDown()
        Me.lblDefaultTimeIntervalTitle = New System.Windows.Forms.Label()
        Me.chkAlertTimeBased = New System.Windows.Forms.CheckBox()
        Me.lblParamDesc = New System.Windows.Forms.Label()
        Me.btnRemoveParam = New System.Windows.Forms.Button()
        Me.btnAddParam = New System.Windows.Forms.Button()
        Me.lstParams = New System.Windows.Forms.ListView()
        Me.clmStatus = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.clmParamId = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.clmParamName = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.clmParamType = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.tabPreliminaryQuery = New System.Windows.Forms.TabPage()
        Me.txtPreliminaryQuery = New BelvoNor.Pro.Console.usrSyntaxEditor(Me.components)
        Me.lblPreliminaryQueryDesc = New System.Windows.Forms.Label()
        Me.lblPreliminaryQueryDescTitle = New System.Windows.Forms.Label()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.tabAction = New System.Windows.Forms.TabPage()
        Me.txtActionQuery = New BelvoNor.Pro.Console.usrSyntaxEditor(Me.components)
        Me.lblActionQueryDescription = New System.Windows.Forms.Label()
        Me.chkExecuteAction = New System.Windows.Forms.CheckBox()
        Me.tabControl1.SuspendLayout()
        CType(Me.pictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabGeneralSettings.SuspendLayout()
        Me.tabAlertSettings.SuspendLayout()
        Me.tabAlertQuery.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.tabQuerySettings.SuspendLayout()
        Me.pnlMonitorMethod.SuspendLayout()
        Me.pnlExecutionContext.SuspendLayout()
        Me.tabParameters.SuspendLayout()
        CType(Me.numDefaultTimeInterval, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabPreliminaryQuery.SuspendLayout()
        Me.tabAction.SuspendLayout()
        Me.SuspendLayout()
        '
        'tabControl1
        '
        Me.tabControl1.Controls.Add(Me.tabGeneralSettings)
        Me.tabControl1.Controls.Add(Me.tabAlertSettings)
        Me.tabControl1.Controls.Add(Me.tabParameters)
        Me.tabControl1.Controls.Add(Me.tabQuerySettings)
        Me.tabControl1.Controls.Add(Me.tabPreliminaryQuery)
        Me.tabControl1.Controls.Add(Me.tabAlertQuery)
        Me.tabControl1.Controls.Add(Me.tabAction)
        '
        'pictureBox1
        '
        Me.pictureBox1.Image = CType(resources.GetObject("pictureBox1.Image"), System.Drawing.Image)
        '
        'tabGeneralSettings
        '
        Me.tabGeneralSettings.Controls.Add(Me.chkAlertEnabled)
        Me.tabGeneralSettings.Controls.Add(Me.lblGeneralSettingsDesc)
        Me.tabGeneralSettings.Controls.Add(Me.txtAlertName)
        Me.tabGeneralSettings.Controls.Add(Me.lblAlertNameTitle)
        Me.tabGeneralSettings.Controls.Add(Me.cmbAlertCategory)
        Me.tabGeneralSettings.Controls.Add(Me.lblAlertCategoryTitle)
        Me.tabGeneralSettings.Controls.Add(Me.cmbAppliesTo)
        Me.tabGeneralSettings.Controls.Add(Me.lblAppliesToTitle)
        Me.tabGeneralSettings.Location = New System.Drawing.Point(4, 25)
        Me.tabGeneralSettings.Name = "tabGeneralSettings"
        Me.tabGeneralSettings.Padding = New System.Windows.Forms.Padding(5)
        Me.tabGeneralSettings.Size = New System.Drawing.Size(466, 252)
        Me.tabGeneralSettings.TabIndex = 0
        Me.tabGeneralSettings.Text = "General Settings"
        Me.tabGeneralSettings.UseVisualStyleBackColor = True
        '
        'chkAlertEnabled
        '
        Me.chkAlertEnabled.AutoSize = True
        Me.chkAlertEnabled.Checked = True
        Me.chkAlertEnabled.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkAlertEnabled.Location = New System.Drawing.Point(126, 142)
        Me.chkAlertEnabled.Name = "chkAlertEnabled"
        Me.chkAlertEnabled.Size = New System.Drawing.Size(149, 17)
        Me.chkAlertEnabled.TabIndex = 7
        Me.chkAlertEnabled.Text = "Alert is enabled (available)"
        Me.chkAlertEnabled.UseVisualStyleBackColor = True
        '
        'lblGeneralSettingsDesc
        '
        Me.lblGeneralSettingsDesc.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblGeneralSettingsDesc.Location = New System.Drawing.Point(5, 5)
        Me.lblGeneralSettingsDesc.Name = "lblGeneralSettingsDesc"
        Me.lblGeneralSettingsDesc.Size = New System.Drawing.Size(456, 54)
        Me.lblGeneralSettingsDesc.TabIndex = 6
        Me.lblGeneralSettingsDesc.Text = resources.GetString("lblGeneralSettingsDesc.Text")
        '
        'txtAlertName
        '
        Me.txtAlertName.Location = New System.Drawing.Point(126, 116)
        Me.txtAlertName.Name = "txtAlertName"
        Me.txtAlertName.Size = New System.Drawing.Size(244, 20)
        Me.txtAlertName.TabIndex = 5
        '
        'lblAlertNameTitle
        '
        Me.lblAlertNameTitle.AutoSize = True
        Me.lblAlertNameTitle.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.lblAlertNameTitle.Location = New System.Drawing.Point(17, 119)
        Me.lblAlertNameTitle.Name = "lblAlertNameTitle"
        Me.lblAlertNameTitle.Size = New System.Drawing.Size(71, 13)
        Me.lblAlertNameTitle.TabIndex = 4
        Me.lblAlertNameTitle.Text = "Alert name:"
        '
        'cmbAlertCategory
        '
        Me.cmbAlertCategory.FormattingEnabled = True
        Me.cmbAlertCategory.Location = New System.Drawing.Point(126, 89)
        Me.cmbAlertCategory.Name = "cmbAlertCategory"
        Me.cmbAlertCategory.Size = New System.Drawing.Size(244, 21)
        Me.cmbAlertCategory.TabIndex = 3
        '
        'lblAlertCategoryTitle
        '
        Me.lblAlertCategoryTitle.AutoSize = True
        Me.lblAlertCategoryTitle.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.lblAlertCategoryTitle.Location = New System.Drawing.Point(17, 92)
        Me.lblAlertCategoryTitle.Name = "lblAlertCategoryTitle"
        Me.lblAlertCategoryTitle.Size = New System.Drawing.Size(90, 13)
        Me.lblAlertCategoryTitle.TabIndex = 2
        Me.lblAlertCategoryTitle.Text = "Alert category:"
        '
        'cmbAppliesTo
        '
        Me.cmbAppliesTo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbAppliesTo.FormattingEnabled = True
        Me.cmbAppliesTo.Location = New System.Drawing.Point(126, 62)
        Me.cmbAppliesTo.Name = "cmbAppliesTo"
        Me.cmbAppliesTo.Size = New System.Drawing.Size(156, 21)
        Me.cmbAppliesTo.TabIndex = 1
        '
        'lblAppliesToTitle
        '
        Me.lblAppliesToTitle.AutoSize = True
        Me.lblAppliesToTitle.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.lblAppliesToTitle.Location = New System.Drawing.Point(17, 65)
        Me.lblAppliesToTitle.Name = "lblAppliesToTitle"
        Me.lblAppliesToTitle.Size = New System.Drawing.Size(67, 13)
        Me.lblAppliesToTitle.TabIndex = 0
        Me.lblAppliesToTitle.Text = "Applies to:"
        '
        'tabAlertSettings
        '
        Me.tabAlertSettings.Controls.Add(Me.chkAutoDismissAlert)
        Me.tabAlertSettings.Controls.Add(Me.cmbDefaultSeverity)
        Me.tabAlertSettings.Controls.Add(Me.lblDefaultSeverityTitle)
        Me.tabAlertSettings.Controls.Add(Me.chkNotificationDefaults)
        Me.tabAlertSettings.Controls.Add(Me.lblAlertSettingsDesc)
        Me.tabAlertSettings.Controls.Add(Me.txtAlertActiveText)
        Me.tabAlertSettings.Controls.Add(Me.lblAlertActiveTextTitle)
        Me.tabAlertSettings.Controls.Add(Me.txtAlertLineText)
        Me.tabAlertSettings.Controls.Add(Me.lblAlertLineTextTitle)
        Me.tabAlertSettings.Location = New System.Drawing.Point(4, 25)
        Me.tabAlertSettings.Name = "tabAlertSettings"
        Me.tabAlertSettings.Padding = New System.Windows.Forms.Padding(5)
        Me.tabAlertSettings.Size = New System.Drawing.Size(466, 252)
        Me.tabAlertSettings.TabIndex = 1
        Me.tabAlertSettings.Text = "Alert Settings"
        Me.tabAlertSettings.UseVisualStyleBackColor = True
        '
        'chkAutoDismissAlert
        '
        Me.chkAutoDismissAlert.AutoSize = True
        Me.chkAutoDismissAlert.Checked = True
        Me.chkAutoDismissAlert.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkAutoDismissAlert.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.chkAutoDismissAlert.Location = New System.Drawing.Point(22, 154)
        Me.chkAutoDismissAlert.Name = "chkAutoDismissAlert"
        Me.chkAutoDismissAlert.Size = New System.Drawing.Size(409, 17)
        Me.chkAutoDismissAlert.TabIndex = 11
        Me.chkAutoDismissAlert.Text = "Automatically dismiss this when ""alert query"" condition is not active"
        Me.chkAutoDismissAlert.UseVisualStyleBackColor = True
        '
        'cmbDefaultSeverity
        '
        Me.cmbDefaultSeverity.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbDefaultSeverity.FormattingEnabled = True
        Me.cmbDefaultSeverity.Location = New System.Drawing.Point(126, 200)
        Me.cmbDefaultSeverity.Name = "cmbDefaultSeverity"
        Me.cmbDefaultSeverity.Size = New System.Drawing.Size(139, 21)
        Me.cmbDefaultSeverity.TabIndex = 10
        '
        'lblDefaultSeverityTitle
        '
        Me.lblDefaultSeverityTitle.AutoSize = True
        Me.lblDefaultSeverityTitle.Location = New System.Drawing.Point(37, 203)
        Me.lblDefaultSeverityTitle.Name = "lblDefaultSeverityTitle"
        Me.lblDefaultSeverityTitle.Size = New System.Drawing.Size(83, 13)
        Me.lblDefaultSeverityTitle.TabIndex = 9
        Me.lblDefaultSeverityTitle.Text = "Default severity:"
        '
        'chkNotificationDefaults
        '
        Me.chkNotificationDefaults.AutoSize = True
        Me.chkNotificationDefaults.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.chkNotificationDefaults.Location = New System.Drawing.Point(22, 177)
        Me.chkNotificationDefaults.Name = "chkNotificationDefaults"
        Me.chkNotificationDefaults.Size = New System.Drawing.Size(344, 17)
        Me.chkNotificationDefaults.TabIndex = 8
        Me.chkNotificationDefaults.Text = "Use this alert when applying default notification settings"
        Me.chkNotificationDefaults.UseVisualStyleBackColor = True
        '
        'lblAlertSettingsDesc
        '
        Me.lblAlertSettingsDesc.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblAlertSettingsDesc.Location = New System.Drawing.Point(5, 5)
        Me.lblAlertSettingsDesc.Name = "lblAlertSettingsDesc"
        Me.lblAlertSettingsDesc.Size = New System.Drawing.Size(456, 54)
        Me.lblAlertSettingsDesc.TabIndex = 7
        Me.lblAlertSettingsDesc.Text = resources.GetString("lblAlertSettingsDesc.Text")
        '
        'txtAlertActiveText
        '
        Me.txtAlertActiveText.Location = New System.Drawing.Point(126, 108)
        Me.txtAlertActiveText.Multiline = True
        Me.txtAlertActiveText.Name = "txtAlertActiveText"
        Me.txtAlertActiveText.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtAlertActiveText.Size = New System.Drawing.Size(310, 40)
        Me.txtAlertActiveText.TabIndex = 3
        '
        'lblAlertActiveTextTitle
        '
        Me.lblAlertActiveTextTitle.AutoSize = True
        Me.lblAlertActiveTextTitle.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.lblAlertActiveTextTitle.Location = New System.Drawing.Point(19, 111)
        Me.lblAlertActiveTextTitle.Name = "lblAlertActiveTextTitle"
        Me.lblAlertActiveTextTitle.Size = New System.Drawing.Size(101, 13)
        Me.lblAlertActiveTextTitle.TabIndex = 2
        Me.lblAlertActiveTextTitle.Text = "Alert active text:"
        '
        'txtAlertLineText
        '
        Me.txtAlertLineText.Location = New System.Drawing.Point(126, 62)
        Me.txtAlertLineText.Multiline = True
        Me.txtAlertLineText.Name = "txtAlertLineText"
        Me.txtAlertLineText.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtAlertLineText.Size = New System.Drawing.Size(310, 40)
        Me.txtAlertLineText.TabIndex = 1
        '
        'lblAlertLineTextTitle
        '
        Me.lblAlertLineTextTitle.AutoSize = True
        Me.lblAlertLineTextTitle.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.lblAlertLineTextTitle.Location = New System.Drawing.Point(19, 65)
        Me.lblAlertLineTextTitle.Name = "lblAlertLineTextTitle"
        Me.lblAlertLineTextTitle.Size = New System.Drawing.Size(86, 13)
        Me.lblAlertLineTextTitle.TabIndex = 0
        Me.lblAlertLineTextTitle.Text = "Alert line text:"
        '
        'tabAlertQuery
        '
        Me.tabAlertQuery.Controls.Add(Me.txtAlertQuery)
        Me.tabAlertQuery.Controls.Add(Me.lblAlertQueryDesc)
        Me.tabAlertQuery.Controls.Add(Me.Panel1)
        Me.tabAlertQuery.Controls.Add(Me.lblAlertQueryDescTitle)
        Me.tabAlertQuery.Location = New System.Drawing.Point(4, 25)
        Me.tabAlertQuery.Name = "tabAlertQuery"
        Me.tabAlertQuery.Padding = New System.Windows.Forms.Padding(5, 5, 5, 0)
        Me.tabAlertQuery.Size = New System.Drawing.Size(466, 252)
        Me.tabAlertQuery.TabIndex = 2
        Me.tabAlertQuery.Text = "Alert Query"
        Me.tabAlertQuery.UseVisualStyleBackColor = True
        '
        'txtAlertQuery
        '
        Me.txtAlertQuery.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtAlertQuery.Font = New System.Drawing.Font("Courier New", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.txtAlertQuery.Location = New System.Drawing.Point(5, 63)
        Me.txtAlertQuery.Name = "txtAlertQuery"
        Me.txtAlertQuery.ScrollBars = System.Windows.Forms.RichTextBoxScrollBars.ForcedBoth
        Me.txtAlertQuery.Size = New System.Drawing.Size(456, 163)
        Me.txtAlertQuery.TabIndex = 0
        Me.txtAlertQuery.Text = ""
        Me.txtAlertQuery.WordWrap = False
        '
        'lblAlertQueryDesc
        '
        Me.lblAlertQueryDesc.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblAlertQueryDesc.Location = New System.Drawing.Point(5, 21)
        Me.lblAlertQueryDesc.Name = "lblAlertQueryDesc"
        Me.lblAlertQueryDesc.Size = New System.Drawing.Size(456, 42)
        Me.lblAlertQueryDesc.TabIndex = 14
        Me.lblAlertQueryDesc.Text = resources.GetString("lblAlertQueryDesc.Text")
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.btnTryQuery)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel1.Location = New System.Drawing.Point(5, 226)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(456, 26)
        Me.Panel1.TabIndex = 13
        '
        'btnTryQuery
        '
        Me.btnTryQuery.Location = New System.Drawing.Point(378, 2)
        Me.btnTryQuery.Name = "btnTryQuery"
        Me.btnTryQuery.Size = New System.Drawing.Size(75, 23)
        Me.btnTryQuery.TabIndex = 12
        Me.btnTryQuery.Text = "Try Query"
        Me.btnTryQuery.UseVisualStyleBackColor = True
        '
        'lblAlertQueryDescTitle
        '
        Me.lblAlertQueryDescTitle.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblAlertQueryDescTitle.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.lblAlertQueryDescTitle.ForeColor = System.Drawing.Color.Brown
        Me.lblAlertQueryDescTitle.Location = New System.Drawing.Point(5, 5)
        Me.lblAlertQueryDescTitle.Name = "lblAlertQueryDescTitle"
        Me.lblAlertQueryDescTitle.Size = New System.Drawing.Size(456, 16)
        Me.lblAlertQueryDescTitle.TabIndex = 11
        Me.lblAlertQueryDescTitle.Text = "This is the ACTUAL base query for your alert"
        '
        'tabQuerySettings
        '
        Me.tabQuerySettings.Controls.Add(Me.pnlMonitorMethod)
        Me.tabQuerySettings.Controls.Add(Me.pnlExecutionContext)
        Me.tabQuerySettings.Location = New System.Drawing.Point(4, 25)
        Me.tabQuerySettings.Name = "tabQuerySettings"
        Me.tabQuerySettings.Padding = New System.Windows.Forms.Padding(5)
        Me.tabQuerySettings.Size = New System.Drawing.Size(466, 252)
        Me.tabQuerySettings.TabIndex = 3
        Me.tabQuerySettings.Text = "Query Settings"
        Me.tabQuerySettings.UseVisualStyleBackColor = True
        '
        'pnlMonitorMethod
        '
        Me.pnlMonitorMethod.Controls.Add(Me.lblMonitorMethodDesc)
        Me.pnlMonitorMethod.Controls.Add(Me.radMonitorAdded)
        Me.pnlMonitorMethod.Controls.Add(Me.radMonitorRemoved)
        Me.pnlMonitorMethod.Controls.Add(Me.txtMonitorModifiedField)
        Me.pnlMonitorMethod.Controls.Add(Me.radMonitorModified)
        Me.pnlMonitorMethod.Controls.Add(Me.lblMoitorModifiedFieldTitle)
        Me.pnlMonitorMethod.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlMonitorMethod.Location = New System.Drawing.Point(5, 101)
        Me.pnlMonitorMethod.Name = "pnlMonitorMethod"
        Me.pnlMonitorMethod.Size = New System.Drawing.Size(456, 146)
        Me.pnlMonitorMethod.TabIndex = 8
        '
        'lblMonitorMethodDesc
        '
        Me.lblMonitorMethodDesc.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblMonitorMethodDesc.Location = New System.Drawing.Point(0, 0)
        Me.lblMonitorMethodDesc.Name = "lblMonitorMethodDesc"
        Me.lblMonitorMethodDesc.Size = New System.Drawing.Size(456, 47)
        Me.lblMonitorMethodDesc.TabIndex = 11
        Me.lblMonitorMethodDesc.Text = "Select the method in which you want to monitor your query. (if you choose to moni" & _
            "tor modified values, you must enter the field name from the query which you wish" & _
            " to monitor for modifications)"
        '
        'radMonitorAdded
        '
        Me.radMonitorAdded.AutoSize = True
        Me.radMonitorAdded.Checked = True
        Me.radMonitorAdded.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.radMonitorAdded.Location = New System.Drawing.Point(23, 50)
        Me.radMonitorAdded.Name = "radMonitorAdded"
        Me.radMonitorAdded.Size = New System.Drawing.Size(330, 17)
        Me.radMonitorAdded.TabIndex = 2
        Me.radMonitorAdded.TabStop = True
        Me.radMonitorAdded.Text = "Monitor ADDED values (alert if a new row was added)"
        Me.radMonitorAdded.UseVisualStyleBackColor = True
        '
        'radMonitorRemoved
        '
        Me.radMonitorRemoved.AutoSize = True
        Me.radMonitorRemoved.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.radMonitorRemoved.Location = New System.Drawing.Point(23, 73)
        Me.radMonitorRemoved.Name = "radMonitorRemoved"
        Me.radMonitorRemoved.Size = New System.Drawing.Size(334, 17)
        Me.radMonitorRemoved.TabIndex = 3
        Me.radMonitorRemoved.Text = "Monitor REMOVED values (alert if a row was removed)"
        Me.radMonitorRemoved.UseVisualStyleBackColor = True
        '
        'txtMonitorModifiedField
        '
        Me.txtMonitorModifiedField.Location = New System.Drawing.Point(203, 119)
        Me.txtMonitorModifiedField.Name = "txtMonitorModifiedField"
        Me.txtMonitorModifiedField.Size = New System.Drawing.Size(187, 20)
        Me.txtMonitorModifiedField.TabIndex = 6
        '
        'radMonitorModified
        '
        Me.radMonitorModified.AutoSize = True
        Me.radMonitorModified.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.radMonitorModified.Location = New System.Drawing.Point(23, 96)
        Me.radMonitorModified.Name = "radMonitorModified"
        Me.radMonitorModified.Size = New System.Drawing.Size(393, 17)
        Me.radMonitorModified.TabIndex = 4
        Me.radMonitorModified.Text = "Monitor MODIFICATIONS (alert if your field's value has changed)"
        Me.radMonitorModified.UseVisualStyleBackColor = True
        '
        'lblMoitorModifiedFieldTitle
        '
        Me.lblMoitorModifiedFieldTitle.AutoSize = True
        Me.lblMoitorModifiedFieldTitle.Location = New System.Drawing.Point(37, 122)
        Me.lblMoitorModifiedFieldTitle.Name = "lblMoitorModifiedFieldTitle"
        Me.lblMoitorModifiedFieldTitle.Size = New System.Drawing.Size(160, 13)
        Me.lblMoitorModifiedFieldTitle.TabIndex = 5
        Me.lblMoitorModifiedFieldTitle.Text = "Field to monitor for modifications:"
        '
        'pnlExecutionContext
        '
        Me.pnlExecutionContext.Controls.Add(Me.lblExecutionContextDesc)
        Me.pnlExecutionContext.Controls.Add(Me.radExecutionContextServer)
        Me.pnlExecutionContext.Controls.Add(Me.radExecutionContextDatabase)
        Me.pnlExecutionContext.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlExecutionContext.Location = New System.Drawing.Point(5, 5)
        Me.pnlExecutionContext.Name = "pnlExecutionContext"
        Me.pnlExecutionContext.Size = New System.Drawing.Size(456, 96)
        Me.pnlExecutionContext.TabIndex = 7
        '
        'lblExecutionContextDesc
        '
        Me.lblExecutionContextDesc.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblExecutionContextDesc.Location = New System.Drawing.Point(0, 0)
        Me.lblExecutionContextDesc.Name = "lblExecutionContextDesc"
        Me.lblExecutionContextDesc.Size = New System.Drawing.Size(456, 33)
        Me.lblExecutionContextDesc.TabIndex = 10
        Me.lblExecutionContextDesc.Text = "Set your query settings. For database alerts you can choose if the execution cont" & _
            "ext is the database itself or the server."
        '
        'radExecutionContextServer
        '
        Me.radExecutionContextServer.AutoSize = True
        Me.radExecutionContextServer.Checked = True
        Me.radExecutionContextServer.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.radExecutionContextServer.Location = New System.Drawing.Point(23, 36)
        Me.radExecutionContextServer.Name = "radExecutionContextServer"
        Me.radExecutionContextServer.Size = New System.Drawing.Size(301, 17)
        Me.radExecutionContextServer.TabIndex = 0
        Me.radExecutionContextServer.TabStop = True
        Me.radExecutionContextServer.Text = "Execute on the server context (master database)"
        Me.radExecutionContextServer.UseVisualStyleBackColor = True
        '
        'radExecutionContextDatabase
        '
        Me.radExecutionContextDatabase.AutoSize = True
        Me.radExecutionContextDatabase.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.radExecutionContextDatabase.Location = New System.Drawing.Point(23, 59)
        Me.radExecutionContextDatabase.Name = "radExecutionContextDatabase"
        Me.radExecutionContextDatabase.Size = New System.Drawing.Size(213, 17)
        Me.radExecutionContextDatabase.TabIndex = 1
        Me.radExecutionContextDatabase.Text = "Execute on the database context"
        Me.radExecutionContextDatabase.UseVisualStyleBackColor = True
        '
        'tabParameters
        '
        Me.tabParameters.Controls.Add(Me.numDefaultTimeInterval)
        Me.tabParameters.Controls.Add(Me.lblDefaultTimeIntervalTitle)
        Me.tabParameters.Controls.Add(Me.chkAlertTimeBased)
        Me.tabParameters.Controls.Add(Me.lblParamDesc)
        Me.tabParameters.Controls.Add(Me.btnRemoveParam)
        Me.tabParameters.Controls.Add(Me.btnAddParam)
        Me.tabParameters.Controls.Add(Me.lstParams)
        Me.tabParameters.Location = New System.Drawing.Point(4, 25)
        Me.tabParameters.Margin = New System.Windows.Forms.Padding(5)
        Me.tabParameters.Name = "tabParameters"
        Me.tabParameters.Size = New System.Drawing.Size(466, 252)
        Me.tabParameters.TabIndex = 4
        Me.tabParameters.Text = "Alert Parameters"
        Me.tabParameters.UseVisualStyleBackColor = True
        '
        'numDefaultTimeInterval
        '
        Me.numDefaultTimeInterval.Location = New System.Drawing.Point(186, 216)
        Me.numDefaultTimeInterval.Maximum = New Decimal(New Integer() {99999, 0, 0, 0})
        Me.numDefaultTimeInterval.Minimum = New Decimal(New Integer() {10, 0, 0, 0})
        Me.numDefaultTimeInterval.Name = "numDefaultTimeInterval"
        Me.numDefaultTimeInterval.Size = New System.Drawing.Size(63, 20)
        Me.numDefaultTimeInterval.TabIndex = 11
        Me.numDefaultTimeInterval.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.numDefaultTimeInterval.Value = New Decimal(New Integer() {180, 0, 0, 0})
        '
        'lblDefaultTimeIntervalTitle
        '
        Me.lblDefaultTimeIntervalTitle.AutoSize = True
        Me.lblDefaultTimeIntervalTitle.Location = New System.Drawing.Point(28, 218)
        Me.lblDefaultTimeIntervalTitle.Name = "lblDefaultTimeIntervalTitle"
        Me.lblDefaultTimeIntervalTitle.Size = New System.Drawing.Size(152, 13)
        Me.lblDefaultTimeIntervalTitle.TabIndex = 10
        Me.lblDefaultTimeIntervalTitle.Text = "Default time interval (seconds):"
        '
        'chkAlertTimeBased
        '
        Me.chkAlertTimeBased.CheckAlign = System.Drawing.ContentAlignment.TopLeft
        Me.chkAlertTimeBased.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.chkAlertTimeBased.Location = New System.Drawing.Point(12, 180)
        Me.chkAlertTimeBased.Name = "chkAlertTimeBased"
        Me.chkAlertTimeBased.Size = New System.Drawing.Size(429, 30)
        Me.chkAlertTimeBased.TabIndex = 9
        Me.chkAlertTimeBased.Text = "Fire this alert only after a specific amount of time it is active (You will be ab" & _
            "le to set the time margin for this alert - in units of seconds - on the notificat" & _
            "ion settings page)"
        Me.chkAlertTimeBased.TextAlign = System.Drawing.ContentAlignment.TopLeft
        Me.chkAlertTimeBased.UseVisualStyleBackColor = True
        '
        'lblParamDesc
        '
        Me.lblParamDesc.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblParamDesc.Location = New System.Drawing.Point(0, 0)
        Me.lblParamDesc.Name = "lblParamDesc"
        Me.lblParamDesc.Size = New System.Drawing.Size(466, 54)
        Me.lblParamDesc.TabIndex = 8
        Me.lblParamDesc.Text = resources.GetString("lblParamDesc.Text")
        '
        'btnRemoveParam
        '
        Me.btnRemoveParam.Location = New System.Drawing.Point(300, 86)
        Me.btnRemoveParam.Name = "btnRemoveParam"
        Me.btnRemoveParam.Size = New System.Drawing.Size(125, 23)
        Me.btnRemoveParam.TabIndex = 2
        Me.btnRemoveParam.Text = "Remove Parameter"
        Me.btnRemoveParam.UseVisualStyleBackColor = True
        '
        'btnAddParam
        '
        Me.btnAddParam.Location = New System.Drawing.Point(300, 57)
        Me.btnAddParam.Name = "btnAddParam"
        Me.btnAddParam.Size = New System.Drawing.Size(125, 23)
        Me.btnAddParam.TabIndex = 1
        Me.btnAddParam.Text = "Add Parameter"
        Me.btnAddParam.UseVisualStyleBackColor = True
        '
        'lstParams
        '
        Me.lstParams.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.clmStatus, Me.clmParamId, Me.clmParamName, Me.clmParamType})
        Me.lstParams.FullRowSelect = True
        Me.lstParams.GridLines = True
        Me.lstParams.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.lstParams.Location = New System.Drawing.Point(12, 57)
        Me.lstParams.Name = "lstParams"
        Me.lstParams.Size = New System.Drawing.Size(282, 117)
        Me.lstParams.TabIndex = 0
        Me.lstParams.UseCompatibleStateImageBehavior = False
        Me.lstParams.View = System.Windows.Forms.View.Details
        '
        'clmStatus
        '
        Me.clmStatus.Text = ""
        Me.clmStatus.Width = 0
        '
        'clmParamId
        '
        Me.clmParamId.Text = "ParamID"
        Me.clmParamId.Width = 0
        '
        'clmParamName
        '
        Me.clmParamName.Text = "Name"
        Me.clmParamName.Width = 114
        '
        'clmParamType
        '
        Me.clmParamType.Text = "Type"
        Me.clmParamType.Width = 134
        '
        'tabPreliminaryQuery
        '
        Me.tabPreliminaryQuery.Controls.Add(Me.txtPreliminaryQuery)
        Me.tabPreliminaryQuery.Controls.Add(Me.lblPreliminaryQueryDesc)
        Me.tabPreliminaryQuery.Controls.Add(Me.lblPreliminaryQueryDescTitle)
        Me.tabPreliminaryQuery.Location = New System.Drawing.Point(4, 25)
        Me.tabPreliminaryQuery.Name = "tabPreliminaryQuery"
        Me.tabPreliminaryQuery.Padding = New System.Windows.Forms.Padding(5)
        Me.tabPreliminaryQuery.Size = New System.Drawing.Size(466, 252)
        Me.tabPreliminaryQuery.TabIndex = 5
        Me.tabPreliminaryQuery.Text = "Preliminary Query"
        Me.tabPreliminaryQuery.UseVisualStyleBackColor = True
        '
        'txtPreliminaryQuery
        '
        Me.txtPreliminaryQuery.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtPreliminaryQuery.Font = New System.Drawing.Font("Courier New", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.txtPreliminaryQuery.Location = New System.Drawing.Point(5, 60)
        Me.txtPreliminaryQuery.Name = "txtPreliminaryQuery"
        Me.txtPreliminaryQuery.ScrollBars = System.Windows.Forms.RichTextBoxScrollBars.ForcedBoth
        Me.txtPreliminaryQuery.Size = New System.Drawing.Size(456, 187)
        Me.txtPreliminaryQuery.TabIndex = 13
        Me.txtPreliminaryQuery.Text = ""
        Me.txtPreliminaryQuery.WordWrap = False
        '
        'lblPreliminaryQueryDesc
        '
        Me.lblPreliminaryQueryDesc.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblPreliminaryQueryDesc.Location = New System.Drawing.Point(5, 22)
        Me.lblPreliminaryQueryDesc.Name = "lblPreliminaryQueryDesc"
        Me.lblPreliminaryQueryDesc.Size = New System.Drawing.Size(456, 38)
        Me.lblPreliminaryQueryDesc.TabIndex = 14
        Me.lblPreliminaryQueryDesc.Text = "Use this query for temporary tables population to be used in the actual alert que" & _
            "ry" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "(If you don't need any temporary tables, you MAY leave this area blank)"
        '
        'lblPreliminaryQueryDescTitle
        '
        Me.lblPreliminaryQueryDescTitle.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblPreliminaryQueryDescTitle.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.lblPreliminaryQueryDescTitle.ForeColor = System.Drawing.Color.Brown
        Me.lblPreliminaryQueryDescTitle.Location = New System.Drawing.Point(5, 5)
        Me.lblPreliminaryQueryDescTitle.Name = "lblPreliminaryQueryDescTitle"
        Me.lblPreliminaryQueryDescTitle.Size = New System.Drawing.Size(456, 17)
        Me.lblPreliminaryQueryDescTitle.TabIndex = 12
        Me.lblPreliminaryQueryDescTitle.Text = "This is a PRELIMINARY query."
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(370, 3)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(86, 23)
        Me.Button1.TabIndex = 12
        Me.Button1.Text = "Try Query"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'tabAction
        '
        Me.tabAction.Controls.Add(Me.txtActionQuery)
        Me.tabAction.Controls.Add(Me.lblActionQueryDescription)
        Me.tabAction.Controls.Add(Me.chkExecuteAction)
        Me.tabAction.Location = New System.Drawing.Point(4, 25)
        Me.tabAction.Name = "tabAction"
        Me.tabAction.Padding = New System.Windows.Forms.Padding(5)
        Me.tabAction.Size = New System.Drawing.Size(466, 252)
        Me.tabAction.TabIndex = 6
        Me.tabAction.Text = "Alert Action"
        Me.tabAction.UseVisualStyleBackColor = True
        '
        'txtActionQuery
        '
        Me.txtActionQuery.Font = New System.Drawing.Font("Courier New", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.txtActionQuery.Location = New System.Drawing.Point(8, 74)
        Me.txtActionQuery.Name = "txtActionQuery"
        Me.txtActionQuery.ScrollBars = System.Windows.Forms.RichTextBoxScrollBars.ForcedBoth
        Me.txtActionQuery.Size = New System.Drawing.Size(450, 170)
        Me.txtActionQuery.TabIndex = 19
        Me.txtActionQuery.Text = ""
        Me.txtActionQuery.WordWrap = False
        '
        'lblActionQueryDescription
        '
        Me.lblActionQueryDescription.Location = New System.Drawing.Point(8, 28)
        Me.lblActionQueryDescription.Name = "lblActionQueryDescription"
        Me.lblActionQueryDescription.Size = New System.Drawing.Size(450, 43)
        Me.lblActionQueryDescription.TabIndex = 18
        Me.lblActionQueryDescription.Text = resources.GetString("lblActionQueryDescription.Text")
        '
        'chkExecuteAction
        '
        Me.chkExecuteAction.AutoSize = True
        Me.chkExecuteAction.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.chkExecuteAction.Location = New System.Drawing.Point(8, 8)
        Me.chkExecuteAction.Name = "chkExecuteAction"
        Me.chkExecuteAction.Size = New System.Drawing.Size(258, 17)
        Me.chkExecuteAction.TabIndex = 17
        Me.chkExecuteAction.Text = "Execute an action when this alert is fired"
        Me.chkExecuteAction.UseVisualStyleBackColor = True
        '
        'ezmsCustomAlertDefinition
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(614, 384)
        Me.DialogIcon = CType(resources.GetObject("$this.DialogIcon"), System.Drawing.Image)
        Me.Name = "ezmsCustomAlertDefinition"
        Me.Text = "ezmsCustomAlertDefinition"
        Me.Title = "Alert Definition Wizard"
        Me.tabControl1.ResumeLayout(False)
        CType(Me.pictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabGeneralSettings.ResumeLayout(False)
        Me.tabGeneralSettings.PerformLayout()
        Me.tabAlertSettings.ResumeLayout(False)
        Me.tabAlertSettings.PerformLayout()
        Me.tabAlertQuery.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.tabQuerySettings.ResumeLayout(False)
        Me.pnlMonitorMethod.ResumeLayout(False)
        Me.pnlMonitorMethod.PerformLayout()
        Me.pnlExecutionContext.ResumeLayout(False)
        Me.pnlExecutionContext.PerformLayout()
        Me.tabParameters.ResumeLayout(False)
        Me.tabParameters.PerformLayout()
        CType(Me.numDefaultTimeInterval, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabPreliminaryQuery.ResumeLayout(False)
        Me.tabAction.ResumeLayout(False)
        Me.tabAction.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents tabGeneralSettings As System.Windows.Forms.TabPage
    Friend WithEvents tabAlertSettings As System.Windows.Forms.TabPage
    Friend WithEvents tabAlertQuery As System.Windows.Forms.TabPage
    Friend WithEvents tabQuerySettings As System.Windows.Forms.TabPage
    Friend WithEvents tabParameters As System.Windows.Forms.TabPage
    Friend WithEvents txtAlertName As System.Windows.Forms.TextBox
    Friend WithEvents lblAlertNameTitle As System.Windows.Forms.Label
    Friend WithEvents cmbAlertCategory As System.Windows.Forms.ComboBox
    Friend WithEvents lblAlertCategoryTitle As System.Windows.Forms.Label
    Friend WithEvents cmbAppliesTo As System.Windows.Forms.ComboBox
    Friend WithEvents lblAppliesToTitle As System.Windows.Forms.Label
    Friend WithEvents txtAlertActiveText As System.Windows.Forms.TextBox
    Friend WithEvents lblAlertActiveTextTitle As System.Windows.Forms.Label
    Friend WithEvents txtAlertLineText As System.Windows.Forms.TextBox
    Friend WithEvents lblAlertLineTextTitle As System.Windows.Forms.Label
    Friend WithEvents txtMonitorModifiedField As System.Windows.Forms.TextBox
    Friend WithEvents lblMoitorModifiedFieldTitle As System.Windows.Forms.Label
    Friend WithEvents radMonitorModified As System.Windows.Forms.RadioButton
    Friend WithEvents radMonitorRemoved As System.Windows.Forms.RadioButton
    Friend WithEvents radMonitorAdded As System.Windows.Forms.RadioButton
    Friend WithEvents radExecutionContextDatabase As System.Windows.Forms.RadioButton
    Friend WithEvents radExecutionContextServer As System.Windows.Forms.RadioButton
    Friend WithEvents lblGeneralSettingsDesc As System.Windows.Forms.Label
    Friend WithEvents btnRemoveParam As System.Windows.Forms.Button
    Friend WithEvents btnAddParam As System.Windows.Forms.Button
    Friend WithEvents lstParams As System.Windows.Forms.ListView
    Friend WithEvents txtAlertQuery As usrSyntaxEditor
    Friend WithEvents chkAlertEnabled As System.Windows.Forms.CheckBox
    Friend WithEvents lblAlertSettingsDesc As System.Windows.Forms.Label
    Friend WithEvents pnlMonitorMethod As System.Windows.Forms.Panel
    Friend WithEvents pnlExecutionContext As System.Windows.Forms.Panel
    Friend WithEvents lblMonitorMethodDesc As System.Windows.Forms.Label
    Friend WithEvents lblExecutionContextDesc As System.Windows.Forms.Label
    Friend WithEvents lblAlertQueryDescTitle As System.Windows.Forms.Label
    Friend WithEvents clmStatus As System.Windows.Forms.ColumnHeader
    Friend WithEvents clmParamName As System.Windows.Forms.ColumnHeader
    Friend WithEvents clmParamType As System.Windows.Forms.ColumnHeader
    Friend WithEvents lblParamDesc As System.Windows.Forms.Label
    Friend WithEvents chkAlertTimeBased As System.Windows.Forms.CheckBox
    Friend WithEvents clmParamId As System.Windows.Forms.ColumnHeader
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents btnTryQuery As System.Windows.Forms.Button
    Friend WithEvents tabPreliminaryQuery As System.Windows.Forms.TabPage
    Friend WithEvents txtPreliminaryQuery As usrSyntaxEditor
    Friend WithEvents lblPreliminaryQueryDesc As System.Windows.Forms.Label
    Friend WithEvents lblPreliminaryQueryDescTitle As System.Windows.Forms.Label
    Friend WithEvents lblAlertQueryDesc As System.Windows.Forms.Label
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents numDefaultTimeInterval As System.Windows.Forms.NumericUpDown
    Friend WithEvents lblDefaultTimeIntervalTitle As System.Windows.Forms.Label
    Friend WithEvents tabAction As System.Windows.Forms.TabPage
    Friend WithEvents lblActionQueryDescription As System.Windows.Forms.Label
    Friend WithEvents chkExecuteAction As System.Windows.Forms.CheckBox
    Friend WithEvents txtActionQuery As usrSyntaxEditor
    Friend WithEvents chkNotificationDefaults As System.Windows.Forms.CheckBox
    Friend WithEvents cmbDefaultSeverity As System.Windows.Forms.ComboBox
    Friend WithEvents lblDefaultSeverityTitle As System.Windows.Forms.Label
    Friend WithEvents chkAutoDismissAlert As System.Windows.Forms.CheckBox
End Class
