<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ezmsEditSqlJob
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ezmsEditSqlJob))
        Me.tabEditJob = New System.Windows.Forms.TabControl()
        Me.tabGeneral = New System.Windows.Forms.TabPage()
        Me.grpJobDescription = New System.Windows.Forms.GroupBox()
        Me.txtJobDescription = New System.Windows.Forms.TextBox()
        Me.grpGeneralInformation = New System.Windows.Forms.GroupBox()
        Me.txtJobName = New System.Windows.Forms.TextBox()
        Me.cmbJobOwner = New System.Windows.Forms.ComboBox()
        Me.chkJobEnabled = New System.Windows.Forms.CheckBox()
        Me.cmbJobCategory = New System.Windows.Forms.ComboBox()
        Me.lblJobNameTitle = New System.Windows.Forms.Label()
        Me.lblJobCreatedTitle = New System.Windows.Forms.Label()
        Me.lblJobOwnerTitle = New System.Windows.Forms.Label()
        Me.lblJobCreated = New System.Windows.Forms.Label()
        Me.lblJobCategoryTitle = New System.Windows.Forms.Label()
        Me.lblJobLastModified = New System.Windows.Forms.Label()
        Me.lblJobLastModifiedTitle = New System.Windows.Forms.Label()
        Me.grpServer = New System.Windows.Forms.GroupBox()
        Me.lblServerNameTitle = New System.Windows.Forms.Label()
        Me.cmbServerName = New System.Windows.Forms.ComboBox()
        Me.tabSteps = New System.Windows.Forms.TabPage()
        Me.grpJobSteps = New System.Windows.Forms.GroupBox()
        Me.lstJobSteps = New ListView()
        Me.clmStepStatus = New System.Windows.Forms.ColumnHeader()
        Me.clmStepId = New System.Windows.Forms.ColumnHeader()
        Me.clmStepName = New System.Windows.Forms.ColumnHeader()
        Me.clmStepSubsystem = New System.Windows.Forms.ColumnHeader()
        Me.clmStepOnSuccess = New System.Windows.Forms.ColumnHeader()
        Me.clmStepOnFailure = New System.Windows.Forms.ColumnHeader()
        Me.clmStepCommand = New System.Windows.Forms.ColumnHeader()
        Me.imgStepStatus = New System.Windows.Forms.ImageList(Me.components)
        Me.pnlJobStepsAdditional = New System.Windows.Forms.Panel()
        Me.lblJobStepStartStepTitle = New System.Windows.Forms.Label()
        Me.cmbJobStepStartStep = New System.Windows.Forms.ComboBox()
        Me.mnuJobSteps = New System.Windows.Forms.MenuStrip()
        Me.mnuJobStepAdd = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuJobStepEdit = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuJobStepRemove = New System.Windows.Forms.ToolStripMenuItem()
        Me.tabSchedules = New System.Windows.Forms.TabPage()
        Me.grpJobSchedule = New System.Windows.Forms.GroupBox()
        Me.lstJobSchedule = New ListView()
        Me.clmScheduleStatus = New System.Windows.Forms.ColumnHeader()
        Me.clmScheduleId = New System.Windows.Forms.ColumnHeader()
        Me.clmScheduleName = New System.Windows.Forms.ColumnHeader()
        Me.clmScheduleEnabled = New System.Windows.Forms.ColumnHeader()
        Me.clmScheduleDescription = New System.Windows.Forms.ColumnHeader()
        Me.mnuJobSchedule = New System.Windows.Forms.MenuStrip()
        Me.mnuJobScheduleAdd = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuJobScheduleEdit = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuJobScheduleRemove = New System.Windows.Forms.ToolStripMenuItem()
        Me.tabHistory = New System.Windows.Forms.TabPage()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.lstHistory = New ListView()
        Me.clmStepStat = New System.Windows.Forms.ColumnHeader()
        Me.clmStatus = New System.Windows.Forms.ColumnHeader()
        Me.clmHisStepName = New System.Windows.Forms.ColumnHeader()
        Me.clmStepMsg = New System.Windows.Forms.ColumnHeader()
        Me.clmStepDate = New System.Windows.Forms.ColumnHeader()
        Me.clmStepTime = New System.Windows.Forms.ColumnHeader()
        Me.clmDuration = New System.Windows.Forms.ColumnHeader()
        Me.ctxHistory = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.ctxShowDescription = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.ctxHistoryCopySelected = New System.Windows.Forms.ToolStripMenuItem()
        Me.ctxHistoryCopyAll = New System.Windows.Forms.ToolStripMenuItem()
        Me.imgListStat = New System.Windows.Forms.ImageList(Me.components)
        Me.ctxSteps = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.ctxStepCopySelected = New System.Windows.Forms.ToolStripMenuItem()
        Me.pnlContent.SuspendLayout()
        CType(Me.pictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabEditJob.SuspendLayout()
        Me.tabGeneral.SuspendLayout()
        Me.grpJobDescription.SuspendLayout()
        Me.grpGeneralInformation.SuspendLayout()
        Me.grpServer.SuspendLayout()
        Me.tabSteps.SuspendLayout()
        Me.grpJobSteps.SuspendLayout()
        Me.pnlJobStepsAdditional.SuspendLayout()
        Me.mnuJobSteps.SuspendLayout()
        Me.tabSchedules.SuspendLayout()
        Me.grpJobSchedule.SuspendLayout()
        Me.mnuJobSchedule.SuspendLayout()
        Me.tabHistory.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.ctxHistory.SuspendLayout()
        Me.ctxSteps.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlContent
        '
        Me.pnlContent.Controls.Add(Me.tabEditJob)
        Me.pnlContent.Padding = New System.Windows.Forms.Padding(3)
        Me.pnlContent.Size = New System.Drawing.Size(479, 277)
        '
        'pictureBox1
        '
        Me.pictureBox1.Image = CType(resources.GetObject("pictureBox1.Image"), System.Drawing.Image)
        '
        'tabEditJob
        '
        Me.tabEditJob.Controls.Add(Me.tabGeneral)
        Me.tabEditJob.Controls.Add(Me.tabSteps)
        Me.tabEditJob.Controls.Add(Me.tabSchedules)
        Me.tabEditJob.Controls.Add(Me.tabHistory)
        Me.tabEditJob.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tabEditJob.Location = New System.Drawing.Point(3, 3)
        Me.tabEditJob.Name = "tabEditJob"
        Me.tabEditJob.SelectedIndex = 0
        Me.tabEditJob.Size = New System.Drawing.Size(473, 271)
        Me.tabEditJob.TabIndex = 0
        '
        'tabGeneral
        '
        Me.tabGeneral.Controls.Add(Me.grpJobDescription)
        Me.tabGeneral.Controls.Add(Me.grpGeneralInformation)
        Me.tabGeneral.Controls.Add(Me.grpServer)
        Me.tabGeneral.Location = New System.Drawing.Point(4, 22)
        Me.tabGeneral.Name = "tabGeneral"
        Me.tabGeneral.Padding = New System.Windows.Forms.Padding(3)
        Me.tabGeneral.Size = New System.Drawing.Size(465, 245)
        Me.tabGeneral.TabIndex = 0
        Me.tabGeneral.Text = "General"
        Me.tabGeneral.UseVisualStyleBackColor = True
        '
        'grpJobDescription
        '
        Me.grpJobDescription.Controls.Add(Me.txtJobDescription)
        Me.grpJobDescription.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grpJobDescription.Location = New System.Drawing.Point(3, 171)
        Me.grpJobDescription.Name = "grpJobDescription"
        Me.grpJobDescription.Padding = New System.Windows.Forms.Padding(5)
        Me.grpJobDescription.Size = New System.Drawing.Size(459, 71)
        Me.grpJobDescription.TabIndex = 18
        Me.grpJobDescription.TabStop = False
        Me.grpJobDescription.Text = "Description"
        '
        'txtJobDescription
        '
        Me.txtJobDescription.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtJobDescription.Location = New System.Drawing.Point(5, 18)
        Me.txtJobDescription.Multiline = True
        Me.txtJobDescription.Name = "txtJobDescription"
        Me.txtJobDescription.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtJobDescription.Size = New System.Drawing.Size(449, 48)
        Me.txtJobDescription.TabIndex = 7
        '
        'grpGeneralInformation
        '
        Me.grpGeneralInformation.Controls.Add(Me.txtJobName)
        Me.grpGeneralInformation.Controls.Add(Me.cmbJobOwner)
        Me.grpGeneralInformation.Controls.Add(Me.chkJobEnabled)
        Me.grpGeneralInformation.Controls.Add(Me.cmbJobCategory)
        Me.grpGeneralInformation.Controls.Add(Me.lblJobNameTitle)
        Me.grpGeneralInformation.Controls.Add(Me.lblJobCreatedTitle)
        Me.grpGeneralInformation.Controls.Add(Me.lblJobOwnerTitle)
        Me.grpGeneralInformation.Controls.Add(Me.lblJobCreated)
        Me.grpGeneralInformation.Controls.Add(Me.lblJobCategoryTitle)
        Me.grpGeneralInformation.Controls.Add(Me.lblJobLastModified)
        Me.grpGeneralInformation.Controls.Add(Me.lblJobLastModifiedTitle)
        Me.grpGeneralInformation.Dock = System.Windows.Forms.DockStyle.Top
        Me.grpGeneralInformation.Location = New System.Drawing.Point(3, 45)
        Me.grpGeneralInformation.Name = "grpGeneralInformation"
        Me.grpGeneralInformation.Size = New System.Drawing.Size(459, 126)
        Me.grpGeneralInformation.TabIndex = 17
        Me.grpGeneralInformation.TabStop = False
        Me.grpGeneralInformation.Text = "General Information"
        '
        'txtJobName
        '
        Me.txtJobName.Location = New System.Drawing.Point(98, 19)
        Me.txtJobName.Name = "txtJobName"
        Me.txtJobName.Size = New System.Drawing.Size(259, 20)
        Me.txtJobName.TabIndex = 6
        '
        'cmbJobOwner
        '
        Me.cmbJobOwner.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbJobOwner.FormattingEnabled = True
        Me.cmbJobOwner.Location = New System.Drawing.Point(98, 72)
        Me.cmbJobOwner.Name = "cmbJobOwner"
        Me.cmbJobOwner.Size = New System.Drawing.Size(259, 21)
        Me.cmbJobOwner.TabIndex = 11
        '
        'chkJobEnabled
        '
        Me.chkJobEnabled.AutoSize = True
        Me.chkJobEnabled.Checked = True
        Me.chkJobEnabled.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkJobEnabled.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.chkJobEnabled.Location = New System.Drawing.Point(363, 21)
        Me.chkJobEnabled.Name = "chkJobEnabled"
        Me.chkJobEnabled.Size = New System.Drawing.Size(96, 17)
        Me.chkJobEnabled.TabIndex = 12
        Me.chkJobEnabled.Text = "Job Enabled"
        Me.chkJobEnabled.UseVisualStyleBackColor = True
        '
        'cmbJobCategory
        '
        Me.cmbJobCategory.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbJobCategory.FormattingEnabled = True
        Me.cmbJobCategory.Location = New System.Drawing.Point(98, 45)
        Me.cmbJobCategory.Name = "cmbJobCategory"
        Me.cmbJobCategory.Size = New System.Drawing.Size(259, 21)
        Me.cmbJobCategory.TabIndex = 10
        '
        'lblJobNameTitle
        '
        Me.lblJobNameTitle.AutoSize = True
        Me.lblJobNameTitle.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.lblJobNameTitle.Location = New System.Drawing.Point(10, 22)
        Me.lblJobNameTitle.Name = "lblJobNameTitle"
        Me.lblJobNameTitle.Size = New System.Drawing.Size(43, 13)
        Me.lblJobNameTitle.TabIndex = 0
        Me.lblJobNameTitle.Text = "Name:"
        '
        'lblJobCreatedTitle
        '
        Me.lblJobCreatedTitle.AutoSize = True
        Me.lblJobCreatedTitle.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.lblJobCreatedTitle.Location = New System.Drawing.Point(8, 105)
        Me.lblJobCreatedTitle.Name = "lblJobCreatedTitle"
        Me.lblJobCreatedTitle.Size = New System.Drawing.Size(55, 13)
        Me.lblJobCreatedTitle.TabIndex = 1
        Me.lblJobCreatedTitle.Text = "Created:"
        '
        'lblJobOwnerTitle
        '
        Me.lblJobOwnerTitle.AutoSize = True
        Me.lblJobOwnerTitle.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.lblJobOwnerTitle.Location = New System.Drawing.Point(10, 75)
        Me.lblJobOwnerTitle.Name = "lblJobOwnerTitle"
        Me.lblJobOwnerTitle.Size = New System.Drawing.Size(47, 13)
        Me.lblJobOwnerTitle.TabIndex = 3
        Me.lblJobOwnerTitle.Text = "Owner:"
        '
        'lblJobCreated
        '
        Me.lblJobCreated.AutoSize = True
        Me.lblJobCreated.Location = New System.Drawing.Point(95, 105)
        Me.lblJobCreated.Name = "lblJobCreated"
        Me.lblJobCreated.Size = New System.Drawing.Size(112, 13)
        Me.lblJobCreated.TabIndex = 9
        Me.lblJobCreated.Text = "dd/mm/yyyy hh:mm:ss"
        '
        'lblJobCategoryTitle
        '
        Me.lblJobCategoryTitle.AutoSize = True
        Me.lblJobCategoryTitle.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.lblJobCategoryTitle.Location = New System.Drawing.Point(8, 48)
        Me.lblJobCategoryTitle.Name = "lblJobCategoryTitle"
        Me.lblJobCategoryTitle.Size = New System.Drawing.Size(61, 13)
        Me.lblJobCategoryTitle.TabIndex = 2
        Me.lblJobCategoryTitle.Text = "Category:"
        '
        'lblJobLastModified
        '
        Me.lblJobLastModified.AutoSize = True
        Me.lblJobLastModified.Location = New System.Drawing.Point(328, 105)
        Me.lblJobLastModified.Name = "lblJobLastModified"
        Me.lblJobLastModified.Size = New System.Drawing.Size(112, 13)
        Me.lblJobLastModified.TabIndex = 8
        Me.lblJobLastModified.Text = "dd/mm/yyyy hh:mm:ss"
        '
        'lblJobLastModifiedTitle
        '
        Me.lblJobLastModifiedTitle.AutoSize = True
        Me.lblJobLastModifiedTitle.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.lblJobLastModifiedTitle.Location = New System.Drawing.Point(241, 105)
        Me.lblJobLastModifiedTitle.Name = "lblJobLastModifiedTitle"
        Me.lblJobLastModifiedTitle.Size = New System.Drawing.Size(86, 13)
        Me.lblJobLastModifiedTitle.TabIndex = 5
        Me.lblJobLastModifiedTitle.Text = "Last modified:"
        '
        'grpServer
        '
        Me.grpServer.Controls.Add(Me.lblServerNameTitle)
        Me.grpServer.Controls.Add(Me.cmbServerName)
        Me.grpServer.Dock = System.Windows.Forms.DockStyle.Top
        Me.grpServer.Location = New System.Drawing.Point(3, 3)
        Me.grpServer.Name = "grpServer"
        Me.grpServer.Size = New System.Drawing.Size(459, 42)
        Me.grpServer.TabIndex = 16
        Me.grpServer.TabStop = False
        Me.grpServer.Text = "SQL Server"
        '
        'lblServerNameTitle
        '
        Me.lblServerNameTitle.AutoSize = True
        Me.lblServerNameTitle.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.lblServerNameTitle.Location = New System.Drawing.Point(10, 18)
        Me.lblServerNameTitle.Name = "lblServerNameTitle"
        Me.lblServerNameTitle.Size = New System.Drawing.Size(82, 13)
        Me.lblServerNameTitle.TabIndex = 12
        Me.lblServerNameTitle.Text = "Server name:"
        '
        'cmbServerName
        '
        Me.cmbServerName.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbServerName.FormattingEnabled = True
        Me.cmbServerName.Location = New System.Drawing.Point(98, 15)
        Me.cmbServerName.Name = "cmbServerName"
        Me.cmbServerName.Size = New System.Drawing.Size(259, 21)
        Me.cmbServerName.TabIndex = 11
        '
        'tabSteps
        '
        Me.tabSteps.Controls.Add(Me.grpJobSteps)
        Me.tabSteps.Location = New System.Drawing.Point(4, 22)
        Me.tabSteps.Name = "tabSteps"
        Me.tabSteps.Padding = New System.Windows.Forms.Padding(3)
        Me.tabSteps.Size = New System.Drawing.Size(465, 245)
        Me.tabSteps.TabIndex = 2
        Me.tabSteps.Text = "Steps"
        Me.tabSteps.UseVisualStyleBackColor = True
        '
        'grpJobSteps
        '
        Me.grpJobSteps.Controls.Add(Me.lstJobSteps)
        Me.grpJobSteps.Controls.Add(Me.pnlJobStepsAdditional)
        Me.grpJobSteps.Controls.Add(Me.mnuJobSteps)
        Me.grpJobSteps.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grpJobSteps.Location = New System.Drawing.Point(3, 3)
        Me.grpJobSteps.Name = "grpJobSteps"
        Me.grpJobSteps.Size = New System.Drawing.Size(459, 239)
        Me.grpJobSteps.TabIndex = 1
        Me.grpJobSteps.TabStop = False
        Me.grpJobSteps.Text = "Edit Job Steps"
        '
        'lstJobSteps
        '
        Me.lstJobSteps.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.clmStepStatus, Me.clmStepId, Me.clmStepName, Me.clmStepSubsystem, Me.clmStepOnSuccess, Me.clmStepOnFailure, Me.clmStepCommand})
        Me.lstJobSteps.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lstJobSteps.FullRowSelect = True
        Me.lstJobSteps.GridLines = True
        Me.lstJobSteps.Location = New System.Drawing.Point(3, 40)
        Me.lstJobSteps.Name = "lstJobSteps"
        Me.lstJobSteps.Size = New System.Drawing.Size(453, 168)
        Me.lstJobSteps.SmallImageList = Me.imgStepStatus
        Me.lstJobSteps.TabIndex = 0
        Me.lstJobSteps.UseCompatibleStateImageBehavior = False
        Me.lstJobSteps.View = System.Windows.Forms.View.Details
        '
        'clmStepStatus
        '
        Me.clmStepStatus.Name = "clmStepStatus"
        Me.clmStepStatus.Text = ""
        Me.clmStepStatus.Width = 24
        '
        'clmStepId
        '
        Me.clmStepId.Name = "clmStepId"
        Me.clmStepId.Text = "ID"
        Me.clmStepId.Width = 28
        '
        'clmStepName
        '
        Me.clmStepName.Name = "clmStepName"
        Me.clmStepName.Text = "Step Name"
        Me.clmStepName.Width = 117
        '
        'clmStepSubsystem
        '
        Me.clmStepSubsystem.Name = "clmStepSubsystem"
        Me.clmStepSubsystem.Text = "Type"
        Me.clmStepSubsystem.Width = 45
        '
        'clmStepOnSuccess
        '
        Me.clmStepOnSuccess.Name = "clmStepOnSuccess"
        Me.clmStepOnSuccess.Text = "On Success"
        Me.clmStepOnSuccess.Width = 81
        '
        'clmStepOnFailure
        '
        Me.clmStepOnFailure.Name = "clmStepOnFailure"
        Me.clmStepOnFailure.Text = "On Failure"
        Me.clmStepOnFailure.Width = 81
        '
        'clmStepCommand
        '
        Me.clmStepCommand.Name = "clmStepCommand"
        Me.clmStepCommand.Text = "Command"
        Me.clmStepCommand.Width = 104
        '
        'imgStepStatus
        '
        Me.imgStepStatus.ImageStream = CType(resources.GetObject("imgStepStatus.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.imgStepStatus.TransparentColor = System.Drawing.Color.Transparent
        Me.imgStepStatus.Images.SetKeyName(0, "flag")
        '
        'pnlJobStepsAdditional
        '
        Me.pnlJobStepsAdditional.Controls.Add(Me.lblJobStepStartStepTitle)
        Me.pnlJobStepsAdditional.Controls.Add(Me.cmbJobStepStartStep)
        Me.pnlJobStepsAdditional.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlJobStepsAdditional.Location = New System.Drawing.Point(3, 208)
        Me.pnlJobStepsAdditional.Name = "pnlJobStepsAdditional"
        Me.pnlJobStepsAdditional.Size = New System.Drawing.Size(453, 28)
        Me.pnlJobStepsAdditional.TabIndex = 2
        '
        'lblJobStepStartStepTitle
        '
        Me.lblJobStepStartStepTitle.AutoSize = True
        Me.lblJobStepStartStepTitle.Location = New System.Drawing.Point(3, 6)
        Me.lblJobStepStartStepTitle.Name = "lblJobStepStartStepTitle"
        Me.lblJobStepStartStepTitle.Size = New System.Drawing.Size(84, 13)
        Me.lblJobStepStartStepTitle.TabIndex = 2
        Me.lblJobStepStartStepTitle.Text = "Start step name:"
        '
        'cmbJobStepStartStep
        '
        Me.cmbJobStepStartStep.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbJobStepStartStep.FormattingEnabled = True
        Me.cmbJobStepStartStep.Location = New System.Drawing.Point(93, 3)
        Me.cmbJobStepStartStep.Name = "cmbJobStepStartStep"
        Me.cmbJobStepStartStep.Size = New System.Drawing.Size(358, 21)
        Me.cmbJobStepStartStep.TabIndex = 0
        '
        'mnuJobSteps
        '
        Me.mnuJobSteps.BackColor = System.Drawing.Color.Transparent
        Me.mnuJobSteps.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuJobStepAdd, Me.mnuJobStepEdit, Me.mnuJobStepRemove})
        Me.mnuJobSteps.Location = New System.Drawing.Point(3, 16)
        Me.mnuJobSteps.Name = "mnuJobSteps"
        Me.mnuJobSteps.Size = New System.Drawing.Size(453, 24)
        Me.mnuJobSteps.TabIndex = 1
        Me.mnuJobSteps.Text = "MenuStrip1"
        '
        'mnuJobStepAdd
        '
        Me.mnuJobStepAdd.Image = CType(resources.GetObject("mnuJobStepAdd.Image"), System.Drawing.Image)
        Me.mnuJobStepAdd.Name = "mnuJobStepAdd"
        Me.mnuJobStepAdd.Size = New System.Drawing.Size(79, 20)
        Me.mnuJobStepAdd.Text = "Add Step"
        '
        'mnuJobStepEdit
        '
        Me.mnuJobStepEdit.Image = CType(resources.GetObject("mnuJobStepEdit.Image"), System.Drawing.Image)
        Me.mnuJobStepEdit.Name = "mnuJobStepEdit"
        Me.mnuJobStepEdit.Size = New System.Drawing.Size(78, 20)
        Me.mnuJobStepEdit.Text = "Edit Step"
        '
        'mnuJobStepRemove
        '
        Me.mnuJobStepRemove.Image = CType(resources.GetObject("mnuJobStepRemove.Image"), System.Drawing.Image)
        Me.mnuJobStepRemove.Name = "mnuJobStepRemove"
        Me.mnuJobStepRemove.Size = New System.Drawing.Size(99, 20)
        Me.mnuJobStepRemove.Text = "Remove Step"
        '
        'tabSchedules
        '
        Me.tabSchedules.Controls.Add(Me.grpJobSchedule)
        Me.tabSchedules.Location = New System.Drawing.Point(4, 22)
        Me.tabSchedules.Name = "tabSchedules"
        Me.tabSchedules.Padding = New System.Windows.Forms.Padding(3)
        Me.tabSchedules.Size = New System.Drawing.Size(465, 232)
        Me.tabSchedules.TabIndex = 3
        Me.tabSchedules.Text = "Schedules"
        Me.tabSchedules.UseVisualStyleBackColor = True
        '
        'grpJobSchedule
        '
        Me.grpJobSchedule.Controls.Add(Me.lstJobSchedule)
        Me.grpJobSchedule.Controls.Add(Me.mnuJobSchedule)
        Me.grpJobSchedule.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grpJobSchedule.Location = New System.Drawing.Point(3, 3)
        Me.grpJobSchedule.Name = "grpJobSchedule"
        Me.grpJobSchedule.Size = New System.Drawing.Size(459, 226)
        Me.grpJobSchedule.TabIndex = 2
        Me.grpJobSchedule.TabStop = False
        Me.grpJobSchedule.Text = "Edit Job Schedules"
        '
        'lstJobSchedule
        '
        Me.lstJobSchedule.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.clmScheduleStatus, Me.clmScheduleId, Me.clmScheduleName, Me.clmScheduleEnabled, Me.clmScheduleDescription})
        Me.lstJobSchedule.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lstJobSchedule.FullRowSelect = True
        Me.lstJobSchedule.GridLines = True
        Me.lstJobSchedule.Location = New System.Drawing.Point(3, 40)
        Me.lstJobSchedule.Name = "lstJobSchedule"
        Me.lstJobSchedule.Size = New System.Drawing.Size(453, 183)
        Me.lstJobSchedule.TabIndex = 0
        Me.lstJobSchedule.UseCompatibleStateImageBehavior = False
        Me.lstJobSchedule.View = System.Windows.Forms.View.Details
        '
        'clmScheduleStatus
        '
        Me.clmScheduleStatus.Name = "clmScheduleStatus"
        Me.clmScheduleStatus.Text = ""
        Me.clmScheduleStatus.Width = 0
        '
        'clmScheduleId
        '
        Me.clmScheduleId.Name = "clmScheduleId"
        Me.clmScheduleId.Text = "ID"
        Me.clmScheduleId.Width = 46
        '
        'clmScheduleName
        '
        Me.clmScheduleName.Name = "clmScheduleName"
        Me.clmScheduleName.Text = "Schedule Name"
        Me.clmScheduleName.Width = 145
        '
        'clmScheduleEnabled
        '
        Me.clmScheduleEnabled.Name = "clmScheduleEnabled"
        Me.clmScheduleEnabled.Text = "Enabled"
        Me.clmScheduleEnabled.Width = 55
        '
        'clmScheduleDescription
        '
        Me.clmScheduleDescription.Name = "clmScheduleDescription"
        Me.clmScheduleDescription.Text = "Description"
        Me.clmScheduleDescription.Width = 138
        '
        'mnuJobSchedule
        '
        Me.mnuJobSchedule.BackColor = System.Drawing.Color.Transparent
        Me.mnuJobSchedule.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuJobScheduleAdd, Me.mnuJobScheduleEdit, Me.mnuJobScheduleRemove})
        Me.mnuJobSchedule.Location = New System.Drawing.Point(3, 16)
        Me.mnuJobSchedule.Name = "mnuJobSchedule"
        Me.mnuJobSchedule.Size = New System.Drawing.Size(453, 24)
        Me.mnuJobSchedule.TabIndex = 1
        Me.mnuJobSchedule.Text = "MenuStrip2"
        '
        'mnuJobScheduleAdd
        '
        Me.mnuJobScheduleAdd.Image = CType(resources.GetObject("mnuJobScheduleAdd.Image"), System.Drawing.Image)
        Me.mnuJobScheduleAdd.Name = "mnuJobScheduleAdd"
        Me.mnuJobScheduleAdd.Size = New System.Drawing.Size(100, 20)
        Me.mnuJobScheduleAdd.Text = "Add Schedule"
        '
        'mnuJobScheduleEdit
        '
        Me.mnuJobScheduleEdit.Image = CType(resources.GetObject("mnuJobScheduleEdit.Image"), System.Drawing.Image)
        Me.mnuJobScheduleEdit.Name = "mnuJobScheduleEdit"
        Me.mnuJobScheduleEdit.Size = New System.Drawing.Size(99, 20)
        Me.mnuJobScheduleEdit.Text = "Edit Schedule"
        '
        'mnuJobScheduleRemove
        '
        Me.mnuJobScheduleRemove.Image = CType(resources.GetObject("mnuJobScheduleRemove.Image"), System.Drawing.Image)
        Me.mnuJobScheduleRemove.Name = "mnuJobScheduleRemove"
        Me.mnuJobScheduleRemove.Size = New System.Drawing.Size(120, 20)
        Me.mnuJobScheduleRemove.Text = "Remove Schedule"
        '
        'tabHistory
        '
        Me.tabHistory.Controls.Add(Me.GroupBox1)
        Me.tabHistory.Location = New System.Drawing.Point(4, 22)
        Me.tabHistory.Name = "tabHistory"
        Me.tabHistory.Padding = New System.Windows.Forms.Padding(3)
        Me.tabHistory.Size = New System.Drawing.Size(465, 232)
        Me.tabHistory.TabIndex = 4
        Me.tabHistory.Text = "History"
        Me.tabHistory.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.lstHistory)
        Me.GroupBox1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBox1.Location = New System.Drawing.Point(3, 3)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(459, 226)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Job History"
        '
        'lstHistory
        '
        Me.lstHistory.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.clmStepStat, Me.clmStatus, Me.clmHisStepName, Me.clmStepMsg, Me.clmStepDate, Me.clmStepTime, Me.clmDuration})
        Me.lstHistory.ContextMenuStrip = Me.ctxHistory
        Me.lstHistory.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lstHistory.FullRowSelect = True
        Me.lstHistory.GridLines = True
        Me.lstHistory.Location = New System.Drawing.Point(3, 16)
        Me.lstHistory.Name = "lstHistory"
        Me.lstHistory.Size = New System.Drawing.Size(453, 207)
        Me.lstHistory.StateImageList = Me.imgListStat
        Me.lstHistory.TabIndex = 5
        Me.lstHistory.UseCompatibleStateImageBehavior = False
        Me.lstHistory.View = System.Windows.Forms.View.Details
        '
        'clmStepStat
        '
        Me.clmStepStat.Name = "clmStepStat"
        Me.clmStepStat.Text = ""
        Me.clmStepStat.Width = 20
        '
        'clmStatus
        '
        Me.clmStatus.Name = "clmStatus"
        Me.clmStatus.Text = "Status"
        Me.clmStatus.Width = 53
        '
        'clmHisStepName
        '
        Me.clmHisStepName.Name = "clmHisStepName"
        Me.clmHisStepName.Text = "Step Name"
        Me.clmHisStepName.Width = 67
        '
        'clmStepMsg
        '
        Me.clmStepMsg.Name = "clmStepMsg"
        Me.clmStepMsg.Text = "Message"
        Me.clmStepMsg.Width = 85
        '
        'clmStepDate
        '
        Me.clmStepDate.Name = "clmStepDate"
        Me.clmStepDate.Text = "Run Date"
        Me.clmStepDate.Width = 80
        '
        'clmStepTime
        '
        Me.clmStepTime.Name = "clmStepTime"
        Me.clmStepTime.Text = "Run Time"
        Me.clmStepTime.Width = 65
        '
        'clmDuration
        '
        Me.clmDuration.Name = "clmDuration"
        Me.clmDuration.Text = "Duration"
        '
        'ctxHistory
        '
        Me.ctxHistory.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ctxShowDescription, Me.ToolStripSeparator1, Me.ctxHistoryCopySelected, Me.ctxHistoryCopyAll})
        Me.ctxHistory.Name = "ctxHistory"
        Me.ctxHistory.ShowImageMargin = False
        Me.ctxHistory.Size = New System.Drawing.Size(222, 76)
        '
        'ctxShowDescription
        '
        Me.ctxShowDescription.Name = "ctxShowDescription"
        Me.ctxShowDescription.Size = New System.Drawing.Size(221, 22)
        Me.ctxShowDescription.Text = "Show description"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(218, 6)
        '
        'ctxHistoryCopySelected
        '
        Me.ctxHistoryCopySelected.Name = "ctxHistoryCopySelected"
        Me.ctxHistoryCopySelected.Size = New System.Drawing.Size(221, 22)
        Me.ctxHistoryCopySelected.Text = "Copy selected message to clipboard"
        '
        'ctxHistoryCopyAll
        '
        Me.ctxHistoryCopyAll.Name = "ctxHistoryCopyAll"
        Me.ctxHistoryCopyAll.Size = New System.Drawing.Size(221, 22)
        Me.ctxHistoryCopyAll.Text = "Copy all messages to clipboard"
        '
        'imgListStat
        '
        Me.imgListStat.ImageStream = CType(resources.GetObject("imgListStat.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.imgListStat.TransparentColor = System.Drawing.Color.Transparent
        Me.imgListStat.Images.SetKeyName(0, "")
        Me.imgListStat.Images.SetKeyName(1, "")
        Me.imgListStat.Images.SetKeyName(2, "")
        Me.imgListStat.Images.SetKeyName(3, "")
        '
        'ctxSteps
        '
        Me.ctxSteps.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ctxStepCopySelected})
        Me.ctxSteps.Name = "ctxSteps"
        Me.ctxSteps.ShowImageMargin = False
        Me.ctxSteps.Size = New System.Drawing.Size(206, 26)
        '
        'ctxStepCopySelected
        '
        Me.ctxStepCopySelected.Name = "ctxStepCopySelected"
        Me.ctxStepCopySelected.Size = New System.Drawing.Size(205, 22)
        Me.ctxStepCopySelected.Text = "Copy step command to clipboard"
        '
        'ezmsEditSqlJob
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(479, 397)
        Me.DialogIcon = CType(resources.GetObject("$this.DialogIcon"), System.Drawing.Image)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.SizableToolWindow
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "ezmsEditSqlJob"
        Me.SubTitle = "Create/edit a SQL Server job"
        Me.Text = "SQL Server Job"
        Me.Title = "SQL Server Job"
        Me.Controls.SetChildIndex(Me.pnlContent, 0)
        Me.pnlContent.ResumeLayout(False)
        CType(Me.pictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabEditJob.ResumeLayout(False)
        Me.tabGeneral.ResumeLayout(False)
        Me.grpJobDescription.ResumeLayout(False)
        Me.grpJobDescription.PerformLayout()
        Me.grpGeneralInformation.ResumeLayout(False)
        Me.grpGeneralInformation.PerformLayout()
        Me.grpServer.ResumeLayout(False)
        Me.grpServer.PerformLayout()
        Me.tabSteps.ResumeLayout(False)
        Me.grpJobSteps.ResumeLayout(False)
        Me.grpJobSteps.PerformLayout()
        Me.pnlJobStepsAdditional.ResumeLayout(False)
        Me.pnlJobStepsAdditional.PerformLayout()
        Me.mnuJobSteps.ResumeLayout(False)
        Me.mnuJobSteps.PerformLayout()
        Me.tabSchedules.ResumeLayout(False)
        Me.grpJobSchedule.ResumeLayout(False)
        Me.grpJobSchedule.PerformLayout()
        Me.mnuJobSchedule.ResumeLayout(False)
        Me.mnuJobSchedule.PerformLayout()
        Me.tabHistory.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.ctxHistory.ResumeLayout(False)
        Me.ctxSteps.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents tabEditJob As System.Windows.Forms.TabControl
    Friend WithEvents tabGeneral As System.Windows.Forms.TabPage
    Friend WithEvents tabSteps As System.Windows.Forms.TabPage
    Friend WithEvents tabSchedules As System.Windows.Forms.TabPage
    Friend WithEvents tabHistory As System.Windows.Forms.TabPage
    Friend WithEvents grpServer As System.Windows.Forms.GroupBox
    Friend WithEvents lblServerNameTitle As System.Windows.Forms.Label
    Friend WithEvents cmbServerName As System.Windows.Forms.ComboBox
    Friend WithEvents grpGeneralInformation As System.Windows.Forms.GroupBox
    Friend WithEvents txtJobName As System.Windows.Forms.TextBox
    Friend WithEvents cmbJobOwner As System.Windows.Forms.ComboBox
    Friend WithEvents chkJobEnabled As System.Windows.Forms.CheckBox
    Friend WithEvents cmbJobCategory As System.Windows.Forms.ComboBox
    Friend WithEvents lblJobNameTitle As System.Windows.Forms.Label
    Friend WithEvents lblJobCreatedTitle As System.Windows.Forms.Label
    Friend WithEvents lblJobOwnerTitle As System.Windows.Forms.Label
    Friend WithEvents lblJobCreated As System.Windows.Forms.Label
    Friend WithEvents lblJobCategoryTitle As System.Windows.Forms.Label
    Friend WithEvents lblJobLastModified As System.Windows.Forms.Label
    Friend WithEvents lblJobLastModifiedTitle As System.Windows.Forms.Label
    Friend WithEvents grpJobDescription As System.Windows.Forms.GroupBox
    Friend WithEvents txtJobDescription As System.Windows.Forms.TextBox
    Friend WithEvents grpJobSteps As System.Windows.Forms.GroupBox
    Friend WithEvents lstJobSteps As ListView
    Friend WithEvents clmStepStatus As System.Windows.Forms.ColumnHeader
    Friend WithEvents clmStepId As System.Windows.Forms.ColumnHeader
    Friend WithEvents clmStepName As System.Windows.Forms.ColumnHeader
    Friend WithEvents clmStepSubsystem As System.Windows.Forms.ColumnHeader
    Friend WithEvents clmStepOnSuccess As System.Windows.Forms.ColumnHeader
    Friend WithEvents clmStepOnFailure As System.Windows.Forms.ColumnHeader
    Friend WithEvents clmStepCommand As System.Windows.Forms.ColumnHeader
    Friend WithEvents pnlJobStepsAdditional As System.Windows.Forms.Panel
    Friend WithEvents lblJobStepStartStepTitle As System.Windows.Forms.Label
    Friend WithEvents cmbJobStepStartStep As System.Windows.Forms.ComboBox
    Friend WithEvents mnuJobSteps As System.Windows.Forms.MenuStrip
    Friend WithEvents mnuJobStepAdd As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuJobStepEdit As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuJobStepRemove As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents grpJobSchedule As System.Windows.Forms.GroupBox
    Friend WithEvents lstJobSchedule As ListView
    Friend WithEvents clmScheduleStatus As System.Windows.Forms.ColumnHeader
    Friend WithEvents clmScheduleId As System.Windows.Forms.ColumnHeader
    Friend WithEvents clmScheduleName As System.Windows.Forms.ColumnHeader
    Friend WithEvents clmScheduleEnabled As System.Windows.Forms.ColumnHeader
    Friend WithEvents clmScheduleDescription As System.Windows.Forms.ColumnHeader
    Friend WithEvents mnuJobSchedule As System.Windows.Forms.MenuStrip
    Friend WithEvents mnuJobScheduleAdd As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuJobScheduleEdit As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuJobScheduleRemove As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents ctxSteps As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents ctxStepCopySelected As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ctxHistory As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents ctxHistoryCopySelected As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ctxHistoryCopyAll As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents imgListStat As System.Windows.Forms.ImageList
    Friend WithEvents lstHistory As ListView
    Friend WithEvents clmStepStat As System.Windows.Forms.ColumnHeader
    Friend WithEvents clmStatus As System.Windows.Forms.ColumnHeader
    Friend WithEvents clmHisStepName As System.Windows.Forms.ColumnHeader
    Friend WithEvents clmStepMsg As System.Windows.Forms.ColumnHeader
    Friend WithEvents clmStepDate As System.Windows.Forms.ColumnHeader
    Friend WithEvents clmStepTime As System.Windows.Forms.ColumnHeader
    Friend WithEvents clmDuration As System.Windows.Forms.ColumnHeader
    Friend WithEvents imgStepStatus As System.Windows.Forms.ImageList
    Friend WithEvents ctxShowDescription As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
End Class
