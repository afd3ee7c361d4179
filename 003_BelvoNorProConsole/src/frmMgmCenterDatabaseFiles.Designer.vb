<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMgmCenterDatabaseFiles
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
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMgmCenterDatabaseFiles))
        Me.lstFiles = New ListView
        Me.clmStatus = New System.Windows.Forms.ColumnHeader
        Me.clmType = New System.Windows.Forms.ColumnHeader
        Me.clmLogicalName = New System.Windows.Forms.ColumnHeader
        Me.clmPhysicalFile = New System.Windows.Forms.ColumnHeader
        Me.clmSize = New System.Windows.Forms.ColumnHeader
        Me.clmFileGroup = New System.Windows.Forms.ColumnHeader
        Me.ContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.ctxMoveDatabaseFile = New System.Windows.Forms.ToolStripMenuItem
        Me.pnlFiles = New System.Windows.Forms.Panel
        Me.lblDescription = New System.Windows.Forms.Label
        Me.lnkShrink = New System.Windows.Forms.LinkLabel
        Me.usrDbSize = New BelvoNor.Pro.Console.usrDbSizeGraph
        Me.lblTotalSize = New System.Windows.Forms.Label
        Me.lblTotalSizeTitle = New System.Windows.Forms.Label
        Me.grpDatabaseFiles = New System.Windows.Forms.GroupBox
        Me.picLoading = New System.Windows.Forms.PictureBox
        Me.lblPanelFloat = New System.Windows.Forms.Label
        Me.ContextMenuStrip1.SuspendLayout()
        Me.pnlFiles.SuspendLayout()
        Me.grpDatabaseFiles.SuspendLayout()
        CType(Me.picLoading, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lstFiles
        '
        Me.lstFiles.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.clmStatus, Me.clmType, Me.clmLogicalName, Me.clmPhysicalFile, Me.clmSize, Me.clmFileGroup})
        Me.lstFiles.ContextMenuStrip = Me.ContextMenuStrip1
        Me.lstFiles.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lstFiles.FullRowSelect = True
        Me.lstFiles.GridLines = True
        Me.lstFiles.Location = New System.Drawing.Point(189, 16)
        Me.lstFiles.MultiSelect = False
        Me.lstFiles.Name = "lstFiles"
        Me.lstFiles.Size = New System.Drawing.Size(379, 109)
        Me.lstFiles.TabIndex = 11
        Me.lstFiles.UseCompatibleStateImageBehavior = False
        Me.lstFiles.View = System.Windows.Forms.View.Details
        '
        'clmStatus
        '
        Me.clmStatus.Text = ""
        Me.clmStatus.Width = 2
        '
        'clmType
        '
        Me.clmType.Text = "Type"
        Me.clmType.Width = 55
        '
        'clmLogicalName
        '
        Me.clmLogicalName.Text = "Logical Name"
        Me.clmLogicalName.Width = 70
        '
        'clmPhysicalFile
        '
        Me.clmPhysicalFile.Text = "Physical Database File"
        Me.clmPhysicalFile.Width = 91
        '
        'clmSize
        '
        Me.clmSize.Text = "File Size"
        Me.clmSize.Width = 68
        '
        'clmFileGroup
        '
        Me.clmFileGroup.Text = "File Group Name"
        Me.clmFileGroup.Width = 77
        '
        'ContextMenuStrip1
        '
        Me.ContextMenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ctxMoveDatabaseFile})
        Me.ContextMenuStrip1.Name = "ContextMenuStrip1"
        Me.ContextMenuStrip1.Size = New System.Drawing.Size(169, 26)
        '
        'ctxMoveDatabaseFile
        '
        Me.ctxMoveDatabaseFile.Image = CType(resources.GetObject("ctxMoveDatabaseFile.Image"), System.Drawing.Image)
        Me.ctxMoveDatabaseFile.Name = "ctxMoveDatabaseFile"
        Me.ctxMoveDatabaseFile.Size = New System.Drawing.Size(168, 22)
        Me.ctxMoveDatabaseFile.Text = "Move Database File"
        '
        'pnlFiles
        '
        Me.pnlFiles.Controls.Add(Me.lblDescription)
        Me.pnlFiles.Controls.Add(Me.lnkShrink)
        Me.pnlFiles.Controls.Add(Me.usrDbSize)
        Me.pnlFiles.Controls.Add(Me.lblTotalSize)
        Me.pnlFiles.Controls.Add(Me.lblTotalSizeTitle)
        Me.pnlFiles.Dock = System.Windows.Forms.DockStyle.Left
        Me.pnlFiles.Location = New System.Drawing.Point(3, 16)
        Me.pnlFiles.Name = "pnlFiles"
        Me.pnlFiles.Size = New System.Drawing.Size(186, 109)
        Me.pnlFiles.TabIndex = 12
        '
        'lblDescription
        '
        Me.lblDescription.AutoSize = True
        Me.lblDescription.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.lblDescription.ForeColor = System.Drawing.Color.DarkGray
        Me.lblDescription.Location = New System.Drawing.Point(14, 20)
        Me.lblDescription.Name = "lblDescription"
        Me.lblDescription.Size = New System.Drawing.Size(38, 26)
        Me.lblDescription.TabIndex = 12
        Me.lblDescription.Text = "DATA:" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "LOG:"
        Me.lblDescription.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lnkShrink
        '
        Me.lnkShrink.AutoSize = True
        Me.lnkShrink.Location = New System.Drawing.Point(9, 71)
        Me.lnkShrink.Name = "lnkShrink"
        Me.lnkShrink.Size = New System.Drawing.Size(93, 13)
        Me.lnkShrink.TabIndex = 11
        Me.lnkShrink.TabStop = True
        Me.lnkShrink.Text = "Shrink database..."
        '
        'usrDbSize
        '
        Me.usrDbSize.BackColor = System.Drawing.Color.White
        Me.usrDbSize.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.usrDbSize.DataBackground = System.Drawing.Color.LightSteelBlue
        Me.usrDbSize.DataForeColor = System.Drawing.Color.Navy
        Me.usrDbSize.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.usrDbSize.Location = New System.Drawing.Point(8, 49)
        Me.usrDbSize.LogBackground = System.Drawing.Color.AliceBlue
        Me.usrDbSize.LogForeColor = System.Drawing.Color.Navy
        Me.usrDbSize.Name = "usrDbSize"
        Me.usrDbSize.Size = New System.Drawing.Size(168, 19)
        Me.usrDbSize.TabIndex = 9
        '
        'lblTotalSize
        '
        Me.lblTotalSize.AutoSize = True
        Me.lblTotalSize.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.lblTotalSize.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblTotalSize.Location = New System.Drawing.Point(108, 5)
        Me.lblTotalSize.Name = "lblTotalSize"
        Me.lblTotalSize.Size = New System.Drawing.Size(25, 13)
        Me.lblTotalSize.TabIndex = 8
        Me.lblTotalSize.Text = "???"
        '
        'lblTotalSizeTitle
        '
        Me.lblTotalSizeTitle.AutoSize = True
        Me.lblTotalSizeTitle.Location = New System.Drawing.Point(5, 5)
        Me.lblTotalSizeTitle.Name = "lblTotalSizeTitle"
        Me.lblTotalSizeTitle.Size = New System.Drawing.Size(96, 13)
        Me.lblTotalSizeTitle.TabIndex = 10
        Me.lblTotalSizeTitle.Text = "Total physical size:"
        '
        'grpDatabaseFiles
        '
        Me.grpDatabaseFiles.Controls.Add(Me.picLoading)
        Me.grpDatabaseFiles.Controls.Add(Me.lstFiles)
        Me.grpDatabaseFiles.Controls.Add(Me.pnlFiles)
        Me.grpDatabaseFiles.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grpDatabaseFiles.Location = New System.Drawing.Point(3, 3)
        Me.grpDatabaseFiles.Name = "grpDatabaseFiles"
        Me.grpDatabaseFiles.Size = New System.Drawing.Size(571, 128)
        Me.grpDatabaseFiles.TabIndex = 13
        Me.grpDatabaseFiles.TabStop = False
        Me.grpDatabaseFiles.Text = "Database Files"
        '
        'picLoading
        '
        Me.picLoading.BackColor = System.Drawing.Color.Transparent
        Me.picLoading.Image = CType(resources.GetObject("picLoading.Image"), System.Drawing.Image)
        Me.picLoading.Location = New System.Drawing.Point(194, 40)
        Me.picLoading.Name = "picLoading"
        Me.picLoading.Size = New System.Drawing.Size(48, 48)
        Me.picLoading.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.picLoading.TabIndex = 26
        Me.picLoading.TabStop = False
        Me.picLoading.Visible = False
        '
        'lblPanelFloat
        '
        Me.lblPanelFloat.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblPanelFloat.BackColor = System.Drawing.Color.Transparent
        Me.lblPanelFloat.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lblPanelFloat.Image = CType(resources.GetObject("lblPanelFloat.Image"), System.Drawing.Image)
        Me.lblPanelFloat.Location = New System.Drawing.Point(567, 3)
        Me.lblPanelFloat.Name = "lblPanelFloat"
        Me.lblPanelFloat.Size = New System.Drawing.Size(7, 7)
        Me.lblPanelFloat.TabIndex = 24
        '
        'frmMgmCenterDatabaseFiles
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Inherit
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(577, 134)
        Me.Controls.Add(Me.lblPanelFloat)
        Me.Controls.Add(Me.grpDatabaseFiles)
        Me.DoubleBuffered = True
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmMgmCenterDatabaseFiles"
        Me.Padding = New System.Windows.Forms.Padding(3)
        Me.TabText = "Database Files"
        Me.Text = "Database Files"
        Me.ContextMenuStrip1.ResumeLayout(False)
        Me.pnlFiles.ResumeLayout(False)
        Me.pnlFiles.PerformLayout()
        Me.grpDatabaseFiles.ResumeLayout(False)
        Me.grpDatabaseFiles.PerformLayout()
        CType(Me.picLoading, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lstFiles As ListView
    Friend WithEvents clmStatus As System.Windows.Forms.ColumnHeader
    Friend WithEvents clmType As System.Windows.Forms.ColumnHeader
    Friend WithEvents clmLogicalName As System.Windows.Forms.ColumnHeader
    Friend WithEvents clmPhysicalFile As System.Windows.Forms.ColumnHeader
    Friend WithEvents clmSize As System.Windows.Forms.ColumnHeader
    Friend WithEvents clmFileGroup As System.Windows.Forms.ColumnHeader
    Friend WithEvents ContextMenuStrip1 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents ctxMoveDatabaseFile As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents pnlFiles As System.Windows.Forms.Panel
    Friend WithEvents lnkShrink As System.Windows.Forms.LinkLabel
    Friend WithEvents usrDbSize As BelvoNor.Pro.Console.usrDbSizeGraph
    Friend WithEvents lblTotalSize As System.Windows.Forms.Label
    Friend WithEvents lblTotalSizeTitle As System.Windows.Forms.Label
    Friend WithEvents lblDescription As System.Windows.Forms.Label
    Friend WithEvents grpDatabaseFiles As System.Windows.Forms.GroupBox
    Friend WithEvents lblPanelFloat As System.Windows.Forms.Label
    Friend WithEvents picLoading As System.Windows.Forms.PictureBox
End Class
