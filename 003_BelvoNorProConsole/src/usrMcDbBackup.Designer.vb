<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class usrMcDbBackup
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
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(usrMcDbBackup))
        Me.grpBackup = New System.Windows.Forms.GroupBox
        Me.picLoading = New System.Windows.Forms.PictureBox
        Me.lstBackupList = New ListView
        Me.clmStatus = New System.Windows.Forms.ColumnHeader
        Me.clmDatabaseName = New System.Windows.Forms.ColumnHeader
        Me.clmBackupTime = New System.Windows.Forms.ColumnHeader
        Me.clmType = New System.Windows.Forms.ColumnHeader
        Me.clmBackupFile = New System.Windows.Forms.ColumnHeader
        Me.clmSize = New System.Windows.Forms.ColumnHeader
        Me.clmExpiration = New System.Windows.Forms.ColumnHeader
        Me.clmPosition = New System.Windows.Forms.ColumnHeader
        Me.clmBackupSetId = New System.Windows.Forms.ColumnHeader
        Me.clmMediaSetId = New System.Windows.Forms.ColumnHeader
        Me.clmDescription = New System.Windows.Forms.ColumnHeader
        Me.ContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.ctxCompression = New System.Windows.Forms.ToolStripMenuItem
        Me.ctxCompress = New System.Windows.Forms.ToolStripMenuItem
        Me.ctxDecompress = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator
        Me.ctxMove = New System.Windows.Forms.ToolStripMenuItem
        Me.ctxMoveFileAndHistory = New System.Windows.Forms.ToolStripMenuItem
        Me.ctxMoveHistoryOnly = New System.Windows.Forms.ToolStripMenuItem
        Me.ctxCopy = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator
        Me.ctxDelete = New System.Windows.Forms.ToolStripMenuItem
        Me.ctxDeletePhysical = New System.Windows.Forms.ToolStripMenuItem
        Me.ctxDeleteHistory = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator
        Me.ctxDeletePhysicalAndHistory = New System.Windows.Forms.ToolStripMenuItem
        Me.imglstZip = New System.Windows.Forms.ImageList(Me.components)
        Me.grpFilter = New System.Windows.Forms.GroupBox
        Me.pnlTypeFilter = New System.Windows.Forms.Panel
        Me.chkFilterType = New System.Windows.Forms.CheckBox
        Me.cmbFilterType = New System.Windows.Forms.ComboBox
        Me.pnlDateFilter = New System.Windows.Forms.Panel
        Me.dtmFilterDate = New System.Windows.Forms.DateTimePicker
        Me.chkFilterDate = New System.Windows.Forms.CheckBox
        Me.pnlLimitNumber = New System.Windows.Forms.Panel
        Me.chkFilterNumber = New System.Windows.Forms.CheckBox
        Me.numFilterNumber = New System.Windows.Forms.NumericUpDown
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.grpBackup.SuspendLayout()
        CType(Me.picLoading, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ContextMenuStrip1.SuspendLayout()
        Me.grpFilter.SuspendLayout()
        Me.pnlTypeFilter.SuspendLayout()
        Me.pnlDateFilter.SuspendLayout()
        Me.pnlLimitNumber.SuspendLayout()
        CType(Me.numFilterNumber, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'grpBackup
        '
        Me.grpBackup.Controls.Add(Me.picLoading)
        Me.grpBackup.Controls.Add(Me.lstBackupList)
        Me.grpBackup.Controls.Add(Me.grpFilter)
        Me.grpBackup.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grpBackup.Location = New System.Drawing.Point(0, 0)
        Me.grpBackup.Name = "grpBackup"
        Me.grpBackup.Size = New System.Drawing.Size(538, 310)
        Me.grpBackup.TabIndex = 3
        Me.grpBackup.TabStop = False
        Me.grpBackup.Text = "Database Backup History"
        '
        'picLoading
        '
        Me.picLoading.BackColor = System.Drawing.Color.Transparent
        Me.picLoading.Image = CType(resources.GetObject("picLoading.Image"), System.Drawing.Image)
        Me.picLoading.Location = New System.Drawing.Point(6, 138)
        Me.picLoading.Name = "picLoading"
        Me.picLoading.Size = New System.Drawing.Size(48, 48)
        Me.picLoading.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.picLoading.TabIndex = 19
        Me.picLoading.TabStop = False
        Me.picLoading.Visible = False
        '
        'lstBackupList
        '
        Me.lstBackupList.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.clmStatus, Me.clmDatabaseName, Me.clmBackupTime, Me.clmType, Me.clmBackupFile, Me.clmSize, Me.clmExpiration, Me.clmPosition, Me.clmBackupSetId, Me.clmMediaSetId, Me.clmDescription})
        Me.lstBackupList.ContextMenuStrip = Me.ContextMenuStrip1
        Me.lstBackupList.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lstBackupList.FullRowSelect = True
        Me.lstBackupList.GridLines = True
        Me.lstBackupList.Location = New System.Drawing.Point(3, 114)
        Me.lstBackupList.Name = "lstBackupList"
        Me.lstBackupList.Size = New System.Drawing.Size(532, 193)
        Me.lstBackupList.SmallImageList = Me.imglstZip
        Me.lstBackupList.TabIndex = 8
        Me.lstBackupList.UseCompatibleStateImageBehavior = False
        Me.lstBackupList.View = System.Windows.Forms.View.Details
        '
        'clmStatus
        '
        Me.clmStatus.Name = "clmStatus"
        Me.clmStatus.Text = ""
        Me.clmStatus.Width = 24
        '
        'clmDatabaseName
        '
        Me.clmDatabaseName.Name = "clmDatabaseName"
        Me.clmDatabaseName.Text = "Database Name"
        Me.clmDatabaseName.Width = 0
        '
        'clmBackupTime
        '
        Me.clmBackupTime.Name = "clmBackupTime"
        Me.clmBackupTime.Text = "Backup Time"
        Me.clmBackupTime.Width = 86
        '
        'clmType
        '
        Me.clmType.Name = "clmType"
        Me.clmType.Text = "Type"
        '
        'clmBackupFile
        '
        Me.clmBackupFile.Name = "clmBackupFile"
        Me.clmBackupFile.Text = "Backup File"
        Me.clmBackupFile.Width = 248
        '
        'clmSize
        '
        Me.clmSize.Name = "clmSize"
        Me.clmSize.Text = "Size"
        '
        'clmExpiration
        '
        Me.clmExpiration.Name = "clmExpiration"
        Me.clmExpiration.Text = "Expiration Date"
        Me.clmExpiration.Width = 0
        '
        'clmPosition
        '
        Me.clmPosition.Name = "clmPosition"
        Me.clmPosition.Text = "FilePosition"
        Me.clmPosition.Width = 0
        '
        'clmBackupSetId
        '
        Me.clmBackupSetId.Name = "clmBackupSetId"
        Me.clmBackupSetId.Text = "BackupSetId"
        Me.clmBackupSetId.Width = 0
        '
        'clmMediaSetId
        '
        Me.clmMediaSetId.Name = "clmMediaSetId"
        Me.clmMediaSetId.Text = "MediaSetId"
        Me.clmMediaSetId.Width = 0
        '
        'clmDescription
        '
        Me.clmDescription.Name = "clmDescription"
        Me.clmDescription.Text = "Description"
        Me.clmDescription.Width = 120
        '
        'ContextMenuStrip1
        '
        Me.ContextMenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ctxCompression, Me.ToolStripSeparator1, Me.ctxMove, Me.ctxCopy, Me.ToolStripSeparator2, Me.ctxDelete})
        Me.ContextMenuStrip1.Name = "ContextMenuStrip1"
        Me.ContextMenuStrip1.Size = New System.Drawing.Size(143, 104)
        '
        'ctxCompression
        '
        Me.ctxCompression.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ctxCompress, Me.ctxDecompress})
        Me.ctxCompression.Image = CType(resources.GetObject("ctxCompression.Image"), System.Drawing.Image)
        Me.ctxCompression.Name = "ctxCompression"
        Me.ctxCompression.Size = New System.Drawing.Size(142, 22)
        Me.ctxCompression.Text = "Compression"
        '
        'ctxCompress
        '
        Me.ctxCompress.Image = CType(resources.GetObject("ctxCompress.Image"), System.Drawing.Image)
        Me.ctxCompress.Name = "ctxCompress"
        Me.ctxCompress.Size = New System.Drawing.Size(164, 22)
        Me.ctxCompress.Text = "Compress File(s)"
        '
        'ctxDecompress
        '
        Me.ctxDecompress.Image = CType(resources.GetObject("ctxDecompress.Image"), System.Drawing.Image)
        Me.ctxDecompress.Name = "ctxDecompress"
        Me.ctxDecompress.Size = New System.Drawing.Size(164, 22)
        Me.ctxDecompress.Text = "Decompress File(s)"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(139, 6)
        '
        'ctxMove
        '
        Me.ctxMove.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ctxMoveFileAndHistory, Me.ctxMoveHistoryOnly})
        Me.ctxMove.Image = CType(resources.GetObject("ctxMove.Image"), System.Drawing.Image)
        Me.ctxMove.Name = "ctxMove"
        Me.ctxMove.Size = New System.Drawing.Size(142, 22)
        Me.ctxMove.Text = "Move To..."
        '
        'ctxMoveFileAndHistory
        '
        Me.ctxMoveFileAndHistory.Image = CType(resources.GetObject("ctxMoveFileAndHistory.Image"), System.Drawing.Image)
        Me.ctxMoveFileAndHistory.Name = "ctxMoveFileAndHistory"
        Me.ctxMoveFileAndHistory.Size = New System.Drawing.Size(207, 22)
        Me.ctxMoveFileAndHistory.Text = "Move Backup File && History"
        '
        'ctxMoveHistoryOnly
        '
        Me.ctxMoveHistoryOnly.Image = CType(resources.GetObject("ctxMoveHistoryOnly.Image"), System.Drawing.Image)
        Me.ctxMoveHistoryOnly.Name = "ctxMoveHistoryOnly"
        Me.ctxMoveHistoryOnly.Size = New System.Drawing.Size(207, 22)
        Me.ctxMoveHistoryOnly.Text = "Redirect Backup File History"
        '
        'ctxCopy
        '
        Me.ctxCopy.Image = CType(resources.GetObject("ctxCopy.Image"), System.Drawing.Image)
        Me.ctxCopy.Name = "ctxCopy"
        Me.ctxCopy.Size = New System.Drawing.Size(142, 22)
        Me.ctxCopy.Text = "Copy To..."
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(139, 6)
        '
        'ctxDelete
        '
        Me.ctxDelete.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ctxDeletePhysical, Me.ctxDeleteHistory, Me.ToolStripSeparator3, Me.ctxDeletePhysicalAndHistory})
        Me.ctxDelete.Image = CType(resources.GetObject("ctxDelete.Image"), System.Drawing.Image)
        Me.ctxDelete.Name = "ctxDelete"
        Me.ctxDelete.Size = New System.Drawing.Size(142, 22)
        Me.ctxDelete.Text = "Delete Backup"
        '
        'ctxDeletePhysical
        '
        Me.ctxDeletePhysical.Image = CType(resources.GetObject("ctxDeletePhysical.Image"), System.Drawing.Image)
        Me.ctxDeletePhysical.Name = "ctxDeletePhysical"
        Me.ctxDeletePhysical.Size = New System.Drawing.Size(215, 22)
        Me.ctxDeletePhysical.Text = "Physical File"
        '
        'ctxDeleteHistory
        '
        Me.ctxDeleteHistory.Image = CType(resources.GetObject("ctxDeleteHistory.Image"), System.Drawing.Image)
        Me.ctxDeleteHistory.Name = "ctxDeleteHistory"
        Me.ctxDeleteHistory.Size = New System.Drawing.Size(215, 22)
        Me.ctxDeleteHistory.Text = "Backup History"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(212, 6)
        '
        'ctxDeletePhysicalAndHistory
        '
        Me.ctxDeletePhysicalAndHistory.Image = CType(resources.GetObject("ctxDeletePhysicalAndHistory.Image"), System.Drawing.Image)
        Me.ctxDeletePhysicalAndHistory.Name = "ctxDeletePhysicalAndHistory"
        Me.ctxDeletePhysicalAndHistory.Size = New System.Drawing.Size(215, 22)
        Me.ctxDeletePhysicalAndHistory.Text = "Physical File && Backup History"
        '
        'imglstZip
        '
        Me.imglstZip.ImageStream = CType(resources.GetObject("imglstZip.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.imglstZip.TransparentColor = System.Drawing.Color.Transparent
        Me.imglstZip.Images.SetKeyName(0, "NotZipped")
        Me.imglstZip.Images.SetKeyName(1, "Zipped")
        '
        'grpFilter
        '
        Me.grpFilter.Controls.Add(Me.pnlTypeFilter)
        Me.grpFilter.Controls.Add(Me.pnlDateFilter)
        Me.grpFilter.Controls.Add(Me.pnlLimitNumber)
        Me.grpFilter.Cursor = System.Windows.Forms.Cursors.Hand
        Me.grpFilter.Dock = System.Windows.Forms.DockStyle.Top
        Me.grpFilter.Location = New System.Drawing.Point(3, 17)
        Me.grpFilter.Name = "grpFilter"
        Me.grpFilter.Size = New System.Drawing.Size(532, 97)
        Me.grpFilter.TabIndex = 18
        Me.grpFilter.TabStop = False
        Me.grpFilter.Text = "Backup History Filter >>>"
        '
        'pnlTypeFilter
        '
        Me.pnlTypeFilter.Controls.Add(Me.chkFilterType)
        Me.pnlTypeFilter.Controls.Add(Me.cmbFilterType)
        Me.pnlTypeFilter.Cursor = System.Windows.Forms.Cursors.Default
        Me.pnlTypeFilter.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlTypeFilter.Location = New System.Drawing.Point(3, 65)
        Me.pnlTypeFilter.Name = "pnlTypeFilter"
        Me.pnlTypeFilter.Size = New System.Drawing.Size(526, 24)
        Me.pnlTypeFilter.TabIndex = 17
        '
        'chkFilterType
        '
        Me.chkFilterType.AutoSize = True
        Me.chkFilterType.Checked = My.MySettings.Default.DatabaseBackupHistoryFilterTypeEnabled
        Me.chkFilterType.DataBindings.Add(New System.Windows.Forms.Binding("Checked", My.MySettings.Default, "DatabaseBackupHistoryFilterTypeEnabled", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.chkFilterType.Location = New System.Drawing.Point(3, 3)
        Me.chkFilterType.Name = "chkFilterType"
        Me.chkFilterType.Size = New System.Drawing.Size(176, 17)
        Me.chkFilterType.TabIndex = 11
        Me.chkFilterType.Text = "Show only backup files of type:"
        Me.chkFilterType.UseVisualStyleBackColor = True
        '
        'cmbFilterType
        '
        Me.cmbFilterType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbFilterType.Enabled = False
        Me.cmbFilterType.FormattingEnabled = True
        Me.cmbFilterType.Items.AddRange(New Object() {"DATA", "LOG", "DIFFERENTIAL"})
        Me.cmbFilterType.Location = New System.Drawing.Point(185, 1)
        Me.cmbFilterType.Name = "cmbFilterType"
        Me.cmbFilterType.Size = New System.Drawing.Size(99, 21)
        Me.cmbFilterType.TabIndex = 10
        '
        'pnlDateFilter
        '
        Me.pnlDateFilter.Controls.Add(Me.dtmFilterDate)
        Me.pnlDateFilter.Controls.Add(Me.chkFilterDate)
        Me.pnlDateFilter.Cursor = System.Windows.Forms.Cursors.Default
        Me.pnlDateFilter.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlDateFilter.Location = New System.Drawing.Point(3, 41)
        Me.pnlDateFilter.Name = "pnlDateFilter"
        Me.pnlDateFilter.Size = New System.Drawing.Size(526, 24)
        Me.pnlDateFilter.TabIndex = 16
        '
        'dtmFilterDate
        '
        Me.dtmFilterDate.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dtmFilterDate.Location = New System.Drawing.Point(185, 0)
        Me.dtmFilterDate.Name = "dtmFilterDate"
        Me.dtmFilterDate.Size = New System.Drawing.Size(99, 21)
        Me.dtmFilterDate.TabIndex = 5
        '
        'chkFilterDate
        '
        Me.chkFilterDate.AutoSize = True
        Me.chkFilterDate.Checked = My.MySettings.Default.DatabaseBackupHistoryFilterDateEnabled
        Me.chkFilterDate.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkFilterDate.DataBindings.Add(New System.Windows.Forms.Binding("Checked", My.MySettings.Default, "DatabaseBackupHistoryFilterDateEnabled", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.chkFilterDate.Location = New System.Drawing.Point(3, 3)
        Me.chkFilterDate.Name = "chkFilterDate"
        Me.chkFilterDate.Size = New System.Drawing.Size(173, 17)
        Me.chkFilterDate.TabIndex = 4
        Me.chkFilterDate.Text = "Show backup files newer than:"
        Me.chkFilterDate.UseVisualStyleBackColor = True
        '
        'pnlLimitNumber
        '
        Me.pnlLimitNumber.Controls.Add(Me.chkFilterNumber)
        Me.pnlLimitNumber.Controls.Add(Me.numFilterNumber)
        Me.pnlLimitNumber.Cursor = System.Windows.Forms.Cursors.Default
        Me.pnlLimitNumber.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlLimitNumber.Location = New System.Drawing.Point(3, 17)
        Me.pnlLimitNumber.Name = "pnlLimitNumber"
        Me.pnlLimitNumber.Size = New System.Drawing.Size(526, 24)
        Me.pnlLimitNumber.TabIndex = 15
        '
        'chkFilterNumber
        '
        Me.chkFilterNumber.AutoSize = True
        Me.chkFilterNumber.Checked = My.MySettings.Default.DatabaseBackupHistoryFilterNumberChecked
        Me.chkFilterNumber.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkFilterNumber.DataBindings.Add(New System.Windows.Forms.Binding("Checked", My.MySettings.Default, "DatabaseBackupHistoryFilterNumberChecked", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.chkFilterNumber.Location = New System.Drawing.Point(3, 1)
        Me.chkFilterNumber.Name = "chkFilterNumber"
        Me.chkFilterNumber.Size = New System.Drawing.Size(178, 17)
        Me.chkFilterNumber.TabIndex = 6
        Me.chkFilterNumber.Text = "Limit the list items to show only:"
        Me.chkFilterNumber.UseVisualStyleBackColor = True
        '
        'numFilterNumber
        '
        Me.numFilterNumber.DataBindings.Add(New System.Windows.Forms.Binding("Value", My.MySettings.Default, "DatabaseBackupHistoryFilterNumber", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.numFilterNumber.Location = New System.Drawing.Point(185, 1)
        Me.numFilterNumber.Name = "numFilterNumber"
        Me.numFilterNumber.Size = New System.Drawing.Size(50, 21)
        Me.numFilterNumber.TabIndex = 7
        Me.numFilterNumber.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.numFilterNumber.Value = My.MySettings.Default.DatabaseBackupHistoryFilterNumber
        '
        'usrMcDbBackup
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Inherit
        Me.BackColor = System.Drawing.Color.White
        Me.Controls.Add(Me.grpBackup)
        Me.DoubleBuffered = True
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.Name = "usrMcDbBackup"
        Me.Size = New System.Drawing.Size(538, 310)
        Me.grpBackup.ResumeLayout(False)
        Me.grpBackup.PerformLayout()
        CType(Me.picLoading, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ContextMenuStrip1.ResumeLayout(False)
        Me.grpFilter.ResumeLayout(False)
        Me.pnlTypeFilter.ResumeLayout(False)
        Me.pnlTypeFilter.PerformLayout()
        Me.pnlDateFilter.ResumeLayout(False)
        Me.pnlDateFilter.PerformLayout()
        Me.pnlLimitNumber.ResumeLayout(False)
        Me.pnlLimitNumber.PerformLayout()
        CType(Me.numFilterNumber, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents grpBackup As System.Windows.Forms.GroupBox
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents dtmFilterDate As System.Windows.Forms.DateTimePicker
    Friend WithEvents chkFilterDate As System.Windows.Forms.CheckBox
    Friend WithEvents lstBackupList As ListView
    Friend WithEvents clmStatus As System.Windows.Forms.ColumnHeader
    Friend WithEvents clmDatabaseName As System.Windows.Forms.ColumnHeader
    Friend WithEvents clmBackupTime As System.Windows.Forms.ColumnHeader
    Friend WithEvents clmType As System.Windows.Forms.ColumnHeader
    Friend WithEvents clmBackupFile As System.Windows.Forms.ColumnHeader
    Friend WithEvents clmSize As System.Windows.Forms.ColumnHeader
    Friend WithEvents clmExpiration As System.Windows.Forms.ColumnHeader
    Friend WithEvents clmPosition As System.Windows.Forms.ColumnHeader
    Friend WithEvents clmBackupSetId As System.Windows.Forms.ColumnHeader
    Friend WithEvents clmMediaSetId As System.Windows.Forms.ColumnHeader
    Friend WithEvents imglstZip As System.Windows.Forms.ImageList
    Friend WithEvents ContextMenuStrip1 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents ctxDelete As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ctxDeletePhysical As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ctxDeletePhysicalAndHistory As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ctxCompression As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ctxCompress As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ctxDecompress As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ctxMove As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ctxCopy As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ctxDeleteHistory As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ctxMoveFileAndHistory As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ctxMoveHistoryOnly As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents chkFilterNumber As System.Windows.Forms.CheckBox
    Friend WithEvents numFilterNumber As System.Windows.Forms.NumericUpDown
    Friend WithEvents chkFilterType As System.Windows.Forms.CheckBox
    Friend WithEvents cmbFilterType As System.Windows.Forms.ComboBox
    Friend WithEvents pnlTypeFilter As System.Windows.Forms.Panel
    Friend WithEvents pnlDateFilter As System.Windows.Forms.Panel
    Friend WithEvents pnlLimitNumber As System.Windows.Forms.Panel
    Friend WithEvents grpFilter As System.Windows.Forms.GroupBox
    Friend WithEvents clmDescription As System.Windows.Forms.ColumnHeader
    Friend WithEvents picLoading As System.Windows.Forms.PictureBox

End Class
