<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class usrMcAlerts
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(usrMcAlerts))
        Me.ctxDismiss = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.ctxCopyToClipboard = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.ctxDismissAlerts = New System.Windows.Forms.ToolStripMenuItem()
        Me.imgStat = New System.Windows.Forms.ImageList(Me.components)
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.grpActiveAlerts = New System.Windows.Forms.GroupBox()
        Me.picLoading = New System.Windows.Forms.PictureBox()
        Me.lstAlerts = New ListView()
        Me.clmStatus = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.clmId = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.clmStartDate = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.clmCategory = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.clmDescription = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.grpFilter = New System.Windows.Forms.GroupBox()
        Me.pnlFilterDatabases = New System.Windows.Forms.Panel()
        Me.chkFilterDatabases = New System.Windows.Forms.CheckBox()
        Me.pnlFilterCategory = New System.Windows.Forms.Panel()
        Me.chkFilterCategory = New System.Windows.Forms.CheckBox()
        Me.cmbFilterCategory = New System.Windows.Forms.ComboBox()
        Me.pnlFilterSeverity = New System.Windows.Forms.Panel()
        Me.chkFilterSeverity = New System.Windows.Forms.CheckBox()
        Me.cmbFilterSeverity = New System.Windows.Forms.ComboBox()
        Me.pnlFilterLimit = New System.Windows.Forms.Panel()
        Me.chkFilterLimit = New System.Windows.Forms.CheckBox()
        Me.numFilterLimit = New System.Windows.Forms.NumericUpDown()
        Me.clmServerName = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.clmDatabaseName = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ctxDismiss.SuspendLayout()
        Me.grpActiveAlerts.SuspendLayout()
        CType(Me.picLoading, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpFilter.SuspendLayout()
        Me.pnlFilterDatabases.SuspendLayout()
        Me.pnlFilterCategory.SuspendLayout()
        Me.pnlFilterSeverity.SuspendLayout()
        Me.pnlFilterLimit.SuspendLayout()
        CType(Me.numFilterLimit, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'ctxDismiss
        '
        Me.ctxDismiss.BackColor = System.Drawing.SystemColors.Info
        Me.ctxDismiss.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ctxCopyToClipboard, Me.ToolStripSeparator1, Me.ctxDismissAlerts})
        Me.ctxDismiss.Name = "ctxDismiss"
        Me.ctxDismiss.ShowImageMargin = False
        Me.ctxDismiss.Size = New System.Drawing.Size(165, 54)
        '
        'ctxCopyToClipboard
        '
        Me.ctxCopyToClipboard.Name = "ctxCopyToClipboard"
        Me.ctxCopyToClipboard.Size = New System.Drawing.Size(164, 22)
        Me.ctxCopyToClipboard.Text = "Copy to clipboard"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(161, 6)
        '
        'ctxDismissAlerts
        '
        Me.ctxDismissAlerts.Name = "ctxDismissAlerts"
        Me.ctxDismissAlerts.Size = New System.Drawing.Size(164, 22)
        Me.ctxDismissAlerts.Text = "Dismiss selected alert(s)"
        '
        'imgStat
        '
        Me.imgStat.ImageStream = CType(resources.GetObject("imgStat.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.imgStat.TransparentColor = System.Drawing.Color.Transparent
        Me.imgStat.Images.SetKeyName(0, "")
        Me.imgStat.Images.SetKeyName(1, "")
        Me.imgStat.Images.SetKeyName(2, "")
        Me.imgStat.Images.SetKeyName(3, "")
        '
        'grpActiveAlerts
        '
        Me.grpActiveAlerts.Controls.Add(Me.picLoading)
        Me.grpActiveAlerts.Controls.Add(Me.lstAlerts)
        Me.grpActiveAlerts.Controls.Add(Me.grpFilter)
        Me.grpActiveAlerts.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grpActiveAlerts.Location = New System.Drawing.Point(0, 0)
        Me.grpActiveAlerts.Name = "grpActiveAlerts"
        Me.grpActiveAlerts.Size = New System.Drawing.Size(502, 315)
        Me.grpActiveAlerts.TabIndex = 14
        Me.grpActiveAlerts.TabStop = False
        Me.grpActiveAlerts.Text = "Active Alerts"
        '
        'picLoading
        '
        Me.picLoading.BackColor = System.Drawing.Color.Transparent
        Me.picLoading.Image = CType(resources.GetObject("picLoading.Image"), System.Drawing.Image)
        Me.picLoading.Location = New System.Drawing.Point(6, 157)
        Me.picLoading.Name = "picLoading"
        Me.picLoading.Size = New System.Drawing.Size(48, 48)
        Me.picLoading.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.picLoading.TabIndex = 14
        Me.picLoading.TabStop = False
        Me.picLoading.Visible = False
        '
        'lstAlerts
        '
        Me.lstAlerts.AllowColumnReorder = True
        Me.lstAlerts.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.clmStatus, Me.clmId, Me.clmServerName, Me.clmDatabaseName, Me.clmStartDate, Me.clmCategory, Me.clmDescription})
        Me.lstAlerts.ContextMenuStrip = Me.ctxDismiss
        Me.lstAlerts.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lstAlerts.FullRowSelect = True
        Me.lstAlerts.GridLines = True
        Me.lstAlerts.Location = New System.Drawing.Point(3, 133)
        Me.lstAlerts.Name = "lstAlerts"
        Me.lstAlerts.Size = New System.Drawing.Size(496, 179)
        Me.lstAlerts.SmallImageList = Me.imgStat
        Me.lstAlerts.StateImageList = Me.imgStat
        Me.lstAlerts.TabIndex = 12
        Me.lstAlerts.UseCompatibleStateImageBehavior = False
        Me.lstAlerts.View = System.Windows.Forms.View.Details
        '
        'clmStatus
        '
        Me.clmStatus.Text = ""
        Me.clmStatus.Width = 21
        '
        'clmId
        '
        Me.clmId.Text = "Alert ID"
        Me.clmId.Width = 0
        '
        'clmStartDate
        '
        Me.clmStartDate.Text = "Start Date"
        Me.clmStartDate.Width = 91
        '
        'clmCategory
        '
        Me.clmCategory.Text = "Category"
        Me.clmCategory.Width = 103
        '
        'clmDescription
        '
        Me.clmDescription.Text = "Description"
        Me.clmDescription.Width = 174
        '
        'grpFilter
        '
        Me.grpFilter.Controls.Add(Me.pnlFilterDatabases)
        Me.grpFilter.Controls.Add(Me.pnlFilterCategory)
        Me.grpFilter.Controls.Add(Me.pnlFilterSeverity)
        Me.grpFilter.Controls.Add(Me.pnlFilterLimit)
        Me.grpFilter.Cursor = System.Windows.Forms.Cursors.Hand
        Me.grpFilter.Dock = System.Windows.Forms.DockStyle.Top
        Me.grpFilter.Location = New System.Drawing.Point(3, 17)
        Me.grpFilter.Name = "grpFilter"
        Me.grpFilter.Size = New System.Drawing.Size(496, 116)
        Me.grpFilter.TabIndex = 13
        Me.grpFilter.TabStop = False
        Me.grpFilter.Text = "Active Alerts Filter >>>"
        '
        'pnlFilterDatabases
        '
        Me.pnlFilterDatabases.Controls.Add(Me.chkFilterDatabases)
        Me.pnlFilterDatabases.Cursor = System.Windows.Forms.Cursors.Default
        Me.pnlFilterDatabases.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlFilterDatabases.Location = New System.Drawing.Point(3, 89)
        Me.pnlFilterDatabases.Name = "pnlFilterDatabases"
        Me.pnlFilterDatabases.Size = New System.Drawing.Size(490, 24)
        Me.pnlFilterDatabases.TabIndex = 20
        '
        'chkFilterDatabases
        '
        Me.chkFilterDatabases.AutoSize = True
        Me.chkFilterDatabases.Checked = My.MySettings.Default.AlertsShowAllDbs
        Me.chkFilterDatabases.DataBindings.Add(New System.Windows.Forms.Binding("Checked", My.MySettings.Default, "AlertsShowAllDbs", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.chkFilterDatabases.Location = New System.Drawing.Point(3, 3)
        Me.chkFilterDatabases.Name = "chkFilterDatabases"
        Me.chkFilterDatabases.Size = New System.Drawing.Size(267, 17)
        Me.chkFilterDatabases.TabIndex = 11
        Me.chkFilterDatabases.Text = "Show alerts from all databases (on related server)"
        Me.chkFilterDatabases.UseVisualStyleBackColor = True
        '
        'pnlFilterCategory
        '
        Me.pnlFilterCategory.Controls.Add(Me.chkFilterCategory)
        Me.pnlFilterCategory.Controls.Add(Me.cmbFilterCategory)
        Me.pnlFilterCategory.Cursor = System.Windows.Forms.Cursors.Default
        Me.pnlFilterCategory.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlFilterCategory.Location = New System.Drawing.Point(3, 65)
        Me.pnlFilterCategory.Name = "pnlFilterCategory"
        Me.pnlFilterCategory.Size = New System.Drawing.Size(490, 24)
        Me.pnlFilterCategory.TabIndex = 19
        '
        'chkFilterCategory
        '
        Me.chkFilterCategory.AutoSize = True
        Me.chkFilterCategory.Location = New System.Drawing.Point(3, 3)
        Me.chkFilterCategory.Name = "chkFilterCategory"
        Me.chkFilterCategory.Size = New System.Drawing.Size(180, 17)
        Me.chkFilterCategory.TabIndex = 11
        Me.chkFilterCategory.Text = "Show only alerts from category:"
        Me.chkFilterCategory.UseVisualStyleBackColor = True
        '
        'cmbFilterCategory
        '
        Me.cmbFilterCategory.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbFilterCategory.Enabled = False
        Me.cmbFilterCategory.FormattingEnabled = True
        Me.cmbFilterCategory.Items.AddRange(New Object() {"DATA", "LOG", "DIFFERENTIAL"})
        Me.cmbFilterCategory.Location = New System.Drawing.Point(189, 1)
        Me.cmbFilterCategory.Name = "cmbFilterCategory"
        Me.cmbFilterCategory.Size = New System.Drawing.Size(195, 21)
        Me.cmbFilterCategory.TabIndex = 10
        '
        'pnlFilterSeverity
        '
        Me.pnlFilterSeverity.Controls.Add(Me.chkFilterSeverity)
        Me.pnlFilterSeverity.Controls.Add(Me.cmbFilterSeverity)
        Me.pnlFilterSeverity.Cursor = System.Windows.Forms.Cursors.Default
        Me.pnlFilterSeverity.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlFilterSeverity.Location = New System.Drawing.Point(3, 41)
        Me.pnlFilterSeverity.Name = "pnlFilterSeverity"
        Me.pnlFilterSeverity.Size = New System.Drawing.Size(490, 24)
        Me.pnlFilterSeverity.TabIndex = 18
        '
        'chkFilterSeverity
        '
        Me.chkFilterSeverity.AutoSize = True
        Me.chkFilterSeverity.Location = New System.Drawing.Point(3, 3)
        Me.chkFilterSeverity.Name = "chkFilterSeverity"
        Me.chkFilterSeverity.Size = New System.Drawing.Size(174, 17)
        Me.chkFilterSeverity.TabIndex = 11
        Me.chkFilterSeverity.Text = "Show only alerts with severity:"
        Me.chkFilterSeverity.UseVisualStyleBackColor = True
        '
        'cmbFilterSeverity
        '
        Me.cmbFilterSeverity.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbFilterSeverity.Enabled = False
        Me.cmbFilterSeverity.FormattingEnabled = True
        Me.cmbFilterSeverity.Items.AddRange(New Object() {"DATA", "LOG", "DIFFERENTIAL"})
        Me.cmbFilterSeverity.Location = New System.Drawing.Point(189, 1)
        Me.cmbFilterSeverity.Name = "cmbFilterSeverity"
        Me.cmbFilterSeverity.Size = New System.Drawing.Size(99, 21)
        Me.cmbFilterSeverity.TabIndex = 10
        '
        'pnlFilterLimit
        '
        Me.pnlFilterLimit.Controls.Add(Me.chkFilterLimit)
        Me.pnlFilterLimit.Controls.Add(Me.numFilterLimit)
        Me.pnlFilterLimit.Cursor = System.Windows.Forms.Cursors.Default
        Me.pnlFilterLimit.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlFilterLimit.Location = New System.Drawing.Point(3, 17)
        Me.pnlFilterLimit.Name = "pnlFilterLimit"
        Me.pnlFilterLimit.Size = New System.Drawing.Size(490, 24)
        Me.pnlFilterLimit.TabIndex = 16
        '
        'chkFilterLimit
        '
        Me.chkFilterLimit.AutoSize = True
        Me.chkFilterLimit.Checked = My.MySettings.Default.AlertsLimitNumChecked
        Me.chkFilterLimit.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkFilterLimit.DataBindings.Add(New System.Windows.Forms.Binding("Checked", My.MySettings.Default, "AlertsLimitNumChecked", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.chkFilterLimit.Location = New System.Drawing.Point(3, 2)
        Me.chkFilterLimit.Name = "chkFilterLimit"
        Me.chkFilterLimit.Size = New System.Drawing.Size(178, 17)
        Me.chkFilterLimit.TabIndex = 6
        Me.chkFilterLimit.Text = "Limit the list items to show only:"
        Me.chkFilterLimit.UseVisualStyleBackColor = True
        '
        'numFilterLimit
        '
        Me.numFilterLimit.DataBindings.Add(New System.Windows.Forms.Binding("Value", My.MySettings.Default, "AlertsLimitNumValue", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.numFilterLimit.Location = New System.Drawing.Point(189, 2)
        Me.numFilterLimit.Maximum = New Decimal(New Integer() {9999, 0, 0, 0})
        Me.numFilterLimit.Name = "numFilterLimit"
        Me.numFilterLimit.Size = New System.Drawing.Size(50, 21)
        Me.numFilterLimit.TabIndex = 7
        Me.numFilterLimit.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.numFilterLimit.Value = My.MySettings.Default.AlertsLimitNumValue
        '
        'clmServerName
        '
        Me.clmServerName.Text = "Server Name"
        '
        'clmDatabaseName
        '
        Me.clmDatabaseName.Text = "Database Name"
        '
        'usrMcAlerts
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Inherit
        Me.BackColor = System.Drawing.Color.White
        Me.Controls.Add(Me.grpActiveAlerts)
        Me.DoubleBuffered = True
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.Name = "usrMcAlerts"
        Me.Size = New System.Drawing.Size(502, 315)
        Me.ctxDismiss.ResumeLayout(False)
        Me.grpActiveAlerts.ResumeLayout(False)
        Me.grpActiveAlerts.PerformLayout()
        CType(Me.picLoading, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpFilter.ResumeLayout(False)
        Me.pnlFilterDatabases.ResumeLayout(False)
        Me.pnlFilterDatabases.PerformLayout()
        Me.pnlFilterCategory.ResumeLayout(False)
        Me.pnlFilterCategory.PerformLayout()
        Me.pnlFilterSeverity.ResumeLayout(False)
        Me.pnlFilterSeverity.PerformLayout()
        Me.pnlFilterLimit.ResumeLayout(False)
        Me.pnlFilterLimit.PerformLayout()
        CType(Me.numFilterLimit, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents imgStat As System.Windows.Forms.ImageList
    Friend WithEvents ctxDismiss As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents ctxDismissAlerts As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents lstAlerts As ListView
    Friend WithEvents clmStatus As System.Windows.Forms.ColumnHeader
    Friend WithEvents clmId As System.Windows.Forms.ColumnHeader
    Friend WithEvents clmStartDate As System.Windows.Forms.ColumnHeader
    Friend WithEvents clmCategory As System.Windows.Forms.ColumnHeader
    Friend WithEvents clmDescription As System.Windows.Forms.ColumnHeader
    Friend WithEvents grpActiveAlerts As System.Windows.Forms.GroupBox
    Friend WithEvents grpFilter As System.Windows.Forms.GroupBox
    Friend WithEvents pnlFilterLimit As System.Windows.Forms.Panel
    Friend WithEvents chkFilterLimit As System.Windows.Forms.CheckBox
    Friend WithEvents numFilterLimit As System.Windows.Forms.NumericUpDown
    Friend WithEvents pnlFilterSeverity As System.Windows.Forms.Panel
    Friend WithEvents chkFilterSeverity As System.Windows.Forms.CheckBox
    Friend WithEvents cmbFilterSeverity As System.Windows.Forms.ComboBox
    Friend WithEvents pnlFilterDatabases As System.Windows.Forms.Panel
    Friend WithEvents chkFilterDatabases As System.Windows.Forms.CheckBox
    Friend WithEvents pnlFilterCategory As System.Windows.Forms.Panel
    Friend WithEvents chkFilterCategory As System.Windows.Forms.CheckBox
    Friend WithEvents cmbFilterCategory As System.Windows.Forms.ComboBox
    Friend WithEvents ctxCopyToClipboard As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents picLoading As System.Windows.Forms.PictureBox
    Friend WithEvents clmServerName As System.Windows.Forms.ColumnHeader
    Friend WithEvents clmDatabaseName As System.Windows.Forms.ColumnHeader

End Class
