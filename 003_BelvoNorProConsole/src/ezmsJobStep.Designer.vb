<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ezmsJobStep
    Inherits ezmsPopupDialogOkCancel

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ezmsJobStep))
        Me.lblStepNameTitle = New System.Windows.Forms.Label()
        Me.lblTypeTitle = New System.Windows.Forms.Label()
        Me.lblDatabaseTitle = New System.Windows.Forms.Label()
        Me.lblCommandTitle = New System.Windows.Forms.Label()
        Me.lblOnSuccessActionTitle = New System.Windows.Forms.Label()
        Me.lblOnSuccessStepTitle = New System.Windows.Forms.Label()
        Me.lblOnFailActionTitle = New System.Windows.Forms.Label()
        Me.lblOnFailStepTitle = New System.Windows.Forms.Label()
        Me.grpGeneral = New System.Windows.Forms.GroupBox()
        Me.txtCommand = New BelvoNor.Pro.Console.usrSyntaxEditor(Me.components)
        Me.cmbDatabase = New System.Windows.Forms.ComboBox()
        Me.cmbType = New System.Windows.Forms.ComboBox()
        Me.txtStepName = New System.Windows.Forms.TextBox()
        Me.grpAdvanced = New System.Windows.Forms.GroupBox()
        Me.numRetryInterval = New System.Windows.Forms.NumericUpDown()
        Me.numRetryAttempts = New System.Windows.Forms.NumericUpDown()
        Me.cmbOnFailStep = New System.Windows.Forms.ComboBox()
        Me.cmbOnFailAction = New System.Windows.Forms.ComboBox()
        Me.cmbOnSuccessStep = New System.Windows.Forms.ComboBox()
        Me.cmbOnSuccessAction = New System.Windows.Forms.ComboBox()
        Me.lblRetryAttemptsTitle = New System.Windows.Forms.Label()
        Me.lblRetryIntervalTitle = New System.Windows.Forms.Label()
        Me.tabStep = New System.Windows.Forms.TabControl()
        Me.tabGeneral = New System.Windows.Forms.TabPage()
        Me.tabAdvanced = New System.Windows.Forms.TabPage()
        Me.pnlContent.SuspendLayout()
        CType(Me.pictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpGeneral.SuspendLayout()
        Me.grpAdvanced.SuspendLayout()
        CType(Me.numRetryInterval, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numRetryAttempts, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabStep.SuspendLayout()
        Me.tabGeneral.SuspendLayout()
        Me.tabAdvanced.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlContent
        '
        Me.pnlContent.Controls.Add(Me.tabStep)
        Me.pnlContent.Padding = New System.Windows.Forms.Padding(3)
        Me.pnlContent.Size = New System.Drawing.Size(483, 256)
        '
        'pictureBox1
        '
        Me.pictureBox1.Image = CType(resources.GetObject("pictureBox1.Image"), System.Drawing.Image)
        '
        'lblStepNameTitle
        '
        Me.lblStepNameTitle.AutoSize = True
        Me.lblStepNameTitle.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.lblStepNameTitle.Location = New System.Drawing.Point(7, 22)
        Me.lblStepNameTitle.Name = "lblStepNameTitle"
        Me.lblStepNameTitle.Size = New System.Drawing.Size(71, 13)
        Me.lblStepNameTitle.TabIndex = 0
        Me.lblStepNameTitle.Text = "Step name:"
        '
        'lblTypeTitle
        '
        Me.lblTypeTitle.AutoSize = True
        Me.lblTypeTitle.Location = New System.Drawing.Point(9, 48)
        Me.lblTypeTitle.Name = "lblTypeTitle"
        Me.lblTypeTitle.Size = New System.Drawing.Size(34, 13)
        Me.lblTypeTitle.TabIndex = 1
        Me.lblTypeTitle.Text = "Type:"
        '
        'lblDatabaseTitle
        '
        Me.lblDatabaseTitle.AutoSize = True
        Me.lblDatabaseTitle.Location = New System.Drawing.Point(9, 75)
        Me.lblDatabaseTitle.Name = "lblDatabaseTitle"
        Me.lblDatabaseTitle.Size = New System.Drawing.Size(56, 13)
        Me.lblDatabaseTitle.TabIndex = 2
        Me.lblDatabaseTitle.Text = "Database:"
        '
        'lblCommandTitle
        '
        Me.lblCommandTitle.AutoSize = True
        Me.lblCommandTitle.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.lblCommandTitle.Location = New System.Drawing.Point(9, 102)
        Me.lblCommandTitle.Name = "lblCommandTitle"
        Me.lblCommandTitle.Size = New System.Drawing.Size(65, 13)
        Me.lblCommandTitle.TabIndex = 3
        Me.lblCommandTitle.Text = "Command:"
        '
        'lblOnSuccessActionTitle
        '
        Me.lblOnSuccessActionTitle.AutoSize = True
        Me.lblOnSuccessActionTitle.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.lblOnSuccessActionTitle.Location = New System.Drawing.Point(8, 22)
        Me.lblOnSuccessActionTitle.Name = "lblOnSuccessActionTitle"
        Me.lblOnSuccessActionTitle.Size = New System.Drawing.Size(116, 13)
        Me.lblOnSuccessActionTitle.TabIndex = 6
        Me.lblOnSuccessActionTitle.Text = "On success action:"
        '
        'lblOnSuccessStepTitle
        '
        Me.lblOnSuccessStepTitle.AutoSize = True
        Me.lblOnSuccessStepTitle.Location = New System.Drawing.Point(8, 49)
        Me.lblOnSuccessStepTitle.Name = "lblOnSuccessStepTitle"
        Me.lblOnSuccessStepTitle.Size = New System.Drawing.Size(89, 13)
        Me.lblOnSuccessStepTitle.TabIndex = 7
        Me.lblOnSuccessStepTitle.Text = "On success step:"
        '
        'lblOnFailActionTitle
        '
        Me.lblOnFailActionTitle.AutoSize = True
        Me.lblOnFailActionTitle.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.lblOnFailActionTitle.Location = New System.Drawing.Point(8, 102)
        Me.lblOnFailActionTitle.Name = "lblOnFailActionTitle"
        Me.lblOnFailActionTitle.Size = New System.Drawing.Size(87, 13)
        Me.lblOnFailActionTitle.TabIndex = 8
        Me.lblOnFailActionTitle.Text = "On fail action:"
        '
        'lblOnFailStepTitle
        '
        Me.lblOnFailStepTitle.AutoSize = True
        Me.lblOnFailStepTitle.Location = New System.Drawing.Point(8, 129)
        Me.lblOnFailStepTitle.Name = "lblOnFailStepTitle"
        Me.lblOnFailStepTitle.Size = New System.Drawing.Size(63, 13)
        Me.lblOnFailStepTitle.TabIndex = 9
        Me.lblOnFailStepTitle.Text = "On fail step:"
        '
        'grpGeneral
        '
        Me.grpGeneral.BackColor = System.Drawing.Color.Transparent
        Me.grpGeneral.Controls.Add(Me.txtCommand)
        Me.grpGeneral.Controls.Add(Me.cmbDatabase)
        Me.grpGeneral.Controls.Add(Me.cmbType)
        Me.grpGeneral.Controls.Add(Me.txtStepName)
        Me.grpGeneral.Controls.Add(Me.lblStepNameTitle)
        Me.grpGeneral.Controls.Add(Me.lblTypeTitle)
        Me.grpGeneral.Controls.Add(Me.lblDatabaseTitle)
        Me.grpGeneral.Controls.Add(Me.lblCommandTitle)
        Me.grpGeneral.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grpGeneral.Location = New System.Drawing.Point(3, 3)
        Me.grpGeneral.Name = "grpGeneral"
        Me.grpGeneral.Size = New System.Drawing.Size(463, 218)
        Me.grpGeneral.TabIndex = 10
        Me.grpGeneral.TabStop = False
        Me.grpGeneral.Text = "General"
        '
        'txtCommand
        '
        Me.txtCommand.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtCommand.Location = New System.Drawing.Point(84, 99)
        Me.txtCommand.Name = "txtCommand"
        Me.txtCommand.ScrollBars = System.Windows.Forms.RichTextBoxScrollBars.ForcedBoth
        Me.txtCommand.Size = New System.Drawing.Size(373, 113)
        Me.txtCommand.TabIndex = 7
        Me.txtCommand.Text = ""
        Me.txtCommand.WordWrap = False
        '
        'cmbDatabase
        '
        Me.cmbDatabase.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmbDatabase.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbDatabase.FormattingEnabled = True
        Me.cmbDatabase.Location = New System.Drawing.Point(84, 72)
        Me.cmbDatabase.Name = "cmbDatabase"
        Me.cmbDatabase.Size = New System.Drawing.Size(373, 21)
        Me.cmbDatabase.TabIndex = 6
        '
        'cmbType
        '
        Me.cmbType.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmbType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbType.FormattingEnabled = True
        Me.cmbType.Location = New System.Drawing.Point(84, 45)
        Me.cmbType.Name = "cmbType"
        Me.cmbType.Size = New System.Drawing.Size(373, 21)
        Me.cmbType.TabIndex = 5
        '
        'txtStepName
        '
        Me.txtStepName.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtStepName.Location = New System.Drawing.Point(84, 19)
        Me.txtStepName.Name = "txtStepName"
        Me.txtStepName.Size = New System.Drawing.Size(373, 20)
        Me.txtStepName.TabIndex = 4
        '
        'grpAdvanced
        '
        Me.grpAdvanced.BackColor = System.Drawing.Color.Transparent
        Me.grpAdvanced.Controls.Add(Me.numRetryInterval)
        Me.grpAdvanced.Controls.Add(Me.numRetryAttempts)
        Me.grpAdvanced.Controls.Add(Me.cmbOnFailStep)
        Me.grpAdvanced.Controls.Add(Me.cmbOnFailAction)
        Me.grpAdvanced.Controls.Add(Me.cmbOnSuccessStep)
        Me.grpAdvanced.Controls.Add(Me.cmbOnSuccessAction)
        Me.grpAdvanced.Controls.Add(Me.lblRetryAttemptsTitle)
        Me.grpAdvanced.Controls.Add(Me.lblRetryIntervalTitle)
        Me.grpAdvanced.Controls.Add(Me.lblOnFailStepTitle)
        Me.grpAdvanced.Controls.Add(Me.lblOnSuccessActionTitle)
        Me.grpAdvanced.Controls.Add(Me.lblOnFailActionTitle)
        Me.grpAdvanced.Controls.Add(Me.lblOnSuccessStepTitle)
        Me.grpAdvanced.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grpAdvanced.Location = New System.Drawing.Point(3, 3)
        Me.grpAdvanced.Name = "grpAdvanced"
        Me.grpAdvanced.Size = New System.Drawing.Size(459, 226)
        Me.grpAdvanced.TabIndex = 11
        Me.grpAdvanced.TabStop = False
        Me.grpAdvanced.Text = "On Success / Failure Flow"
        '
        'numRetryInterval
        '
        Me.numRetryInterval.Location = New System.Drawing.Point(302, 73)
        Me.numRetryInterval.Name = "numRetryInterval"
        Me.numRetryInterval.Size = New System.Drawing.Size(39, 20)
        Me.numRetryInterval.TabIndex = 17
        Me.numRetryInterval.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'numRetryAttempts
        '
        Me.numRetryAttempts.Location = New System.Drawing.Point(130, 73)
        Me.numRetryAttempts.Name = "numRetryAttempts"
        Me.numRetryAttempts.Size = New System.Drawing.Size(39, 20)
        Me.numRetryAttempts.TabIndex = 16
        Me.numRetryAttempts.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'cmbOnFailStep
        '
        Me.cmbOnFailStep.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbOnFailStep.FormattingEnabled = True
        Me.cmbOnFailStep.Location = New System.Drawing.Point(130, 126)
        Me.cmbOnFailStep.Name = "cmbOnFailStep"
        Me.cmbOnFailStep.Size = New System.Drawing.Size(323, 21)
        Me.cmbOnFailStep.TabIndex = 15
        '
        'cmbOnFailAction
        '
        Me.cmbOnFailAction.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbOnFailAction.FormattingEnabled = True
        Me.cmbOnFailAction.Location = New System.Drawing.Point(130, 99)
        Me.cmbOnFailAction.Name = "cmbOnFailAction"
        Me.cmbOnFailAction.Size = New System.Drawing.Size(323, 21)
        Me.cmbOnFailAction.TabIndex = 14
        '
        'cmbOnSuccessStep
        '
        Me.cmbOnSuccessStep.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbOnSuccessStep.FormattingEnabled = True
        Me.cmbOnSuccessStep.Location = New System.Drawing.Point(130, 46)
        Me.cmbOnSuccessStep.Name = "cmbOnSuccessStep"
        Me.cmbOnSuccessStep.Size = New System.Drawing.Size(323, 21)
        Me.cmbOnSuccessStep.TabIndex = 13
        '
        'cmbOnSuccessAction
        '
        Me.cmbOnSuccessAction.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbOnSuccessAction.FormattingEnabled = True
        Me.cmbOnSuccessAction.Location = New System.Drawing.Point(130, 19)
        Me.cmbOnSuccessAction.Name = "cmbOnSuccessAction"
        Me.cmbOnSuccessAction.Size = New System.Drawing.Size(323, 21)
        Me.cmbOnSuccessAction.TabIndex = 12
        '
        'lblRetryAttemptsTitle
        '
        Me.lblRetryAttemptsTitle.AutoSize = True
        Me.lblRetryAttemptsTitle.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.lblRetryAttemptsTitle.Location = New System.Drawing.Point(8, 75)
        Me.lblRetryAttemptsTitle.Name = "lblRetryAttemptsTitle"
        Me.lblRetryAttemptsTitle.Size = New System.Drawing.Size(93, 13)
        Me.lblRetryAttemptsTitle.TabIndex = 10
        Me.lblRetryAttemptsTitle.Text = "Retry attempts:"
        '
        'lblRetryIntervalTitle
        '
        Me.lblRetryIntervalTitle.AutoSize = True
        Me.lblRetryIntervalTitle.Location = New System.Drawing.Point(175, 75)
        Me.lblRetryIntervalTitle.Name = "lblRetryIntervalTitle"
        Me.lblRetryIntervalTitle.Size = New System.Drawing.Size(117, 13)
        Me.lblRetryIntervalTitle.TabIndex = 11
        Me.lblRetryIntervalTitle.Text = "Retry interval (minutes):"
        '
        'tabStep
        '
        Me.tabStep.Controls.Add(Me.tabGeneral)
        Me.tabStep.Controls.Add(Me.tabAdvanced)
        Me.tabStep.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tabStep.Location = New System.Drawing.Point(3, 3)
        Me.tabStep.Name = "tabStep"
        Me.tabStep.SelectedIndex = 0
        Me.tabStep.Size = New System.Drawing.Size(477, 250)
        Me.tabStep.TabIndex = 12
        '
        'tabGeneral
        '
        Me.tabGeneral.BackColor = System.Drawing.Color.Transparent
        Me.tabGeneral.Controls.Add(Me.grpGeneral)
        Me.tabGeneral.Location = New System.Drawing.Point(4, 22)
        Me.tabGeneral.Name = "tabGeneral"
        Me.tabGeneral.Padding = New System.Windows.Forms.Padding(3)
        Me.tabGeneral.Size = New System.Drawing.Size(469, 224)
        Me.tabGeneral.TabIndex = 0
        Me.tabGeneral.Text = "General"
        Me.tabGeneral.UseVisualStyleBackColor = True
        '
        'tabAdvanced
        '
        Me.tabAdvanced.BackColor = System.Drawing.Color.Transparent
        Me.tabAdvanced.Controls.Add(Me.grpAdvanced)
        Me.tabAdvanced.Location = New System.Drawing.Point(4, 22)
        Me.tabAdvanced.Name = "tabAdvanced"
        Me.tabAdvanced.Padding = New System.Windows.Forms.Padding(3)
        Me.tabAdvanced.Size = New System.Drawing.Size(465, 232)
        Me.tabAdvanced.TabIndex = 1
        Me.tabAdvanced.Text = "Advanced"
        Me.tabAdvanced.UseVisualStyleBackColor = True
        '
        'ezmsJobStep
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(483, 376)
        Me.DialogIcon = CType(resources.GetObject("$this.DialogIcon"), System.Drawing.Image)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.SizableToolWindow
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "ezmsJobStep"
        Me.SubTitle = "Create/edit a SQL Server job step"
        Me.Text = "SQL Server Job Step"
        Me.Title = "SQL Server Job Step"
        Me.pnlContent.ResumeLayout(False)
        CType(Me.pictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpGeneral.ResumeLayout(False)
        Me.grpGeneral.PerformLayout()
        Me.grpAdvanced.ResumeLayout(False)
        Me.grpAdvanced.PerformLayout()
        CType(Me.numRetryInterval, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numRetryAttempts, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabStep.ResumeLayout(False)
        Me.tabGeneral.ResumeLayout(False)
        Me.tabAdvanced.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lblCommandTitle As System.Windows.Forms.Label
    Friend WithEvents lblDatabaseTitle As System.Windows.Forms.Label
    Friend WithEvents lblTypeTitle As System.Windows.Forms.Label
    Friend WithEvents lblStepNameTitle As System.Windows.Forms.Label
    Friend WithEvents grpAdvanced As System.Windows.Forms.GroupBox
    Friend WithEvents lblOnFailStepTitle As System.Windows.Forms.Label
    Friend WithEvents lblOnSuccessActionTitle As System.Windows.Forms.Label
    Friend WithEvents lblOnFailActionTitle As System.Windows.Forms.Label
    Friend WithEvents lblOnSuccessStepTitle As System.Windows.Forms.Label
    Friend WithEvents grpGeneral As System.Windows.Forms.GroupBox
    Friend WithEvents cmbDatabase As System.Windows.Forms.ComboBox
    Friend WithEvents cmbType As System.Windows.Forms.ComboBox
    Friend WithEvents txtStepName As System.Windows.Forms.TextBox
    Friend WithEvents tabStep As System.Windows.Forms.TabControl
    Friend WithEvents tabGeneral As System.Windows.Forms.TabPage
    Friend WithEvents txtCommand As BelvoNor.Pro.Console.usrSyntaxEditor
    Friend WithEvents tabAdvanced As System.Windows.Forms.TabPage
    Friend WithEvents lblRetryAttemptsTitle As System.Windows.Forms.Label
    Friend WithEvents lblRetryIntervalTitle As System.Windows.Forms.Label
    Friend WithEvents cmbOnSuccessAction As System.Windows.Forms.ComboBox
    Friend WithEvents numRetryInterval As System.Windows.Forms.NumericUpDown
    Friend WithEvents numRetryAttempts As System.Windows.Forms.NumericUpDown
    Friend WithEvents cmbOnFailStep As System.Windows.Forms.ComboBox
    Friend WithEvents cmbOnFailAction As System.Windows.Forms.ComboBox
    Friend WithEvents cmbOnSuccessStep As System.Windows.Forms.ComboBox

End Class
