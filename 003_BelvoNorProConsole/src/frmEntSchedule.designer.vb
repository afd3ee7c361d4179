<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmEntSchedule
    Inherits BelvoNor.Pro.Console.frmMdiBaseForm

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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmEntSchedule))
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip
        Me.mnuNewJob = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator6 = New System.Windows.Forms.ToolStripSeparator
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuAutoRefreshCombo = New System.Windows.Forms.ToolStripComboBox
        Me.mnuAutoRefreshTitle = New System.Windows.Forms.ToolStripLabel
        Me.ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuStart = New System.Windows.Forms.ToolStripButton
        Me.mnuRefresh = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator8 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuStop = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator9 = New System.Windows.Forms.ToolStripSeparator
        Me.pnlContent = New System.Windows.Forms.Panel
        Me.lstJobs = New ListView
        Me.clmStatus = New System.Windows.Forms.ColumnHeader
        Me.clmServerName = New System.Windows.Forms.ColumnHeader
        Me.clmDatabaseName = New System.Windows.Forms.ColumnHeader
        Me.clmJobName = New System.Windows.Forms.ColumnHeader
        Me.clmJobDesc = New System.Windows.Forms.ColumnHeader
        Me.clmLastOutcome = New System.Windows.Forms.ColumnHeader
        Me.clmLastRunDate = New System.Windows.Forms.ColumnHeader
        Me.clmNextRunDate = New System.Windows.Forms.ColumnHeader
        Me.ctxJob = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.ctxEditJob = New System.Windows.Forms.ToolStripMenuItem
        Me.ctxJobHistory = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator7 = New System.Windows.Forms.ToolStripSeparator
        Me.ctxCopyJob = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator
        Me.ctxStartJob = New System.Windows.Forms.ToolStripMenuItem
        Me.ctxStopJob = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator
        Me.ctxDisableJob = New System.Windows.Forms.ToolStripMenuItem
        Me.ctxEnableJob = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator
        Me.ctxDeleteJob = New System.Windows.Forms.ToolStripMenuItem
        Me.imgJobstatus = New System.Windows.Forms.ImageList(Me.components)
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.grpFilter = New System.Windows.Forms.GroupBox
        Me.pnlFilterJobDesc = New System.Windows.Forms.Panel
        Me.txtFilterJobDesc = New System.Windows.Forms.TextBox
        Me.chkFilterJobDesc = New System.Windows.Forms.CheckBox
        Me.btnApplyFilters = New System.Windows.Forms.Button
        Me.pnlFilterJobName = New System.Windows.Forms.Panel
        Me.txtFilterJobName = New System.Windows.Forms.TextBox
        Me.chkFilterJobName = New System.Windows.Forms.CheckBox
        Me.pnlFilterJobStatus = New System.Windows.Forms.Panel
        Me.chkFilterStatusDisabled = New System.Windows.Forms.CheckBox
        Me.chkFilterStatusNeverRun = New System.Windows.Forms.CheckBox
        Me.chkFilterStatusSucceeded = New System.Windows.Forms.CheckBox
        Me.chkFilterStatusRunning = New System.Windows.Forms.CheckBox
        Me.chkFilterStatusFailed = New System.Windows.Forms.CheckBox
        Me.chkFilterJobStatus = New System.Windows.Forms.CheckBox
        Me.tooltipMain = New System.Windows.Forms.ToolTip(Me.components)
        Me.ToolStrip1.SuspendLayout()
        Me.pnlContent.SuspendLayout()
        Me.ctxJob.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.grpFilter.SuspendLayout()
        Me.pnlFilterJobDesc.SuspendLayout()
        Me.pnlFilterJobName.SuspendLayout()
        Me.pnlFilterJobStatus.SuspendLayout()
        Me.SuspendLayout()
        '
        'ToolStrip1
        '
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuNewJob, Me.ToolStripSeparator6, Me.ToolStripSeparator1, Me.mnuAutoRefreshCombo, Me.mnuAutoRefreshTitle, Me.ToolStripSeparator5, Me.mnuStart, Me.mnuRefresh, Me.ToolStripSeparator8, Me.mnuStop, Me.ToolStripSeparator9})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Size = New System.Drawing.Size(801, 25)
        Me.ToolStrip1.TabIndex = 0
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'mnuNewJob
        '
        Me.mnuNewJob.Image = CType(resources.GetObject("mnuNewJob.Image"), System.Drawing.Image)
        Me.mnuNewJob.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.mnuNewJob.Name = "mnuNewJob"
        Me.mnuNewJob.Size = New System.Drawing.Size(68, 22)
        Me.mnuNewJob.Text = "New Job"
        Me.mnuNewJob.ToolTipText = "Create a new job"
        '
        'ToolStripSeparator6
        '
        Me.ToolStripSeparator6.Name = "ToolStripSeparator6"
        Me.ToolStripSeparator6.Size = New System.Drawing.Size(6, 25)
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(6, 25)
        '
        'mnuAutoRefreshCombo
        '
        Me.mnuAutoRefreshCombo.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.mnuAutoRefreshCombo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.mnuAutoRefreshCombo.Name = "mnuAutoRefreshCombo"
        Me.mnuAutoRefreshCombo.Size = New System.Drawing.Size(80, 25)
        '
        'mnuAutoRefreshTitle
        '
        Me.mnuAutoRefreshTitle.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.mnuAutoRefreshTitle.Name = "mnuAutoRefreshTitle"
        Me.mnuAutoRefreshTitle.Size = New System.Drawing.Size(103, 22)
        Me.mnuAutoRefreshTitle.Text = "Auto refresh every:"
        '
        'ToolStripSeparator5
        '
        Me.ToolStripSeparator5.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.ToolStripSeparator5.Name = "ToolStripSeparator5"
        Me.ToolStripSeparator5.Size = New System.Drawing.Size(6, 25)
        '
        'mnuStart
        '
        Me.mnuStart.Image = CType(resources.GetObject("mnuStart.Image"), System.Drawing.Image)
        Me.mnuStart.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.mnuStart.Name = "mnuStart"
        Me.mnuStart.Size = New System.Drawing.Size(76, 22)
        Me.mnuStart.Text = "Start Jobs"
        Me.mnuStart.ToolTipText = "Start selected job(s)"
        '
        'mnuRefresh
        '
        Me.mnuRefresh.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.mnuRefresh.Image = CType(resources.GetObject("mnuRefresh.Image"), System.Drawing.Image)
        Me.mnuRefresh.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.mnuRefresh.Name = "mnuRefresh"
        Me.mnuRefresh.Size = New System.Drawing.Size(89, 22)
        Me.mnuRefresh.Text = "Refresh Now"
        '
        'ToolStripSeparator8
        '
        Me.ToolStripSeparator8.Name = "ToolStripSeparator8"
        Me.ToolStripSeparator8.Size = New System.Drawing.Size(6, 25)
        '
        'mnuStop
        '
        Me.mnuStop.Image = CType(resources.GetObject("mnuStop.Image"), System.Drawing.Image)
        Me.mnuStop.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.mnuStop.Name = "mnuStop"
        Me.mnuStop.Size = New System.Drawing.Size(74, 22)
        Me.mnuStop.Text = "Stop Jobs"
        Me.mnuStop.ToolTipText = "Stop selected job(s)"
        '
        'ToolStripSeparator9
        '
        Me.ToolStripSeparator9.Name = "ToolStripSeparator9"
        Me.ToolStripSeparator9.Size = New System.Drawing.Size(6, 25)
        '
        'pnlContent
        '
        Me.pnlContent.Controls.Add(Me.lstJobs)
        Me.pnlContent.Controls.Add(Me.Panel1)
        Me.pnlContent.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlContent.Location = New System.Drawing.Point(0, 25)
        Me.pnlContent.Name = "pnlContent"
        Me.pnlContent.Size = New System.Drawing.Size(801, 406)
        Me.pnlContent.TabIndex = 1
        '
        'lstJobs
        '
        Me.lstJobs.AllowColumnReorder = True
        Me.lstJobs.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.clmStatus, Me.clmServerName, Me.clmDatabaseName, Me.clmJobName, Me.clmJobDesc, Me.clmLastOutcome, Me.clmLastRunDate, Me.clmNextRunDate})
        Me.lstJobs.ContextMenuStrip = Me.ctxJob
        Me.lstJobs.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lstJobs.FullRowSelect = True
        Me.lstJobs.GridLines = True
        Me.lstJobs.HideSelection = False
        Me.lstJobs.Location = New System.Drawing.Point(0, 133)
        Me.lstJobs.Name = "lstJobs"
        Me.lstJobs.Size = New System.Drawing.Size(801, 273)
        Me.lstJobs.SmallImageList = Me.imgJobstatus
        Me.lstJobs.TabIndex = 0
        Me.lstJobs.UseCompatibleStateImageBehavior = False
        Me.lstJobs.View = System.Windows.Forms.View.Details
        '
        'clmStatus
        '
        Me.clmStatus.Name = "clmStatus"
        Me.clmStatus.Text = ""
        Me.clmStatus.Width = 22
        '
        'clmServerName
        '
        Me.clmServerName.Name = "clmServerName"
        Me.clmServerName.Text = "Server Name"
        Me.clmServerName.Width = 128
        '
        'clmDatabaseName
        '
        Me.clmDatabaseName.Name = "clmDatabaseName"
        Me.clmDatabaseName.Text = "Database Name"
        Me.clmDatabaseName.Width = 143
        '
        'clmJobName
        '
        Me.clmJobName.Name = "clmJobName"
        Me.clmJobName.Text = "Job Name"
        Me.clmJobName.Width = 304
        '
        'clmJobDesc
        '
        Me.clmJobDesc.Name = "clmJobDesc"
        Me.clmJobDesc.Text = "Job Description"
        Me.clmJobDesc.Width = 199
        '
        'clmLastOutcome
        '
        Me.clmLastOutcome.Name = "clmLastOutcome"
        Me.clmLastOutcome.Text = "Last Outcome Message"
        Me.clmLastOutcome.Width = 207
        '
        'clmLastRunDate
        '
        Me.clmLastRunDate.Name = "clmLastRunDate"
        Me.clmLastRunDate.Text = "Last Run Date"
        Me.clmLastRunDate.Width = 107
        '
        'clmNextRunDate
        '
        Me.clmNextRunDate.Name = "clmNextRunDate"
        Me.clmNextRunDate.Text = "Next Run Date"
        Me.clmNextRunDate.Width = 112
        '
        'ctxJob
        '
        Me.ctxJob.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ctxEditJob, Me.ctxJobHistory, Me.ToolStripSeparator7, Me.ctxCopyJob, Me.ToolStripSeparator2, Me.ctxStartJob, Me.ctxStopJob, Me.ToolStripSeparator3, Me.ctxDisableJob, Me.ctxEnableJob, Me.ToolStripSeparator4, Me.ctxDeleteJob})
        Me.ctxJob.Name = "ContextMenuStrip1"
        Me.ctxJob.Size = New System.Drawing.Size(154, 204)
        '
        'ctxEditJob
        '
        Me.ctxEditJob.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ctxEditJob.Image = CType(resources.GetObject("ctxEditJob.Image"), System.Drawing.Image)
        Me.ctxEditJob.Name = "ctxEditJob"
        Me.ctxEditJob.Size = New System.Drawing.Size(153, 22)
        Me.ctxEditJob.Text = "Edit Job"
        '
        'ctxJobHistory
        '
        Me.ctxJobHistory.Image = CType(resources.GetObject("ctxJobHistory.Image"), System.Drawing.Image)
        Me.ctxJobHistory.Name = "ctxJobHistory"
        Me.ctxJobHistory.Size = New System.Drawing.Size(153, 22)
        Me.ctxJobHistory.Text = "View Job History"
        '
        'ToolStripSeparator7
        '
        Me.ToolStripSeparator7.Name = "ToolStripSeparator7"
        Me.ToolStripSeparator7.Size = New System.Drawing.Size(150, 6)
        '
        'ctxCopyJob
        '
        Me.ctxCopyJob.Image = My.Resources.Resources.page_save
        Me.ctxCopyJob.Name = "ctxCopyJob"
        Me.ctxCopyJob.Size = New System.Drawing.Size(153, 22)
        Me.ctxCopyJob.Text = "Copy Job..."
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(150, 6)
        '
        'ctxStartJob
        '
        Me.ctxStartJob.Image = CType(resources.GetObject("ctxStartJob.Image"), System.Drawing.Image)
        Me.ctxStartJob.Name = "ctxStartJob"
        Me.ctxStartJob.Size = New System.Drawing.Size(153, 22)
        Me.ctxStartJob.Text = "Start Job"
        '
        'ctxStopJob
        '
        Me.ctxStopJob.Image = CType(resources.GetObject("ctxStopJob.Image"), System.Drawing.Image)
        Me.ctxStopJob.Name = "ctxStopJob"
        Me.ctxStopJob.Size = New System.Drawing.Size(153, 22)
        Me.ctxStopJob.Text = "Stop Job"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(150, 6)
        '
        'ctxDisableJob
        '
        Me.ctxDisableJob.Image = CType(resources.GetObject("ctxDisableJob.Image"), System.Drawing.Image)
        Me.ctxDisableJob.Name = "ctxDisableJob"
        Me.ctxDisableJob.Size = New System.Drawing.Size(153, 22)
        Me.ctxDisableJob.Text = "Disable Job"
        '
        'ctxEnableJob
        '
        Me.ctxEnableJob.Image = CType(resources.GetObject("ctxEnableJob.Image"), System.Drawing.Image)
        Me.ctxEnableJob.Name = "ctxEnableJob"
        Me.ctxEnableJob.Size = New System.Drawing.Size(153, 22)
        Me.ctxEnableJob.Text = "Enable Job"
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.ToolStripSeparator4.Size = New System.Drawing.Size(150, 6)
        '
        'ctxDeleteJob
        '
        Me.ctxDeleteJob.Image = CType(resources.GetObject("ctxDeleteJob.Image"), System.Drawing.Image)
        Me.ctxDeleteJob.Name = "ctxDeleteJob"
        Me.ctxDeleteJob.Size = New System.Drawing.Size(153, 22)
        Me.ctxDeleteJob.Text = "Delete Job"
        '
        'imgJobstatus
        '
        Me.imgJobstatus.ImageStream = CType(resources.GetObject("imgJobstatus.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.imgJobstatus.TransparentColor = System.Drawing.Color.Transparent
        Me.imgJobstatus.Images.SetKeyName(0, "disabled")
        Me.imgJobstatus.Images.SetKeyName(1, "never")
        Me.imgJobstatus.Images.SetKeyName(2, "succeeded")
        Me.imgJobstatus.Images.SetKeyName(3, "running")
        Me.imgJobstatus.Images.SetKeyName(4, "failed")
        '
        'Panel1
        '
        Me.Panel1.AutoSize = True
        Me.Panel1.Controls.Add(Me.grpFilter)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Padding = New System.Windows.Forms.Padding(5)
        Me.Panel1.Size = New System.Drawing.Size(801, 133)
        Me.Panel1.TabIndex = 1
        '
        'grpFilter
        '
        Me.grpFilter.Controls.Add(Me.pnlFilterJobDesc)
        Me.grpFilter.Controls.Add(Me.btnApplyFilters)
        Me.grpFilter.Controls.Add(Me.pnlFilterJobName)
        Me.grpFilter.Controls.Add(Me.pnlFilterJobStatus)
        Me.grpFilter.Cursor = System.Windows.Forms.Cursors.Hand
        Me.grpFilter.Dock = System.Windows.Forms.DockStyle.Top
        Me.grpFilter.Location = New System.Drawing.Point(5, 5)
        Me.grpFilter.Name = "grpFilter"
        Me.grpFilter.Size = New System.Drawing.Size(791, 123)
        Me.grpFilter.TabIndex = 19
        Me.grpFilter.TabStop = False
        Me.grpFilter.Text = "Jobs Filter >>>"
        '
        'pnlFilterJobDesc
        '
        Me.pnlFilterJobDesc.Controls.Add(Me.txtFilterJobDesc)
        Me.pnlFilterJobDesc.Controls.Add(Me.chkFilterJobDesc)
        Me.pnlFilterJobDesc.Cursor = System.Windows.Forms.Cursors.Default
        Me.pnlFilterJobDesc.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlFilterJobDesc.Location = New System.Drawing.Point(3, 65)
        Me.pnlFilterJobDesc.Name = "pnlFilterJobDesc"
        Me.pnlFilterJobDesc.Size = New System.Drawing.Size(785, 24)
        Me.pnlFilterJobDesc.TabIndex = 5
        '
        'txtFilterJobDesc
        '
        Me.txtFilterJobDesc.Location = New System.Drawing.Point(262, 2)
        Me.txtFilterJobDesc.Name = "txtFilterJobDesc"
        Me.txtFilterJobDesc.Size = New System.Drawing.Size(266, 21)
        Me.txtFilterJobDesc.TabIndex = 3
        '
        'chkFilterJobDesc
        '
        Me.chkFilterJobDesc.AutoSize = True
        Me.chkFilterJobDesc.Dock = System.Windows.Forms.DockStyle.Left
        Me.chkFilterJobDesc.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.chkFilterJobDesc.Location = New System.Drawing.Point(0, 0)
        Me.chkFilterJobDesc.Name = "chkFilterJobDesc"
        Me.chkFilterJobDesc.Size = New System.Drawing.Size(262, 24)
        Me.chkFilterJobDesc.TabIndex = 2
        Me.chkFilterJobDesc.Text = "Show jobs where job description contains:"
        Me.chkFilterJobDesc.UseVisualStyleBackColor = True
        '
        'btnApplyFilters
        '
        Me.btnApplyFilters.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnApplyFilters.Location = New System.Drawing.Point(3, 95)
        Me.btnApplyFilters.Name = "btnApplyFilters"
        Me.btnApplyFilters.Size = New System.Drawing.Size(116, 23)
        Me.btnApplyFilters.TabIndex = 4
        Me.btnApplyFilters.Text = "Update Filters"
        Me.btnApplyFilters.UseVisualStyleBackColor = True
        '
        'pnlFilterJobName
        '
        Me.pnlFilterJobName.Controls.Add(Me.txtFilterJobName)
        Me.pnlFilterJobName.Controls.Add(Me.chkFilterJobName)
        Me.pnlFilterJobName.Cursor = System.Windows.Forms.Cursors.Default
        Me.pnlFilterJobName.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlFilterJobName.Location = New System.Drawing.Point(3, 41)
        Me.pnlFilterJobName.Name = "pnlFilterJobName"
        Me.pnlFilterJobName.Size = New System.Drawing.Size(785, 24)
        Me.pnlFilterJobName.TabIndex = 3
        '
        'txtFilterJobName
        '
        Me.txtFilterJobName.Location = New System.Drawing.Point(262, 1)
        Me.txtFilterJobName.Name = "txtFilterJobName"
        Me.txtFilterJobName.Size = New System.Drawing.Size(266, 21)
        Me.txtFilterJobName.TabIndex = 3
        '
        'chkFilterJobName
        '
        Me.chkFilterJobName.Dock = System.Windows.Forms.DockStyle.Left
        Me.chkFilterJobName.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.chkFilterJobName.Location = New System.Drawing.Point(0, 0)
        Me.chkFilterJobName.Name = "chkFilterJobName"
        Me.chkFilterJobName.Size = New System.Drawing.Size(231, 24)
        Me.chkFilterJobName.TabIndex = 2
        Me.chkFilterJobName.Text = "Show jobs where job name contains:"
        Me.chkFilterJobName.UseVisualStyleBackColor = True
        '
        'pnlFilterJobStatus
        '
        Me.pnlFilterJobStatus.Controls.Add(Me.chkFilterStatusDisabled)
        Me.pnlFilterJobStatus.Controls.Add(Me.chkFilterStatusNeverRun)
        Me.pnlFilterJobStatus.Controls.Add(Me.chkFilterStatusSucceeded)
        Me.pnlFilterJobStatus.Controls.Add(Me.chkFilterStatusRunning)
        Me.pnlFilterJobStatus.Controls.Add(Me.chkFilterStatusFailed)
        Me.pnlFilterJobStatus.Controls.Add(Me.chkFilterJobStatus)
        Me.pnlFilterJobStatus.Cursor = System.Windows.Forms.Cursors.Default
        Me.pnlFilterJobStatus.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlFilterJobStatus.Location = New System.Drawing.Point(3, 17)
        Me.pnlFilterJobStatus.Name = "pnlFilterJobStatus"
        Me.pnlFilterJobStatus.Size = New System.Drawing.Size(785, 24)
        Me.pnlFilterJobStatus.TabIndex = 1
        '
        'chkFilterStatusDisabled
        '
        Me.chkFilterStatusDisabled.Dock = System.Windows.Forms.DockStyle.Left
        Me.chkFilterStatusDisabled.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.chkFilterStatusDisabled.ImageKey = "disabled"
        Me.chkFilterStatusDisabled.ImageList = Me.imgJobstatus
        Me.chkFilterStatusDisabled.Location = New System.Drawing.Point(537, 0)
        Me.chkFilterStatusDisabled.Name = "chkFilterStatusDisabled"
        Me.chkFilterStatusDisabled.Size = New System.Drawing.Size(83, 24)
        Me.chkFilterStatusDisabled.TabIndex = 9
        Me.chkFilterStatusDisabled.Text = "Disabled"
        Me.chkFilterStatusDisabled.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkFilterStatusDisabled.UseVisualStyleBackColor = True
        '
        'chkFilterStatusNeverRun
        '
        Me.chkFilterStatusNeverRun.Dock = System.Windows.Forms.DockStyle.Left
        Me.chkFilterStatusNeverRun.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.chkFilterStatusNeverRun.ImageKey = "never"
        Me.chkFilterStatusNeverRun.ImageList = Me.imgJobstatus
        Me.chkFilterStatusNeverRun.Location = New System.Drawing.Point(443, 0)
        Me.chkFilterStatusNeverRun.Name = "chkFilterStatusNeverRun"
        Me.chkFilterStatusNeverRun.Size = New System.Drawing.Size(94, 24)
        Me.chkFilterStatusNeverRun.TabIndex = 8
        Me.chkFilterStatusNeverRun.Text = "Never Run"
        Me.chkFilterStatusNeverRun.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkFilterStatusNeverRun.UseVisualStyleBackColor = True
        '
        'chkFilterStatusSucceeded
        '
        Me.chkFilterStatusSucceeded.Dock = System.Windows.Forms.DockStyle.Left
        Me.chkFilterStatusSucceeded.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.chkFilterStatusSucceeded.ImageKey = "succeeded"
        Me.chkFilterStatusSucceeded.ImageList = Me.imgJobstatus
        Me.chkFilterStatusSucceeded.Location = New System.Drawing.Point(349, 0)
        Me.chkFilterStatusSucceeded.Name = "chkFilterStatusSucceeded"
        Me.chkFilterStatusSucceeded.Size = New System.Drawing.Size(94, 24)
        Me.chkFilterStatusSucceeded.TabIndex = 7
        Me.chkFilterStatusSucceeded.Text = "Succeeded"
        Me.chkFilterStatusSucceeded.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkFilterStatusSucceeded.UseVisualStyleBackColor = True
        '
        'chkFilterStatusRunning
        '
        Me.chkFilterStatusRunning.Dock = System.Windows.Forms.DockStyle.Left
        Me.chkFilterStatusRunning.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.chkFilterStatusRunning.ImageKey = "running"
        Me.chkFilterStatusRunning.ImageList = Me.imgJobstatus
        Me.chkFilterStatusRunning.Location = New System.Drawing.Point(268, 0)
        Me.chkFilterStatusRunning.Name = "chkFilterStatusRunning"
        Me.chkFilterStatusRunning.Size = New System.Drawing.Size(81, 24)
        Me.chkFilterStatusRunning.TabIndex = 6
        Me.chkFilterStatusRunning.Text = "Running"
        Me.chkFilterStatusRunning.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkFilterStatusRunning.UseVisualStyleBackColor = True
        '
        'chkFilterStatusFailed
        '
        Me.chkFilterStatusFailed.Dock = System.Windows.Forms.DockStyle.Left
        Me.chkFilterStatusFailed.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.chkFilterStatusFailed.ImageKey = "failed"
        Me.chkFilterStatusFailed.ImageList = Me.imgJobstatus
        Me.chkFilterStatusFailed.Location = New System.Drawing.Point(197, 0)
        Me.chkFilterStatusFailed.Name = "chkFilterStatusFailed"
        Me.chkFilterStatusFailed.Size = New System.Drawing.Size(71, 24)
        Me.chkFilterStatusFailed.TabIndex = 5
        Me.chkFilterStatusFailed.Text = "Failed"
        Me.chkFilterStatusFailed.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkFilterStatusFailed.UseVisualStyleBackColor = True
        '
        'chkFilterJobStatus
        '
        Me.chkFilterJobStatus.AutoSize = True
        Me.chkFilterJobStatus.Checked = My.MySettings.Default.ScheduledOperationFilterJobStatus
        Me.chkFilterJobStatus.DataBindings.Add(New System.Windows.Forms.Binding("Checked", My.MySettings.Default, "ScheduledOperationFilterJobStatus", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.chkFilterJobStatus.Dock = System.Windows.Forms.DockStyle.Left
        Me.chkFilterJobStatus.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.chkFilterJobStatus.Location = New System.Drawing.Point(0, 0)
        Me.chkFilterJobStatus.Name = "chkFilterJobStatus"
        Me.chkFilterJobStatus.Size = New System.Drawing.Size(197, 24)
        Me.chkFilterJobStatus.TabIndex = 0
        Me.chkFilterJobStatus.Text = "Show only selected job status:"
        Me.chkFilterJobStatus.UseVisualStyleBackColor = True
        '
        'tooltipMain
        '
        Me.tooltipMain.AutomaticDelay = 100
        '
        'frmEntSchedule
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Inherit
        Me.AutoScroll = True
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(801, 431)
        Me.Controls.Add(Me.pnlContent)
        Me.Controls.Add(Me.ToolStrip1)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmEntSchedule"
        Me.Text = "Scheduled Operations"
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.pnlContent.ResumeLayout(False)
        Me.pnlContent.PerformLayout()
        Me.ctxJob.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.grpFilter.ResumeLayout(False)
        Me.pnlFilterJobDesc.ResumeLayout(False)
        Me.pnlFilterJobDesc.PerformLayout()
        Me.pnlFilterJobName.ResumeLayout(False)
        Me.pnlFilterJobName.PerformLayout()
        Me.pnlFilterJobStatus.ResumeLayout(False)
        Me.pnlFilterJobStatus.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents pnlContent As System.Windows.Forms.Panel
    Friend WithEvents mnuRefresh As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuAutoRefreshTitle As System.Windows.Forms.ToolStripLabel
    Friend WithEvents mnuAutoRefreshCombo As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents lstJobs As ListView
    Friend WithEvents imgJobstatus As System.Windows.Forms.ImageList
    Friend WithEvents tooltipMain As System.Windows.Forms.ToolTip
    Friend WithEvents clmStatus As System.Windows.Forms.ColumnHeader
    Friend WithEvents clmServerName As System.Windows.Forms.ColumnHeader
    Friend WithEvents clmDatabaseName As System.Windows.Forms.ColumnHeader
    Friend WithEvents clmJobName As System.Windows.Forms.ColumnHeader
    Friend WithEvents clmLastOutcome As System.Windows.Forms.ColumnHeader
    Friend WithEvents clmLastRunDate As System.Windows.Forms.ColumnHeader
    Friend WithEvents clmNextRunDate As System.Windows.Forms.ColumnHeader
    Friend WithEvents ctxJob As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents ctxJobHistory As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ctxStartJob As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ctxStopJob As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ctxDisableJob As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ctxEnableJob As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ctxDeleteJob As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuNewJob As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator6 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents clmJobDesc As System.Windows.Forms.ColumnHeader
    Friend WithEvents ctxEditJob As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuStart As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator8 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuStop As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator9 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents grpFilter As System.Windows.Forms.GroupBox
    Friend WithEvents chkFilterJobStatus As System.Windows.Forms.CheckBox
    Friend WithEvents pnlFilterJobStatus As System.Windows.Forms.Panel
    Friend WithEvents pnlFilterJobName As System.Windows.Forms.Panel
    Friend WithEvents chkFilterJobName As System.Windows.Forms.CheckBox
    Friend WithEvents txtFilterJobName As System.Windows.Forms.TextBox
    Friend WithEvents btnApplyFilters As System.Windows.Forms.Button
    Friend WithEvents ctxCopyJob As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator7 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents chkFilterStatusNeverRun As System.Windows.Forms.CheckBox
    Friend WithEvents chkFilterStatusSucceeded As System.Windows.Forms.CheckBox
    Friend WithEvents chkFilterStatusRunning As System.Windows.Forms.CheckBox
    Friend WithEvents chkFilterStatusFailed As System.Windows.Forms.CheckBox
    Friend WithEvents chkFilterStatusDisabled As System.Windows.Forms.CheckBox
    Friend WithEvents pnlFilterJobDesc As System.Windows.Forms.Panel
    Friend WithEvents txtFilterJobDesc As System.Windows.Forms.TextBox
    Friend WithEvents chkFilterJobDesc As System.Windows.Forms.CheckBox
End Class
