<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMgmCenterDatabase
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMgmCenterDatabase))
        Me.pnlDockPanel = New WeifenLuo.WinFormsUI.Docking.DockPanel
        Me.pnlDockPanel.Theme = New DockPanelTheme.PlainTheme()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip
        Me.mnuOptions = New System.Windows.Forms.ToolStripDropDownButton
        Me.mnuSaveLayout = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuLoadLayout = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator7 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuRestoreLayoutDefault = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator6 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuRefresh = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuPanels = New System.Windows.Forms.ToolStripDropDownButton
        Me.mnuSummary = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuAlerts = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuProperties = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuFiles = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuConnections = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuBackupHistory = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuLocks = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuIndexes = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator
        Me.ToolStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlDockPanel
        '
        Me.pnlDockPanel.ActiveAutoHideContent = Nothing
        Me.pnlDockPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlDockPanel.DocumentStyle = WeifenLuo.WinFormsUI.Docking.DocumentStyle.DockingWindow
        Me.pnlDockPanel.Font = New System.Drawing.Font("Tahoma", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.World)
        Me.pnlDockPanel.Location = New System.Drawing.Point(0, 25)
        Me.pnlDockPanel.Name = "pnlDockPanel"
        Me.pnlDockPanel.Size = New System.Drawing.Size(767, 420)
        Me.pnlDockPanel.TabIndex = 5
        '
        'ToolStrip1
        '
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuOptions, Me.ToolStripSeparator6, Me.mnuRefresh, Me.ToolStripSeparator1, Me.mnuPanels, Me.ToolStripSeparator2})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Size = New System.Drawing.Size(767, 25)
        Me.ToolStrip1.TabIndex = 6
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'mnuOptions
        '
        Me.mnuOptions.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuSaveLayout, Me.mnuLoadLayout, Me.ToolStripSeparator7, Me.mnuRestoreLayoutDefault})
        Me.mnuOptions.Image = CType(resources.GetObject("mnuOptions.Image"), System.Drawing.Image)
        Me.mnuOptions.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.mnuOptions.Name = "mnuOptions"
        Me.mnuOptions.Size = New System.Drawing.Size(73, 22)
        Me.mnuOptions.Text = "Options"
        '
        'mnuSaveLayout
        '
        Me.mnuSaveLayout.Image = CType(resources.GetObject("mnuSaveLayout.Image"), System.Drawing.Image)
        Me.mnuSaveLayout.Name = "mnuSaveLayout"
        Me.mnuSaveLayout.Size = New System.Drawing.Size(186, 22)
        Me.mnuSaveLayout.Text = "Save Current Layout"
        '
        'mnuLoadLayout
        '
        Me.mnuLoadLayout.Image = CType(resources.GetObject("mnuLoadLayout.Image"), System.Drawing.Image)
        Me.mnuLoadLayout.Name = "mnuLoadLayout"
        Me.mnuLoadLayout.Size = New System.Drawing.Size(186, 22)
        Me.mnuLoadLayout.Text = "Load Saved Layout"
        '
        'ToolStripSeparator7
        '
        Me.ToolStripSeparator7.Name = "ToolStripSeparator7"
        Me.ToolStripSeparator7.Size = New System.Drawing.Size(183, 6)
        '
        'mnuRestoreLayoutDefault
        '
        Me.mnuRestoreLayoutDefault.Image = CType(resources.GetObject("mnuRestoreLayoutDefault.Image"), System.Drawing.Image)
        Me.mnuRestoreLayoutDefault.Name = "mnuRestoreLayoutDefault"
        Me.mnuRestoreLayoutDefault.Size = New System.Drawing.Size(186, 22)
        Me.mnuRestoreLayoutDefault.Text = "Restore Default Layout"
        '
        'ToolStripSeparator6
        '
        Me.ToolStripSeparator6.Name = "ToolStripSeparator6"
        Me.ToolStripSeparator6.Size = New System.Drawing.Size(6, 25)
        '
        'mnuRefresh
        '
        Me.mnuRefresh.Image = CType(resources.GetObject("mnuRefresh.Image"), System.Drawing.Image)
        Me.mnuRefresh.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.mnuRefresh.Name = "mnuRefresh"
        Me.mnuRefresh.Size = New System.Drawing.Size(65, 22)
        Me.mnuRefresh.Text = "Refresh"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(6, 25)
        '
        'mnuPanels
        '
        Me.mnuPanels.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.mnuPanels.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuSummary, Me.mnuAlerts, Me.mnuProperties, Me.mnuFiles, Me.mnuConnections, Me.mnuBackupHistory, Me.mnuLocks, Me.mnuIndexes})
        Me.mnuPanels.Image = CType(resources.GetObject("mnuPanels.Image"), System.Drawing.Image)
        Me.mnuPanels.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.mnuPanels.Name = "mnuPanels"
        Me.mnuPanels.Size = New System.Drawing.Size(67, 22)
        Me.mnuPanels.Text = "Panels"
        '
        'mnuSummary
        '
        Me.mnuSummary.Image = CType(resources.GetObject("mnuSummary.Image"), System.Drawing.Image)
        Me.mnuSummary.Name = "mnuSummary"
        Me.mnuSummary.Size = New System.Drawing.Size(173, 22)
        Me.mnuSummary.Text = "Database Summary"
        '
        'mnuAlerts
        '
        Me.mnuAlerts.Image = CType(resources.GetObject("mnuAlerts.Image"), System.Drawing.Image)
        Me.mnuAlerts.Name = "mnuAlerts"
        Me.mnuAlerts.Size = New System.Drawing.Size(173, 22)
        Me.mnuAlerts.Text = "Active Alerts"
        '
        'mnuProperties
        '
        Me.mnuProperties.Image = CType(resources.GetObject("mnuProperties.Image"), System.Drawing.Image)
        Me.mnuProperties.Name = "mnuProperties"
        Me.mnuProperties.Size = New System.Drawing.Size(173, 22)
        Me.mnuProperties.Text = "Database Properties"
        '
        'mnuFiles
        '
        Me.mnuFiles.Image = CType(resources.GetObject("mnuFiles.Image"), System.Drawing.Image)
        Me.mnuFiles.Name = "mnuFiles"
        Me.mnuFiles.Size = New System.Drawing.Size(173, 22)
        Me.mnuFiles.Text = "Database Files"
        '
        'mnuConnections
        '
        Me.mnuConnections.Image = CType(resources.GetObject("mnuConnections.Image"), System.Drawing.Image)
        Me.mnuConnections.Name = "mnuConnections"
        Me.mnuConnections.Size = New System.Drawing.Size(173, 22)
        Me.mnuConnections.Text = "Current Connections"
        '
        'mnuBackupHistory
        '
        Me.mnuBackupHistory.Image = CType(resources.GetObject("mnuBackupHistory.Image"), System.Drawing.Image)
        Me.mnuBackupHistory.Name = "mnuBackupHistory"
        Me.mnuBackupHistory.Size = New System.Drawing.Size(173, 22)
        Me.mnuBackupHistory.Text = "Backup History"
        '
        'mnuLocks
        '
        Me.mnuLocks.Image = CType(resources.GetObject("mnuLocks.Image"), System.Drawing.Image)
        Me.mnuLocks.Name = "mnuLocks"
        Me.mnuLocks.Size = New System.Drawing.Size(173, 22)
        Me.mnuLocks.Text = "Locks"
        '
        'mnuIndexes
        '
        Me.mnuIndexes.Image = CType(resources.GetObject("mnuIndexes.Image"), System.Drawing.Image)
        Me.mnuIndexes.Name = "mnuIndexes"
        Me.mnuIndexes.Size = New System.Drawing.Size(173, 22)
        Me.mnuIndexes.Text = "Database Indexes"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(6, 25)
        '
        'frmMgmCenterDatabase
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Inherit
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(767, 445)
        Me.Controls.Add(Me.pnlDockPanel)
        Me.Controls.Add(Me.ToolStrip1)
        Me.DoubleBuffered = True
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmMgmCenterDatabase"
        Me.Text = "Database Management Center"
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents pnlDockPanel As WeifenLuo.WinFormsUI.Docking.DockPanel
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents mnuOptions As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents mnuSaveLayout As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuLoadLayout As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator7 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuRestoreLayoutDefault As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator6 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuRefresh As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuPanels As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuAlerts As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuProperties As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuFiles As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuConnections As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuBackupHistory As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuLocks As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuIndexes As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuSummary As System.Windows.Forms.ToolStripMenuItem
End Class
