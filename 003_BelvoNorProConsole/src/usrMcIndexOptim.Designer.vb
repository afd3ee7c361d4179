<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class usrMcIndexOptim
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(usrMcIndexOptim))
        Me.grpFilter = New System.Windows.Forms.GroupBox()
        Me.pnlFilterBlocking = New System.Windows.Forms.Panel()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.numPageLimit = New System.Windows.Forms.NumericUpDown()
        Me.chkLimitToPages = New System.Windows.Forms.CheckBox()
        Me.pnlFilterType = New System.Windows.Forms.Panel()
        Me.chkScanDensidyLimit = New System.Windows.Forms.CheckBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.numScanDensityLimit = New System.Windows.Forms.NumericUpDown()
        Me.pnlFilterLimit = New System.Windows.Forms.Panel()
        Me.lblFilterLimitSuffix = New System.Windows.Forms.Label()
        Me.chkLogicalDefragLimit = New System.Windows.Forms.CheckBox()
        Me.numLogicalLimit = New System.Windows.Forms.NumericUpDown()
        Me.pnlLimitNumber = New System.Windows.Forms.Panel()
        Me.chkFilterNumber = New System.Windows.Forms.CheckBox()
        Me.numFilterNumber = New System.Windows.Forms.NumericUpDown()
        Me.grpIndexes = New System.Windows.Forms.GroupBox()
        Me.picLoading = New System.Windows.Forms.PictureBox()
        Me.lstIndexes = New ListView()
        Me.clmStatus = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.clmServerName = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.clmDatabaseName = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.clmTableName = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.clmIndexName = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.clmIndexId = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.clmIsClustered = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.clmIndexFillFactor = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.clmScanDensity = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.clmPages = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.clmLogicalFragmentation = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.clmExtentFragmentation = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.ctxDefragIndexes = New System.Windows.Forms.ToolStripMenuItem()
        Me.ctxRebuildIndexes = New System.Windows.Forms.ToolStripMenuItem()
        Me.clmTableSchema = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.grpFilter.SuspendLayout()
        Me.pnlFilterBlocking.SuspendLayout()
        CType(Me.numPageLimit, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlFilterType.SuspendLayout()
        CType(Me.numScanDensityLimit, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlFilterLimit.SuspendLayout()
        CType(Me.numLogicalLimit, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlLimitNumber.SuspendLayout()
        CType(Me.numFilterNumber, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpIndexes.SuspendLayout()
        CType(Me.picLoading, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ContextMenuStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'grpFilter
        '
        Me.grpFilter.Controls.Add(Me.pnlFilterBlocking)
        Me.grpFilter.Controls.Add(Me.pnlFilterType)
        Me.grpFilter.Controls.Add(Me.pnlFilterLimit)
        Me.grpFilter.Controls.Add(Me.pnlLimitNumber)
        Me.grpFilter.Cursor = System.Windows.Forms.Cursors.Hand
        Me.grpFilter.Dock = System.Windows.Forms.DockStyle.Top
        Me.grpFilter.Location = New System.Drawing.Point(3, 16)
        Me.grpFilter.Name = "grpFilter"
        Me.grpFilter.Size = New System.Drawing.Size(595, 115)
        Me.grpFilter.TabIndex = 14
        Me.grpFilter.TabStop = False
        Me.grpFilter.Text = "Filter Filter >>>"
        '
        'pnlFilterBlocking
        '
        Me.pnlFilterBlocking.Controls.Add(Me.Label2)
        Me.pnlFilterBlocking.Controls.Add(Me.numPageLimit)
        Me.pnlFilterBlocking.Controls.Add(Me.chkLimitToPages)
        Me.pnlFilterBlocking.Cursor = System.Windows.Forms.Cursors.Default
        Me.pnlFilterBlocking.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlFilterBlocking.Location = New System.Drawing.Point(3, 88)
        Me.pnlFilterBlocking.Name = "pnlFilterBlocking"
        Me.pnlFilterBlocking.Size = New System.Drawing.Size(589, 24)
        Me.pnlFilterBlocking.TabIndex = 9
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.Label2.Location = New System.Drawing.Point(259, 4)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(31, 13)
        Me.Label2.TabIndex = 11
        Me.Label2.Text = "items"
        '
        'numPageLimit
        '
        Me.numPageLimit.Location = New System.Drawing.Point(203, 2)
        Me.numPageLimit.Maximum = New Decimal(New Integer() {99999, 0, 0, 0})
        Me.numPageLimit.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.numPageLimit.Name = "numPageLimit"
        Me.numPageLimit.Size = New System.Drawing.Size(50, 20)
        Me.numPageLimit.TabIndex = 11
        Me.numPageLimit.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.numPageLimit.Value = New Decimal(New Integer() {100, 0, 0, 0})
        '
        'chkLimitToPages
        '
        Me.chkLimitToPages.AutoSize = True
        Me.chkLimitToPages.Location = New System.Drawing.Point(3, 3)
        Me.chkLimitToPages.Name = "chkLimitToPages"
        Me.chkLimitToPages.Size = New System.Drawing.Size(191, 17)
        Me.chkLimitToPages.TabIndex = 9
        Me.chkLimitToPages.Text = "Show number of pages higher than"
        Me.chkLimitToPages.UseVisualStyleBackColor = True
        '
        'pnlFilterType
        '
        Me.pnlFilterType.Controls.Add(Me.chkScanDensidyLimit)
        Me.pnlFilterType.Controls.Add(Me.Label1)
        Me.pnlFilterType.Controls.Add(Me.numScanDensityLimit)
        Me.pnlFilterType.Cursor = System.Windows.Forms.Cursors.Default
        Me.pnlFilterType.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlFilterType.Location = New System.Drawing.Point(3, 64)
        Me.pnlFilterType.Name = "pnlFilterType"
        Me.pnlFilterType.Size = New System.Drawing.Size(589, 24)
        Me.pnlFilterType.TabIndex = 8
        '
        'chkScanDensidyLimit
        '
        Me.chkScanDensidyLimit.AutoSize = True
        Me.chkScanDensidyLimit.Location = New System.Drawing.Point(3, 5)
        Me.chkScanDensidyLimit.Name = "chkScanDensidyLimit"
        Me.chkScanDensidyLimit.Size = New System.Drawing.Size(189, 17)
        Me.chkScanDensidyLimit.TabIndex = 9
        Me.chkScanDensidyLimit.Text = "Show only scan density lower than"
        Me.chkScanDensidyLimit.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.Label1.Location = New System.Drawing.Point(259, 6)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(15, 13)
        Me.Label1.TabIndex = 10
        Me.Label1.Text = "%"
        '
        'numScanDensityLimit
        '
        Me.numScanDensityLimit.Location = New System.Drawing.Point(203, 2)
        Me.numScanDensityLimit.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.numScanDensityLimit.Name = "numScanDensityLimit"
        Me.numScanDensityLimit.Size = New System.Drawing.Size(50, 20)
        Me.numScanDensityLimit.TabIndex = 9
        Me.numScanDensityLimit.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.numScanDensityLimit.Value = New Decimal(New Integer() {100, 0, 0, 0})
        '
        'pnlFilterLimit
        '
        Me.pnlFilterLimit.Controls.Add(Me.lblFilterLimitSuffix)
        Me.pnlFilterLimit.Controls.Add(Me.chkLogicalDefragLimit)
        Me.pnlFilterLimit.Controls.Add(Me.numLogicalLimit)
        Me.pnlFilterLimit.Cursor = System.Windows.Forms.Cursors.Default
        Me.pnlFilterLimit.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlFilterLimit.Location = New System.Drawing.Point(3, 40)
        Me.pnlFilterLimit.Name = "pnlFilterLimit"
        Me.pnlFilterLimit.Size = New System.Drawing.Size(589, 24)
        Me.pnlFilterLimit.TabIndex = 17
        '
        'lblFilterLimitSuffix
        '
        Me.lblFilterLimitSuffix.AutoSize = True
        Me.lblFilterLimitSuffix.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.lblFilterLimitSuffix.Location = New System.Drawing.Point(259, 5)
        Me.lblFilterLimitSuffix.Name = "lblFilterLimitSuffix"
        Me.lblFilterLimitSuffix.Size = New System.Drawing.Size(15, 13)
        Me.lblFilterLimitSuffix.TabIndex = 8
        Me.lblFilterLimitSuffix.Text = "%"
        '
        'chkLogicalDefragLimit
        '
        Me.chkLogicalDefragLimit.AutoSize = True
        Me.chkLogicalDefragLimit.Location = New System.Drawing.Point(3, 4)
        Me.chkLogicalDefragLimit.Name = "chkLogicalDefragLimit"
        Me.chkLogicalDefragLimit.Size = New System.Drawing.Size(194, 17)
        Me.chkLogicalDefragLimit.TabIndex = 6
        Me.chkLogicalDefragLimit.Text = "Show only logical derag higher than"
        Me.chkLogicalDefragLimit.UseVisualStyleBackColor = True
        '
        'numLogicalLimit
        '
        Me.numLogicalLimit.Location = New System.Drawing.Point(203, 3)
        Me.numLogicalLimit.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.numLogicalLimit.Name = "numLogicalLimit"
        Me.numLogicalLimit.Size = New System.Drawing.Size(50, 20)
        Me.numLogicalLimit.TabIndex = 7
        Me.numLogicalLimit.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.numLogicalLimit.Value = New Decimal(New Integer() {100, 0, 0, 0})
        '
        'pnlLimitNumber
        '
        Me.pnlLimitNumber.Controls.Add(Me.chkFilterNumber)
        Me.pnlLimitNumber.Controls.Add(Me.numFilterNumber)
        Me.pnlLimitNumber.Cursor = System.Windows.Forms.Cursors.Default
        Me.pnlLimitNumber.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlLimitNumber.Location = New System.Drawing.Point(3, 16)
        Me.pnlLimitNumber.Name = "pnlLimitNumber"
        Me.pnlLimitNumber.Size = New System.Drawing.Size(589, 24)
        Me.pnlLimitNumber.TabIndex = 18
        '
        'chkFilterNumber
        '
        Me.chkFilterNumber.AutoSize = True
        Me.chkFilterNumber.Checked = My.MySettings.Default.DatabaseBackupHistoryFilterNumberChecked
        Me.chkFilterNumber.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkFilterNumber.DataBindings.Add(New System.Windows.Forms.Binding("Checked", My.MySettings.Default, "DatabaseBackupHistoryFilterNumberChecked", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.chkFilterNumber.Location = New System.Drawing.Point(3, 3)
        Me.chkFilterNumber.Name = "chkFilterNumber"
        Me.chkFilterNumber.Size = New System.Drawing.Size(172, 17)
        Me.chkFilterNumber.TabIndex = 6
        Me.chkFilterNumber.Text = "Limit the list items to show only:"
        Me.chkFilterNumber.UseVisualStyleBackColor = True
        '
        'numFilterNumber
        '
        Me.numFilterNumber.DataBindings.Add(New System.Windows.Forms.Binding("Value", My.MySettings.Default, "DatabaseBackupHistoryFilterNumber", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.numFilterNumber.Location = New System.Drawing.Point(203, 2)
        Me.numFilterNumber.Name = "numFilterNumber"
        Me.numFilterNumber.Size = New System.Drawing.Size(50, 20)
        Me.numFilterNumber.TabIndex = 7
        Me.numFilterNumber.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.numFilterNumber.Value = My.MySettings.Default.DatabaseBackupHistoryFilterNumber
        '
        'grpIndexes
        '
        Me.grpIndexes.Controls.Add(Me.picLoading)
        Me.grpIndexes.Controls.Add(Me.lstIndexes)
        Me.grpIndexes.Controls.Add(Me.grpFilter)
        Me.grpIndexes.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grpIndexes.Location = New System.Drawing.Point(0, 0)
        Me.grpIndexes.Name = "grpIndexes"
        Me.grpIndexes.Size = New System.Drawing.Size(601, 405)
        Me.grpIndexes.TabIndex = 15
        Me.grpIndexes.TabStop = False
        Me.grpIndexes.Text = "Database Indexes"
        '
        'picLoading
        '
        Me.picLoading.BackColor = System.Drawing.Color.Transparent
        Me.picLoading.Image = CType(resources.GetObject("picLoading.Image"), System.Drawing.Image)
        Me.picLoading.Location = New System.Drawing.Point(6, 156)
        Me.picLoading.Name = "picLoading"
        Me.picLoading.Size = New System.Drawing.Size(48, 48)
        Me.picLoading.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.picLoading.TabIndex = 15
        Me.picLoading.TabStop = False
        Me.picLoading.Visible = False
        '
        'lstIndexes
        '
        Me.lstIndexes.AllowColumnReorder = True
        Me.lstIndexes.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.clmStatus, Me.clmServerName, Me.clmDatabaseName, Me.clmTableSchema, Me.clmTableName, Me.clmIndexName, Me.clmIndexId, Me.clmIsClustered, Me.clmIndexFillFactor, Me.clmScanDensity, Me.clmPages, Me.clmLogicalFragmentation, Me.clmExtentFragmentation})
        Me.lstIndexes.ContextMenuStrip = Me.ContextMenuStrip1
        Me.lstIndexes.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lstIndexes.FullRowSelect = True
        Me.lstIndexes.GridLines = True
        Me.lstIndexes.Location = New System.Drawing.Point(3, 131)
        Me.lstIndexes.Name = "lstIndexes"
        Me.lstIndexes.Size = New System.Drawing.Size(595, 271)
        Me.lstIndexes.TabIndex = 13
        Me.lstIndexes.UseCompatibleStateImageBehavior = False
        Me.lstIndexes.View = System.Windows.Forms.View.Details
        '
        'clmStatus
        '
        Me.clmStatus.Name = "clmStatus"
        Me.clmStatus.Text = ""
        Me.clmStatus.Width = 0
        '
        'clmServerName
        '
        Me.clmServerName.Name = "clmServerName"
        Me.clmServerName.Text = "Server Name"
        '
        'clmDatabaseName
        '
        Me.clmDatabaseName.Name = "clmDatabaseName"
        Me.clmDatabaseName.Text = "Database Name"
        '
        'clmTableName
        '
        Me.clmTableName.Name = "clmTableName"
        Me.clmTableName.Text = "Table Name"
        '
        'clmIndexName
        '
        Me.clmIndexName.Name = "clmIndexName"
        Me.clmIndexName.Text = "Index Name"
        '
        'clmIndexId
        '
        Me.clmIndexId.Name = "clmIndexId"
        Me.clmIndexId.Text = "Index Id"
        '
        'clmIsClustered
        '
        Me.clmIsClustered.Name = "clmIsClustered"
        Me.clmIsClustered.Text = "Clustered"
        '
        'clmIndexFillFactor
        '
        Me.clmIndexFillFactor.Name = "clmIndexFillFactor"
        Me.clmIndexFillFactor.Text = "Fill Factor"
        '
        'clmScanDensity
        '
        Me.clmScanDensity.Name = "clmScanDensity"
        Me.clmScanDensity.Text = "Scan Density"
        '
        'clmPages
        '
        Me.clmPages.Name = "clmPages"
        Me.clmPages.Text = "Pages"
        '
        'clmLogicalFragmentation
        '
        Me.clmLogicalFragmentation.Name = "clmLogicalFragmentation"
        Me.clmLogicalFragmentation.Text = "Logical Fragmentation"
        '
        'clmExtentFragmentation
        '
        Me.clmExtentFragmentation.Name = "clmExtentFragmentation"
        Me.clmExtentFragmentation.Text = "Extent Fragmentation"
        '
        'ContextMenuStrip1
        '
        Me.ContextMenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ctxDefragIndexes, Me.ctxRebuildIndexes})
        Me.ContextMenuStrip1.Name = "ContextMenuStrip1"
        Me.ContextMenuStrip1.Size = New System.Drawing.Size(193, 48)
        '
        'ctxDefragIndexes
        '
        Me.ctxDefragIndexes.Image = CType(resources.GetObject("ctxDefragIndexes.Image"), System.Drawing.Image)
        Me.ctxDefragIndexes.Name = "ctxDefragIndexes"
        Me.ctxDefragIndexes.Size = New System.Drawing.Size(192, 22)
        Me.ctxDefragIndexes.Text = "Defrag selected indexes"
        '
        'ctxRebuildIndexes
        '
        Me.ctxRebuildIndexes.Image = CType(resources.GetObject("ctxRebuildIndexes.Image"), System.Drawing.Image)
        Me.ctxRebuildIndexes.Name = "ctxRebuildIndexes"
        Me.ctxRebuildIndexes.Size = New System.Drawing.Size(192, 22)
        Me.ctxRebuildIndexes.Text = "Rebuild selected indexes"
        '
        'clmTableSchema
        '
        Me.clmTableSchema.Name = "clmTableSchema"
        Me.clmTableSchema.Text = "Schema"
        '
        'usrMcIndexOptim
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.Controls.Add(Me.grpIndexes)
        Me.DoubleBuffered = True
        Me.Name = "usrMcIndexOptim"
        Me.Size = New System.Drawing.Size(601, 405)
        Me.grpFilter.ResumeLayout(False)
        Me.pnlFilterBlocking.ResumeLayout(False)
        Me.pnlFilterBlocking.PerformLayout()
        CType(Me.numPageLimit, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlFilterType.ResumeLayout(False)
        Me.pnlFilterType.PerformLayout()
        CType(Me.numScanDensityLimit, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlFilterLimit.ResumeLayout(False)
        Me.pnlFilterLimit.PerformLayout()
        CType(Me.numLogicalLimit, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlLimitNumber.ResumeLayout(False)
        Me.pnlLimitNumber.PerformLayout()
        CType(Me.numFilterNumber, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpIndexes.ResumeLayout(False)
        Me.grpIndexes.PerformLayout()
        CType(Me.picLoading, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ContextMenuStrip1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lstIndexes As ListView
    Friend WithEvents grpFilter As System.Windows.Forms.GroupBox
    Friend WithEvents pnlFilterLimit As System.Windows.Forms.Panel
    Friend WithEvents lblFilterLimitSuffix As System.Windows.Forms.Label
    Friend WithEvents chkLogicalDefragLimit As System.Windows.Forms.CheckBox
    Friend WithEvents numLogicalLimit As System.Windows.Forms.NumericUpDown
    Friend WithEvents pnlFilterBlocking As System.Windows.Forms.Panel
    Friend WithEvents pnlFilterType As System.Windows.Forms.Panel
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents chkLimitToPages As System.Windows.Forms.CheckBox
    Friend WithEvents numScanDensityLimit As System.Windows.Forms.NumericUpDown
    Friend WithEvents chkScanDensidyLimit As System.Windows.Forms.CheckBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents numPageLimit As System.Windows.Forms.NumericUpDown
    Friend WithEvents grpIndexes As System.Windows.Forms.GroupBox
    Friend WithEvents ContextMenuStrip1 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents ctxDefragIndexes As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ctxRebuildIndexes As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents picLoading As System.Windows.Forms.PictureBox
    Friend WithEvents pnlLimitNumber As System.Windows.Forms.Panel
    Friend WithEvents chkFilterNumber As System.Windows.Forms.CheckBox
    Friend WithEvents numFilterNumber As System.Windows.Forms.NumericUpDown
    Friend WithEvents clmStatus As System.Windows.Forms.ColumnHeader
    Friend WithEvents clmServerName As System.Windows.Forms.ColumnHeader
    Friend WithEvents clmDatabaseName As System.Windows.Forms.ColumnHeader
    Friend WithEvents clmTableName As System.Windows.Forms.ColumnHeader
    Friend WithEvents clmIndexName As System.Windows.Forms.ColumnHeader
    Friend WithEvents clmIndexId As System.Windows.Forms.ColumnHeader
    Friend WithEvents clmScanDensity As System.Windows.Forms.ColumnHeader
    Friend WithEvents clmPages As System.Windows.Forms.ColumnHeader
    Friend WithEvents clmLogicalFragmentation As System.Windows.Forms.ColumnHeader
    Friend WithEvents clmIsClustered As System.Windows.Forms.ColumnHeader
    Friend WithEvents clmExtentFragmentation As System.Windows.Forms.ColumnHeader
    Friend WithEvents clmIndexFillFactor As System.Windows.Forms.ColumnHeader
    Friend WithEvents clmTableSchema As System.Windows.Forms.ColumnHeader
End Class
