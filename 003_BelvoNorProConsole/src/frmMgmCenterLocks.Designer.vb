<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMgmCenterLocks
    Inherits WeifenLuo.WinFormsUI.Docking.DockContent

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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMgmCenterLocks))
        Me.lstLocks = New ListView()
        Me.clmStatus = New System.Windows.Forms.ColumnHeader()
        Me.clmDatabaseName = New System.Windows.Forms.ColumnHeader()
        Me.clmObjectName = New System.Windows.Forms.ColumnHeader()
        Me.clmIndexName = New System.Windows.Forms.ColumnHeader()
        Me.clmLockType = New System.Windows.Forms.ColumnHeader()
        Me.clmLockMode = New System.Windows.Forms.ColumnHeader()
        Me.clmLockStatus = New System.Windows.Forms.ColumnHeader()
        Me.clmLockOwnerType = New System.Windows.Forms.ColumnHeader()
        Me.clmLockSpid = New System.Windows.Forms.ColumnHeader()
        Me.clmBlockingProcessId = New System.Windows.Forms.ColumnHeader()
        Me.clmWaitTime = New System.Windows.Forms.ColumnHeader()
        Me.clmHostName = New System.Windows.Forms.ColumnHeader()
        Me.clmProgramName = New System.Windows.Forms.ColumnHeader()
        Me.clmLoginName = New System.Windows.Forms.ColumnHeader()
        Me.clmLastCommand = New System.Windows.Forms.ColumnHeader()
        Me.clmBlockingLastCommand = New System.Windows.Forms.ColumnHeader()
        Me.ctxLocks = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.ctxKillProcess = New System.Windows.Forms.ToolStripMenuItem()
        Me.ctxKillBlockingProcess = New System.Windows.Forms.ToolStripMenuItem()
        Me.grpFilter = New System.Windows.Forms.GroupBox()
        Me.pnlFilterMode = New System.Windows.Forms.Panel()
        Me.cmbFilterMode = New System.Windows.Forms.ComboBox()
        Me.chkFilterMode = New System.Windows.Forms.CheckBox()
        Me.pnlFilterWait = New System.Windows.Forms.Panel()
        Me.lblFilterWaitSeconds = New System.Windows.Forms.Label()
        Me.chkFilterWait = New System.Windows.Forms.CheckBox()
        Me.numFilterWait = New System.Windows.Forms.NumericUpDown()
        Me.pnlFilterBlocking = New System.Windows.Forms.Panel()
        Me.chkFilterBlocking = New System.Windows.Forms.CheckBox()
        Me.pnlFilterType = New System.Windows.Forms.Panel()
        Me.cmbFilterType = New System.Windows.Forms.ComboBox()
        Me.chkFilterType = New System.Windows.Forms.CheckBox()
        Me.pnlFilterLimit = New System.Windows.Forms.Panel()
        Me.lblFilterLimitSuffix = New System.Windows.Forms.Label()
        Me.chkFilterLimit = New System.Windows.Forms.CheckBox()
        Me.numFilterLimit = New System.Windows.Forms.NumericUpDown()
        Me.tltLock = New System.Windows.Forms.ToolTip(Me.components)
        Me.grpLocks = New System.Windows.Forms.GroupBox()
        Me.picLoading = New System.Windows.Forms.PictureBox()
        Me.lblPanelFloat = New System.Windows.Forms.Label()
        Me.ctxLocks.SuspendLayout()
        Me.grpFilter.SuspendLayout()
        Me.pnlFilterMode.SuspendLayout()
        Me.pnlFilterWait.SuspendLayout()
        CType(Me.numFilterWait, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlFilterBlocking.SuspendLayout()
        Me.pnlFilterType.SuspendLayout()
        Me.pnlFilterLimit.SuspendLayout()
        CType(Me.numFilterLimit, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpLocks.SuspendLayout()
        CType(Me.picLoading, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lstLocks
        '
        Me.lstLocks.AllowColumnReorder = True
        Me.lstLocks.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.clmStatus, Me.clmDatabaseName, Me.clmObjectName, Me.clmIndexName, Me.clmLockType, Me.clmLockMode, Me.clmLockStatus, Me.clmLockOwnerType, Me.clmLockSpid, Me.clmBlockingProcessId, Me.clmWaitTime, Me.clmHostName, Me.clmProgramName, Me.clmLoginName, Me.clmLastCommand, Me.clmBlockingLastCommand})
        Me.lstLocks.ContextMenuStrip = Me.ctxLocks
        Me.lstLocks.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lstLocks.FullRowSelect = True
        Me.lstLocks.GridLines = True
        Me.lstLocks.Location = New System.Drawing.Point(3, 160)
        Me.lstLocks.Name = "lstLocks"
        Me.lstLocks.ShowItemToolTips = True
        Me.lstLocks.Size = New System.Drawing.Size(548, 148)
        Me.lstLocks.TabIndex = 0
        Me.lstLocks.UseCompatibleStateImageBehavior = False
        Me.lstLocks.View = System.Windows.Forms.View.Details
        '
        'clmStatus
        '
        Me.clmStatus.Name = "clmStatus"
        Me.clmStatus.Text = ""
        Me.clmStatus.Width = 0
        '
        'clmDatabaseName
        '
        Me.clmDatabaseName.Name = "clmDatabaseName"
        Me.clmDatabaseName.Text = "Locked Database"
        '
        'clmObjectName
        '
        Me.clmObjectName.Name = "clmObjectName"
        Me.clmObjectName.Text = "Locked Object"
        Me.clmObjectName.Width = 69
        '
        'clmIndexName
        '
        Me.clmIndexName.Name = "clmIndexName"
        Me.clmIndexName.Text = "Locked Index"
        Me.clmIndexName.Width = 97
        '
        'clmLockType
        '
        Me.clmLockType.Name = "clmLockType"
        Me.clmLockType.Text = "Lock Type"
        Me.clmLockType.Width = 57
        '
        'clmLockMode
        '
        Me.clmLockMode.Name = "clmLockMode"
        Me.clmLockMode.Text = "Lock Mode"
        Me.clmLockMode.Width = 66
        '
        'clmLockStatus
        '
        Me.clmLockStatus.Name = "clmLockStatus"
        Me.clmLockStatus.Text = "Lock Status"
        Me.clmLockStatus.Width = 84
        '
        'clmLockOwnerType
        '
        Me.clmLockOwnerType.Name = "clmLockOwnerType"
        Me.clmLockOwnerType.Text = "Lock Owner Type"
        Me.clmLockOwnerType.Width = 61
        '
        'clmLockSpid
        '
        Me.clmLockSpid.Name = "clmLockSpid"
        Me.clmLockSpid.Text = "Locking Process Id"
        '
        'clmBlockingProcessId
        '
        Me.clmBlockingProcessId.Name = "clmBlockingProcessId"
        Me.clmBlockingProcessId.Text = "Blocking Process Id"
        '
        'clmWaitTime
        '
        Me.clmWaitTime.Name = "clmWaitTime"
        Me.clmWaitTime.Text = "Wait Time (Sec)"
        '
        'clmHostName
        '
        Me.clmHostName.Name = "clmHostName"
        Me.clmHostName.Text = "Host Name"
        Me.clmHostName.Width = 80
        '
        'clmProgramName
        '
        Me.clmProgramName.Name = "clmProgramName"
        Me.clmProgramName.Text = "Program Name"
        Me.clmProgramName.Width = 80
        '
        'clmLoginName
        '
        Me.clmLoginName.Name = "clmLoginName"
        Me.clmLoginName.Text = "Login Name"
        Me.clmLoginName.Width = 80
        '
        'clmLastCommand
        '
        Me.clmLastCommand.Name = "clmLastCommand"
        Me.clmLastCommand.Text = "Process Last Command"
        Me.clmLastCommand.Width = 120
        '
        'clmBlockingLastCommand
        '
        Me.clmBlockingLastCommand.Name = "clmBlockingLastCommand"
        Me.clmBlockingLastCommand.Text = "Blocking Process Last Command"
        Me.clmBlockingLastCommand.Width = 120
        '
        'ctxLocks
        '
        Me.ctxLocks.BackColor = System.Drawing.SystemColors.Info
        Me.ctxLocks.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ctxKillProcess, Me.ctxKillBlockingProcess})
        Me.ctxLocks.Name = "ctxLocks"
        Me.ctxLocks.ShowImageMargin = False
        Me.ctxLocks.Size = New System.Drawing.Size(143, 48)
        '
        'ctxKillProcess
        '
        Me.ctxKillProcess.Name = "ctxKillProcess"
        Me.ctxKillProcess.Size = New System.Drawing.Size(142, 22)
        Me.ctxKillProcess.Text = "Kill Process"
        '
        'ctxKillBlockingProcess
        '
        Me.ctxKillBlockingProcess.Name = "ctxKillBlockingProcess"
        Me.ctxKillBlockingProcess.Size = New System.Drawing.Size(142, 22)
        Me.ctxKillBlockingProcess.Text = "Kill Blocking Process"
        '
        'grpFilter
        '
        Me.grpFilter.Controls.Add(Me.pnlFilterMode)
        Me.grpFilter.Controls.Add(Me.pnlFilterWait)
        Me.grpFilter.Controls.Add(Me.pnlFilterBlocking)
        Me.grpFilter.Controls.Add(Me.pnlFilterType)
        Me.grpFilter.Controls.Add(Me.pnlFilterLimit)
        Me.grpFilter.Cursor = System.Windows.Forms.Cursors.Hand
        Me.grpFilter.Dock = System.Windows.Forms.DockStyle.Top
        Me.grpFilter.Location = New System.Drawing.Point(3, 16)
        Me.grpFilter.Name = "grpFilter"
        Me.grpFilter.Size = New System.Drawing.Size(548, 144)
        Me.grpFilter.TabIndex = 2
        Me.grpFilter.TabStop = False
        Me.grpFilter.Text = "Filter Filter >>>"
        '
        'pnlFilterMode
        '
        Me.pnlFilterMode.Controls.Add(Me.cmbFilterMode)
        Me.pnlFilterMode.Controls.Add(Me.chkFilterMode)
        Me.pnlFilterMode.Cursor = System.Windows.Forms.Cursors.Default
        Me.pnlFilterMode.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlFilterMode.Location = New System.Drawing.Point(3, 112)
        Me.pnlFilterMode.Name = "pnlFilterMode"
        Me.pnlFilterMode.Size = New System.Drawing.Size(542, 24)
        Me.pnlFilterMode.TabIndex = 11
        '
        'cmbFilterMode
        '
        Me.cmbFilterMode.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbFilterMode.Enabled = False
        Me.cmbFilterMode.FormattingEnabled = True
        Me.cmbFilterMode.Items.AddRange(New Object() {"Sch_S", "Sch_M", "S", "U      ", "X      ", "IS       ", "IU       ", "IX     ", "SIU     ", "SIX        ", "UIX", "BU", "RangeS_S   ", "RangeS_U       ", "RangeI_N    ", "RangeI_S", "RangeI_U     ", "RangeI_X  ", "RangeX_S  ", "RangeX_U", "RangeX_X"})
        Me.cmbFilterMode.Location = New System.Drawing.Point(174, 2)
        Me.cmbFilterMode.Name = "cmbFilterMode"
        Me.cmbFilterMode.Size = New System.Drawing.Size(122, 21)
        Me.cmbFilterMode.TabIndex = 6
        '
        'chkFilterMode
        '
        Me.chkFilterMode.AutoSize = True
        Me.chkFilterMode.Location = New System.Drawing.Point(3, 4)
        Me.chkFilterMode.Name = "chkFilterMode"
        Me.chkFilterMode.Size = New System.Drawing.Size(165, 17)
        Me.chkFilterMode.TabIndex = 5
        Me.chkFilterMode.Text = "Show only locks in this mode:"
        Me.chkFilterMode.UseVisualStyleBackColor = True
        '
        'pnlFilterWait
        '
        Me.pnlFilterWait.Controls.Add(Me.lblFilterWaitSeconds)
        Me.pnlFilterWait.Controls.Add(Me.chkFilterWait)
        Me.pnlFilterWait.Controls.Add(Me.numFilterWait)
        Me.pnlFilterWait.Cursor = System.Windows.Forms.Cursors.Default
        Me.pnlFilterWait.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlFilterWait.Location = New System.Drawing.Point(3, 88)
        Me.pnlFilterWait.Name = "pnlFilterWait"
        Me.pnlFilterWait.Size = New System.Drawing.Size(542, 24)
        Me.pnlFilterWait.TabIndex = 10
        '
        'lblFilterWaitSeconds
        '
        Me.lblFilterWaitSeconds.AutoSize = True
        Me.lblFilterWaitSeconds.Location = New System.Drawing.Point(302, 5)
        Me.lblFilterWaitSeconds.Name = "lblFilterWaitSeconds"
        Me.lblFilterWaitSeconds.Size = New System.Drawing.Size(47, 13)
        Me.lblFilterWaitSeconds.TabIndex = 6
        Me.lblFilterWaitSeconds.Text = "seconds"
        '
        'chkFilterWait
        '
        Me.chkFilterWait.AutoSize = True
        Me.chkFilterWait.Location = New System.Drawing.Point(3, 4)
        Me.chkFilterWait.Name = "chkFilterWait"
        Me.chkFilterWait.Size = New System.Drawing.Size(224, 17)
        Me.chkFilterWait.TabIndex = 4
        Me.chkFilterWait.Text = "Show locks that are waiting for more than:"
        Me.chkFilterWait.UseVisualStyleBackColor = True
        '
        'numFilterWait
        '
        Me.numFilterWait.Enabled = False
        Me.numFilterWait.Location = New System.Drawing.Point(233, 2)
        Me.numFilterWait.Maximum = New Decimal(New Integer() {99999999, 0, 0, 0})
        Me.numFilterWait.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.numFilterWait.Name = "numFilterWait"
        Me.numFilterWait.Size = New System.Drawing.Size(63, 20)
        Me.numFilterWait.TabIndex = 5
        Me.numFilterWait.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.numFilterWait.Value = New Decimal(New Integer() {60, 0, 0, 0})
        '
        'pnlFilterBlocking
        '
        Me.pnlFilterBlocking.Controls.Add(Me.chkFilterBlocking)
        Me.pnlFilterBlocking.Cursor = System.Windows.Forms.Cursors.Default
        Me.pnlFilterBlocking.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlFilterBlocking.Location = New System.Drawing.Point(3, 64)
        Me.pnlFilterBlocking.Name = "pnlFilterBlocking"
        Me.pnlFilterBlocking.Size = New System.Drawing.Size(542, 24)
        Me.pnlFilterBlocking.TabIndex = 9
        '
        'chkFilterBlocking
        '
        Me.chkFilterBlocking.AutoSize = True
        Me.chkFilterBlocking.Location = New System.Drawing.Point(3, 4)
        Me.chkFilterBlocking.Name = "chkFilterBlocking"
        Me.chkFilterBlocking.Size = New System.Drawing.Size(243, 17)
        Me.chkFilterBlocking.TabIndex = 0
        Me.chkFilterBlocking.Text = "Show only locks that have a blocking process"
        Me.chkFilterBlocking.UseVisualStyleBackColor = True
        '
        'pnlFilterType
        '
        Me.pnlFilterType.Controls.Add(Me.cmbFilterType)
        Me.pnlFilterType.Controls.Add(Me.chkFilterType)
        Me.pnlFilterType.Cursor = System.Windows.Forms.Cursors.Default
        Me.pnlFilterType.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlFilterType.Location = New System.Drawing.Point(3, 40)
        Me.pnlFilterType.Name = "pnlFilterType"
        Me.pnlFilterType.Size = New System.Drawing.Size(542, 24)
        Me.pnlFilterType.TabIndex = 8
        '
        'cmbFilterType
        '
        Me.cmbFilterType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbFilterType.Enabled = False
        Me.cmbFilterType.FormattingEnabled = True
        Me.cmbFilterType.Items.AddRange(New Object() {"NULL", "Database", "File", "Index", "Table", "Page", "Key", "Extent", "RowID", "Application"})
        Me.cmbFilterType.Location = New System.Drawing.Point(164, 2)
        Me.cmbFilterType.Name = "cmbFilterType"
        Me.cmbFilterType.Size = New System.Drawing.Size(132, 21)
        Me.cmbFilterType.TabIndex = 4
        '
        'chkFilterType
        '
        Me.chkFilterType.AutoSize = True
        Me.chkFilterType.Location = New System.Drawing.Point(3, 4)
        Me.chkFilterType.Name = "chkFilterType"
        Me.chkFilterType.Size = New System.Drawing.Size(155, 17)
        Me.chkFilterType.TabIndex = 1
        Me.chkFilterType.Text = "Show only this type of lock:"
        Me.chkFilterType.UseVisualStyleBackColor = True
        '
        'pnlFilterLimit
        '
        Me.pnlFilterLimit.Controls.Add(Me.lblFilterLimitSuffix)
        Me.pnlFilterLimit.Controls.Add(Me.chkFilterLimit)
        Me.pnlFilterLimit.Controls.Add(Me.numFilterLimit)
        Me.pnlFilterLimit.Cursor = System.Windows.Forms.Cursors.Default
        Me.pnlFilterLimit.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlFilterLimit.Location = New System.Drawing.Point(3, 16)
        Me.pnlFilterLimit.Name = "pnlFilterLimit"
        Me.pnlFilterLimit.Size = New System.Drawing.Size(542, 24)
        Me.pnlFilterLimit.TabIndex = 17
        '
        'lblFilterLimitSuffix
        '
        Me.lblFilterLimitSuffix.AutoSize = True
        Me.lblFilterLimitSuffix.Location = New System.Drawing.Point(237, 5)
        Me.lblFilterLimitSuffix.Name = "lblFilterLimitSuffix"
        Me.lblFilterLimitSuffix.Size = New System.Drawing.Size(31, 13)
        Me.lblFilterLimitSuffix.TabIndex = 8
        Me.lblFilterLimitSuffix.Text = "items"
        '
        'chkFilterLimit
        '
        Me.chkFilterLimit.AutoSize = True
        Me.chkFilterLimit.Checked = True
        Me.chkFilterLimit.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkFilterLimit.Location = New System.Drawing.Point(3, 4)
        Me.chkFilterLimit.Name = "chkFilterLimit"
        Me.chkFilterLimit.Size = New System.Drawing.Size(172, 17)
        Me.chkFilterLimit.TabIndex = 6
        Me.chkFilterLimit.Text = "Limit the list items to show only:"
        Me.chkFilterLimit.UseVisualStyleBackColor = True
        '
        'numFilterLimit
        '
        Me.numFilterLimit.Location = New System.Drawing.Point(181, 3)
        Me.numFilterLimit.Maximum = New Decimal(New Integer() {9999, 0, 0, 0})
        Me.numFilterLimit.Name = "numFilterLimit"
        Me.numFilterLimit.Size = New System.Drawing.Size(50, 20)
        Me.numFilterLimit.TabIndex = 7
        Me.numFilterLimit.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.numFilterLimit.Value = New Decimal(New Integer() {100, 0, 0, 0})
        '
        'grpLocks
        '
        Me.grpLocks.Controls.Add(Me.picLoading)
        Me.grpLocks.Controls.Add(Me.lblPanelFloat)
        Me.grpLocks.Controls.Add(Me.lstLocks)
        Me.grpLocks.Controls.Add(Me.grpFilter)
        Me.grpLocks.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grpLocks.Location = New System.Drawing.Point(3, 3)
        Me.grpLocks.Name = "grpLocks"
        Me.grpLocks.Size = New System.Drawing.Size(554, 311)
        Me.grpLocks.TabIndex = 2
        Me.grpLocks.TabStop = False
        Me.grpLocks.Text = "Locks"
        '
        'picLoading
        '
        Me.picLoading.BackColor = System.Drawing.Color.Transparent
        Me.picLoading.Image = CType(resources.GetObject("picLoading.Image"), System.Drawing.Image)
        Me.picLoading.Location = New System.Drawing.Point(6, 184)
        Me.picLoading.Name = "picLoading"
        Me.picLoading.Size = New System.Drawing.Size(48, 48)
        Me.picLoading.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.picLoading.TabIndex = 25
        Me.picLoading.TabStop = False
        Me.picLoading.Visible = False
        '
        'lblPanelFloat
        '
        Me.lblPanelFloat.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblPanelFloat.BackColor = System.Drawing.Color.Transparent
        Me.lblPanelFloat.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lblPanelFloat.Image = CType(resources.GetObject("lblPanelFloat.Image"), System.Drawing.Image)
        Me.lblPanelFloat.Location = New System.Drawing.Point(547, 0)
        Me.lblPanelFloat.Name = "lblPanelFloat"
        Me.lblPanelFloat.Size = New System.Drawing.Size(7, 7)
        Me.lblPanelFloat.TabIndex = 24
        '
        'frmMgmCenterLocks
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Inherit
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(560, 317)
        Me.Controls.Add(Me.grpLocks)
        Me.DoubleBuffered = True
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmMgmCenterLocks"
        Me.Padding = New System.Windows.Forms.Padding(3)
        Me.TabText = "Locks"
        Me.Text = "Locks"
        Me.ctxLocks.ResumeLayout(False)
        Me.grpFilter.ResumeLayout(False)
        Me.pnlFilterMode.ResumeLayout(False)
        Me.pnlFilterMode.PerformLayout()
        Me.pnlFilterWait.ResumeLayout(False)
        Me.pnlFilterWait.PerformLayout()
        CType(Me.numFilterWait, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlFilterBlocking.ResumeLayout(False)
        Me.pnlFilterBlocking.PerformLayout()
        Me.pnlFilterType.ResumeLayout(False)
        Me.pnlFilterType.PerformLayout()
        Me.pnlFilterLimit.ResumeLayout(False)
        Me.pnlFilterLimit.PerformLayout()
        CType(Me.numFilterLimit, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpLocks.ResumeLayout(False)
        Me.grpLocks.PerformLayout()
        CType(Me.picLoading, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lstLocks As ListView
    Friend WithEvents clmStatus As System.Windows.Forms.ColumnHeader
    Friend WithEvents clmDatabaseName As System.Windows.Forms.ColumnHeader
    Friend WithEvents clmObjectName As System.Windows.Forms.ColumnHeader
    Friend WithEvents clmIndexName As System.Windows.Forms.ColumnHeader
    Friend WithEvents clmLockType As System.Windows.Forms.ColumnHeader
    Friend WithEvents clmLockMode As System.Windows.Forms.ColumnHeader
    Friend WithEvents clmLockStatus As System.Windows.Forms.ColumnHeader
    Friend WithEvents clmLockOwnerType As System.Windows.Forms.ColumnHeader
    Friend WithEvents clmLockSpid As System.Windows.Forms.ColumnHeader
    Friend WithEvents clmBlockingProcessId As System.Windows.Forms.ColumnHeader
    Friend WithEvents clmWaitTime As System.Windows.Forms.ColumnHeader
    Friend WithEvents clmHostName As System.Windows.Forms.ColumnHeader
    Friend WithEvents clmProgramName As System.Windows.Forms.ColumnHeader
    Friend WithEvents clmLoginName As System.Windows.Forms.ColumnHeader
    Friend WithEvents clmLastCommand As System.Windows.Forms.ColumnHeader
    Friend WithEvents clmBlockingLastCommand As System.Windows.Forms.ColumnHeader
    Friend WithEvents ctxLocks As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents ctxKillProcess As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ctxKillBlockingProcess As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tltLock As System.Windows.Forms.ToolTip
    Friend WithEvents grpLocks As System.Windows.Forms.GroupBox
    Friend WithEvents grpFilter As System.Windows.Forms.GroupBox
    Friend WithEvents pnlFilterBlocking As System.Windows.Forms.Panel
    Friend WithEvents chkFilterBlocking As System.Windows.Forms.CheckBox
    Friend WithEvents pnlFilterType As System.Windows.Forms.Panel
    Friend WithEvents cmbFilterType As System.Windows.Forms.ComboBox
    Friend WithEvents chkFilterType As System.Windows.Forms.CheckBox
    Friend WithEvents pnlFilterMode As System.Windows.Forms.Panel
    Friend WithEvents cmbFilterMode As System.Windows.Forms.ComboBox
    Friend WithEvents chkFilterMode As System.Windows.Forms.CheckBox
    Friend WithEvents pnlFilterWait As System.Windows.Forms.Panel
    Friend WithEvents lblFilterWaitSeconds As System.Windows.Forms.Label
    Friend WithEvents chkFilterWait As System.Windows.Forms.CheckBox
    Friend WithEvents numFilterWait As System.Windows.Forms.NumericUpDown
    Friend WithEvents pnlFilterLimit As System.Windows.Forms.Panel
    Friend WithEvents lblFilterLimitSuffix As System.Windows.Forms.Label
    Friend WithEvents chkFilterLimit As System.Windows.Forms.CheckBox
    Friend WithEvents numFilterLimit As System.Windows.Forms.NumericUpDown
    Friend WithEvents lblPanelFloat As System.Windows.Forms.Label
    Friend WithEvents picLoading As System.Windows.Forms.PictureBox
End Class
