<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ezmsNewJobDialog
    Inherits BelvoNor.Pro.Console.ezmsPopupDialogOkCancel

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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ezmsNewJobDialog))
        Me.grpStep = New System.Windows.Forms.GroupBox
        Me.txtCommand = New System.Windows.Forms.TextBox
        Me.lblCommand = New System.Windows.Forms.Label
        Me.cmbDatabase = New System.Windows.Forms.ComboBox
        Me.lblDatabase = New System.Windows.Forms.Label
        Me.txtStepName = New System.Windows.Forms.TextBox
        Me.lblStepName = New System.Windows.Forms.Label
        Me.grpSchedule = New System.Windows.Forms.GroupBox
        Me.btnSchedule = New System.Windows.Forms.Button
        Me.lblScheduleDescription = New System.Windows.Forms.TextBox
        Me.grpGeneral = New System.Windows.Forms.GroupBox
        Me.lblMinutes = New System.Windows.Forms.Label
        Me.numRetryInterval = New System.Windows.Forms.NumericUpDown
        Me.lblEvery = New System.Windows.Forms.Label
        Me.numRetryAttempts = New System.Windows.Forms.NumericUpDown
        Me.chkRetry = New System.Windows.Forms.CheckBox
        Me.cmbCategory = New System.Windows.Forms.ComboBox
        Me.lblJobName = New System.Windows.Forms.Label
        Me.lblDescription = New System.Windows.Forms.Label
        Me.lblCategory = New System.Windows.Forms.Label
        Me.txtJobName = New System.Windows.Forms.TextBox
        Me.txtDescription = New System.Windows.Forms.TextBox
        Me.grpServer = New System.Windows.Forms.GroupBox
        Me.cmbServer = New System.Windows.Forms.ComboBox
        Me.lblServerTitle = New System.Windows.Forms.Label
        Me.pnlContent.SuspendLayout()
        CType(Me.pictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpStep.SuspendLayout()
        Me.grpSchedule.SuspendLayout()
        Me.grpGeneral.SuspendLayout()
        CType(Me.numRetryInterval, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numRetryAttempts, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpServer.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlContent
        '
        Me.pnlContent.Controls.Add(Me.grpStep)
        Me.pnlContent.Controls.Add(Me.grpSchedule)
        Me.pnlContent.Controls.Add(Me.grpGeneral)
        Me.pnlContent.Controls.Add(Me.grpServer)
        Me.pnlContent.Size = New System.Drawing.Size(474, 408)
        '
        'pictureBox1
        '
        Me.pictureBox1.Image = My.Resources.Resources.history_add
        '
        'grpStep
        '
        Me.grpStep.Controls.Add(Me.txtCommand)
        Me.grpStep.Controls.Add(Me.lblCommand)
        Me.grpStep.Controls.Add(Me.cmbDatabase)
        Me.grpStep.Controls.Add(Me.lblDatabase)
        Me.grpStep.Controls.Add(Me.txtStepName)
        Me.grpStep.Controls.Add(Me.lblStepName)
        Me.grpStep.Dock = System.Windows.Forms.DockStyle.Top
        Me.grpStep.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.grpStep.Location = New System.Drawing.Point(10, 256)
        Me.grpStep.Name = "grpStep"
        Me.grpStep.Size = New System.Drawing.Size(454, 143)
        Me.grpStep.TabIndex = 14
        Me.grpStep.TabStop = False
        Me.grpStep.Text = "Job Step"
        '
        'txtCommand
        '
        Me.txtCommand.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtCommand.ForeColor = System.Drawing.Color.Blue
        Me.txtCommand.Location = New System.Drawing.Point(72, 68)
        Me.txtCommand.Multiline = True
        Me.txtCommand.Name = "txtCommand"
        Me.txtCommand.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.txtCommand.Size = New System.Drawing.Size(376, 65)
        Me.txtCommand.TabIndex = 18
        '
        'lblCommand
        '
        Me.lblCommand.AutoSize = True
        Me.lblCommand.Location = New System.Drawing.Point(5, 71)
        Me.lblCommand.Name = "lblCommand"
        Me.lblCommand.Size = New System.Drawing.Size(57, 13)
        Me.lblCommand.TabIndex = 17
        Me.lblCommand.Text = "Command:"
        Me.lblCommand.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cmbDatabase
        '
        Me.cmbDatabase.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmbDatabase.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbDatabase.Location = New System.Drawing.Point(72, 44)
        Me.cmbDatabase.Name = "cmbDatabase"
        Me.cmbDatabase.Size = New System.Drawing.Size(376, 21)
        Me.cmbDatabase.TabIndex = 16
        '
        'lblDatabase
        '
        Me.lblDatabase.AutoSize = True
        Me.lblDatabase.Location = New System.Drawing.Point(5, 47)
        Me.lblDatabase.Name = "lblDatabase"
        Me.lblDatabase.Size = New System.Drawing.Size(56, 13)
        Me.lblDatabase.TabIndex = 15
        Me.lblDatabase.Text = "Database:"
        Me.lblDatabase.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtStepName
        '
        Me.txtStepName.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtStepName.Location = New System.Drawing.Point(72, 20)
        Me.txtStepName.Name = "txtStepName"
        Me.txtStepName.Size = New System.Drawing.Size(376, 20)
        Me.txtStepName.TabIndex = 14
        '
        'lblStepName
        '
        Me.lblStepName.AutoSize = True
        Me.lblStepName.Location = New System.Drawing.Point(6, 23)
        Me.lblStepName.Name = "lblStepName"
        Me.lblStepName.Size = New System.Drawing.Size(61, 13)
        Me.lblStepName.TabIndex = 13
        Me.lblStepName.Text = "Step name:"
        Me.lblStepName.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'grpSchedule
        '
        Me.grpSchedule.Controls.Add(Me.btnSchedule)
        Me.grpSchedule.Controls.Add(Me.lblScheduleDescription)
        Me.grpSchedule.Dock = System.Windows.Forms.DockStyle.Top
        Me.grpSchedule.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.grpSchedule.Location = New System.Drawing.Point(10, 185)
        Me.grpSchedule.Name = "grpSchedule"
        Me.grpSchedule.Size = New System.Drawing.Size(454, 71)
        Me.grpSchedule.TabIndex = 13
        Me.grpSchedule.TabStop = False
        Me.grpSchedule.Text = "Job Schedule"
        '
        'btnSchedule
        '
        Me.btnSchedule.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnSchedule.BackColor = System.Drawing.SystemColors.Control
        Me.btnSchedule.Location = New System.Drawing.Point(348, 18)
        Me.btnSchedule.Name = "btnSchedule"
        Me.btnSchedule.Size = New System.Drawing.Size(100, 23)
        Me.btnSchedule.TabIndex = 11
        Me.btnSchedule.Text = "Change Schedule"
        Me.btnSchedule.UseVisualStyleBackColor = False
        '
        'lblScheduleDescription
        '
        Me.lblScheduleDescription.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblScheduleDescription.Location = New System.Drawing.Point(6, 20)
        Me.lblScheduleDescription.Multiline = True
        Me.lblScheduleDescription.Name = "lblScheduleDescription"
        Me.lblScheduleDescription.ReadOnly = True
        Me.lblScheduleDescription.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.lblScheduleDescription.Size = New System.Drawing.Size(336, 43)
        Me.lblScheduleDescription.TabIndex = 9
        '
        'grpGeneral
        '
        Me.grpGeneral.Controls.Add(Me.lblMinutes)
        Me.grpGeneral.Controls.Add(Me.numRetryInterval)
        Me.grpGeneral.Controls.Add(Me.lblEvery)
        Me.grpGeneral.Controls.Add(Me.numRetryAttempts)
        Me.grpGeneral.Controls.Add(Me.chkRetry)
        Me.grpGeneral.Controls.Add(Me.cmbCategory)
        Me.grpGeneral.Controls.Add(Me.lblJobName)
        Me.grpGeneral.Controls.Add(Me.lblDescription)
        Me.grpGeneral.Controls.Add(Me.lblCategory)
        Me.grpGeneral.Controls.Add(Me.txtJobName)
        Me.grpGeneral.Controls.Add(Me.txtDescription)
        Me.grpGeneral.Dock = System.Windows.Forms.DockStyle.Top
        Me.grpGeneral.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.grpGeneral.Location = New System.Drawing.Point(10, 53)
        Me.grpGeneral.Name = "grpGeneral"
        Me.grpGeneral.Size = New System.Drawing.Size(454, 132)
        Me.grpGeneral.TabIndex = 12
        Me.grpGeneral.TabStop = False
        Me.grpGeneral.Text = "General Information"
        '
        'lblMinutes
        '
        Me.lblMinutes.Location = New System.Drawing.Point(244, 104)
        Me.lblMinutes.Name = "lblMinutes"
        Me.lblMinutes.Size = New System.Drawing.Size(48, 23)
        Me.lblMinutes.TabIndex = 10
        Me.lblMinutes.Text = "minutes"
        Me.lblMinutes.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'numRetryInterval
        '
        Me.numRetryInterval.Location = New System.Drawing.Point(204, 104)
        Me.numRetryInterval.Maximum = New Decimal(New Integer() {60, 0, 0, 0})
        Me.numRetryInterval.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.numRetryInterval.Name = "numRetryInterval"
        Me.numRetryInterval.Size = New System.Drawing.Size(40, 20)
        Me.numRetryInterval.TabIndex = 9
        Me.numRetryInterval.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.numRetryInterval.Value = New Decimal(New Integer() {10, 0, 0, 0})
        '
        'lblEvery
        '
        Me.lblEvery.Location = New System.Drawing.Point(132, 104)
        Me.lblEvery.Name = "lblEvery"
        Me.lblEvery.Size = New System.Drawing.Size(72, 23)
        Me.lblEvery.TabIndex = 8
        Me.lblEvery.Text = "times, every:"
        Me.lblEvery.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'numRetryAttempts
        '
        Me.numRetryAttempts.Location = New System.Drawing.Point(100, 104)
        Me.numRetryAttempts.Maximum = New Decimal(New Integer() {3, 0, 0, 0})
        Me.numRetryAttempts.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.numRetryAttempts.Name = "numRetryAttempts"
        Me.numRetryAttempts.Size = New System.Drawing.Size(32, 20)
        Me.numRetryAttempts.TabIndex = 7
        Me.numRetryAttempts.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.numRetryAttempts.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'chkRetry
        '
        Me.chkRetry.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkRetry.Location = New System.Drawing.Point(8, 104)
        Me.chkRetry.Name = "chkRetry"
        Me.chkRetry.Size = New System.Drawing.Size(96, 24)
        Me.chkRetry.TabIndex = 6
        Me.chkRetry.Text = "If failes - retry"
        '
        'cmbCategory
        '
        Me.cmbCategory.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmbCategory.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbCategory.Location = New System.Drawing.Point(79, 44)
        Me.cmbCategory.Name = "cmbCategory"
        Me.cmbCategory.Size = New System.Drawing.Size(369, 21)
        Me.cmbCategory.TabIndex = 5
        '
        'lblJobName
        '
        Me.lblJobName.AutoSize = True
        Me.lblJobName.Location = New System.Drawing.Point(9, 23)
        Me.lblJobName.Name = "lblJobName"
        Me.lblJobName.Size = New System.Drawing.Size(56, 13)
        Me.lblJobName.TabIndex = 1
        Me.lblJobName.Text = "Job name:"
        Me.lblJobName.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblDescription
        '
        Me.lblDescription.AutoSize = True
        Me.lblDescription.Location = New System.Drawing.Point(9, 71)
        Me.lblDescription.Name = "lblDescription"
        Me.lblDescription.Size = New System.Drawing.Size(63, 13)
        Me.lblDescription.TabIndex = 2
        Me.lblDescription.Text = "Description:"
        Me.lblDescription.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblCategory
        '
        Me.lblCategory.AutoSize = True
        Me.lblCategory.Location = New System.Drawing.Point(8, 47)
        Me.lblCategory.Name = "lblCategory"
        Me.lblCategory.Size = New System.Drawing.Size(52, 13)
        Me.lblCategory.TabIndex = 4
        Me.lblCategory.Text = "Category:"
        Me.lblCategory.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtJobName
        '
        Me.txtJobName.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtJobName.Location = New System.Drawing.Point(79, 20)
        Me.txtJobName.Name = "txtJobName"
        Me.txtJobName.Size = New System.Drawing.Size(369, 20)
        Me.txtJobName.TabIndex = 0
        '
        'txtDescription
        '
        Me.txtDescription.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtDescription.Location = New System.Drawing.Point(79, 68)
        Me.txtDescription.Multiline = True
        Me.txtDescription.Name = "txtDescription"
        Me.txtDescription.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtDescription.Size = New System.Drawing.Size(369, 32)
        Me.txtDescription.TabIndex = 3
        '
        'grpServer
        '
        Me.grpServer.Controls.Add(Me.cmbServer)
        Me.grpServer.Controls.Add(Me.lblServerTitle)
        Me.grpServer.Dock = System.Windows.Forms.DockStyle.Top
        Me.grpServer.Location = New System.Drawing.Point(10, 10)
        Me.grpServer.Name = "grpServer"
        Me.grpServer.Size = New System.Drawing.Size(454, 43)
        Me.grpServer.TabIndex = 15
        Me.grpServer.TabStop = False
        Me.grpServer.Text = "Server Selection"
        '
        'cmbServer
        '
        Me.cmbServer.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmbServer.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbServer.FormattingEnabled = True
        Me.cmbServer.Location = New System.Drawing.Point(79, 16)
        Me.cmbServer.Name = "cmbServer"
        Me.cmbServer.Size = New System.Drawing.Size(369, 21)
        Me.cmbServer.TabIndex = 1
        '
        'lblServerTitle
        '
        Me.lblServerTitle.AutoSize = True
        Me.lblServerTitle.Location = New System.Drawing.Point(7, 19)
        Me.lblServerTitle.Name = "lblServerTitle"
        Me.lblServerTitle.Size = New System.Drawing.Size(41, 13)
        Me.lblServerTitle.TabIndex = 0
        Me.lblServerTitle.Text = "Server:"
        '
        'ezmsNewJobDialog
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(474, 528)
        Me.DialogIcon = My.Resources.Resources.history_add
        Me.DoubleBuffered = True
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "ezmsNewJobDialog"
        Me.SubTitle = "Create a new SQL Server job"
        Me.Text = "Create A New SQL Job"
        Me.Title = "Create A New SQL Job"
        Me.pnlContent.ResumeLayout(False)
        CType(Me.pictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpStep.ResumeLayout(False)
        Me.grpStep.PerformLayout()
        Me.grpSchedule.ResumeLayout(False)
        Me.grpSchedule.PerformLayout()
        Me.grpGeneral.ResumeLayout(False)
        Me.grpGeneral.PerformLayout()
        CType(Me.numRetryInterval, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numRetryAttempts, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpServer.ResumeLayout(False)
        Me.grpServer.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents grpStep As System.Windows.Forms.GroupBox
    Friend WithEvents txtCommand As System.Windows.Forms.TextBox
    Friend WithEvents lblCommand As System.Windows.Forms.Label
    Friend WithEvents cmbDatabase As System.Windows.Forms.ComboBox
    Friend WithEvents lblDatabase As System.Windows.Forms.Label
    Friend WithEvents txtStepName As System.Windows.Forms.TextBox
    Friend WithEvents lblStepName As System.Windows.Forms.Label
    Friend WithEvents grpSchedule As System.Windows.Forms.GroupBox
    Friend WithEvents btnSchedule As System.Windows.Forms.Button
    Friend WithEvents lblScheduleDescription As System.Windows.Forms.TextBox
    Friend WithEvents grpGeneral As System.Windows.Forms.GroupBox
    Friend WithEvents lblMinutes As System.Windows.Forms.Label
    Friend WithEvents numRetryInterval As System.Windows.Forms.NumericUpDown
    Friend WithEvents lblEvery As System.Windows.Forms.Label
    Friend WithEvents numRetryAttempts As System.Windows.Forms.NumericUpDown
    Friend WithEvents chkRetry As System.Windows.Forms.CheckBox
    Friend WithEvents cmbCategory As System.Windows.Forms.ComboBox
    Friend WithEvents lblJobName As System.Windows.Forms.Label
    Friend WithEvents lblDescription As System.Windows.Forms.Label
    Friend WithEvents lblCategory As System.Windows.Forms.Label
    Friend WithEvents txtJobName As System.Windows.Forms.TextBox
    Friend WithEvents txtDescription As System.Windows.Forms.TextBox
    Friend WithEvents grpServer As System.Windows.Forms.GroupBox
    Friend WithEvents cmbServer As System.Windows.Forms.ComboBox
    Friend WithEvents lblServerTitle As System.Windows.Forms.Label
End Class
