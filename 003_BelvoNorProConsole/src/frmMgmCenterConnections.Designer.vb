<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMgmCenterConnections
    Inherits WeifenLuo.WinFormsUI.Docking.DockContent

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMgmCenterConnections))
        Me.lstConnections = New ListView()
        Me.clmStatus = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.clmSpid = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.clmHostName = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.clmLoginName = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.clmUserStatus = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.clmLastCommand = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.ctxKillConnection = New System.Windows.Forms.ToolStripMenuItem()
        Me.pnlConnections = New System.Windows.Forms.Panel()
        Me.lnkKillAll = New System.Windows.Forms.LinkLabel()
        Me.lblConnectionsTitle = New System.Windows.Forms.Label()
        Me.lblConnections = New System.Windows.Forms.Label()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.grpUserConnections = New System.Windows.Forms.GroupBox()
        Me.picLoading = New System.Windows.Forms.PictureBox()
        Me.lblPanelFloat = New System.Windows.Forms.Label()
        Me.ContextMenuStrip1.SuspendLayout()
        Me.pnlConnections.SuspendLayout()
        Me.grpUserConnections.SuspendLayout()
        CType(Me.picLoading, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lstConnections
        '
        Me.lstConnections.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.clmStatus, Me.clmSpid, Me.clmHostName, Me.clmLoginName, Me.clmUserStatus, Me.clmLastCommand})
        Me.lstConnections.ContextMenuStrip = Me.ContextMenuStrip1
        Me.lstConnections.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lstConnections.FullRowSelect = True
        Me.lstConnections.GridLines = True
        Me.lstConnections.Location = New System.Drawing.Point(156, 16)
        Me.lstConnections.Name = "lstConnections"
        Me.lstConnections.Size = New System.Drawing.Size(393, 134)
        Me.lstConnections.TabIndex = 18
        Me.lstConnections.UseCompatibleStateImageBehavior = False
        Me.lstConnections.View = System.Windows.Forms.View.Details
        '
        'clmStatus
        '
        Me.clmStatus.Name = "clmStatus"
        Me.clmStatus.Text = ""
        Me.clmStatus.Width = 2
        '
        'clmSpid
        '
        Me.clmSpid.Name = "clmSpid"
        Me.clmSpid.Text = "SPID"
        Me.clmSpid.Width = 64
        '
        'clmHostName
        '
        Me.clmHostName.Name = "clmHostName"
        Me.clmHostName.Text = "Host Name"
        Me.clmHostName.Width = 103
        '
        'clmLoginName
        '
        Me.clmLoginName.Name = "clmLoginName"
        Me.clmLoginName.Text = "Login Name"
        Me.clmLoginName.Width = 117
        '
        'clmUserStatus
        '
        Me.clmUserStatus.Name = "clmUserStatus"
        Me.clmUserStatus.Text = "Status"
        Me.clmUserStatus.Width = 100
        '
        'clmLastCommand
        '
        Me.clmLastCommand.Name = "clmLastCommand"
        Me.clmLastCommand.Text = "Last Query Command"
        Me.clmLastCommand.Width = 140
        '
        'ContextMenuStrip1
        '
        Me.ContextMenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ctxKillConnection})
        Me.ContextMenuStrip1.Name = "ContextMenuStrip1"
        Me.ContextMenuStrip1.Size = New System.Drawing.Size(201, 26)
        '
        'ctxKillConnection
        '
        Me.ctxKillConnection.Image = CType(resources.GetObject("ctxKillConnection.Image"), System.Drawing.Image)
        Me.ctxKillConnection.Name = "ctxKillConnection"
        Me.ctxKillConnection.Size = New System.Drawing.Size(200, 22)
        Me.ctxKillConnection.Text = "Kill Selected Connection(s)"
        '
        'pnlConnections
        '
        Me.pnlConnections.Controls.Add(Me.lnkKillAll)
        Me.pnlConnections.Controls.Add(Me.lblConnectionsTitle)
        Me.pnlConnections.Controls.Add(Me.lblConnections)
        Me.pnlConnections.Dock = System.Windows.Forms.DockStyle.Left
        Me.pnlConnections.Location = New System.Drawing.Point(3, 16)
        Me.pnlConnections.Name = "pnlConnections"
        Me.pnlConnections.Size = New System.Drawing.Size(153, 134)
        Me.pnlConnections.TabIndex = 19
        '
        'lnkKillAll
        '
        Me.lnkKillAll.AutoSize = True
        Me.lnkKillAll.Location = New System.Drawing.Point(6, 19)
        Me.lnkKillAll.Name = "lnkKillAll"
        Me.lnkKillAll.Size = New System.Drawing.Size(103, 13)
        Me.lnkKillAll.TabIndex = 17
        Me.lnkKillAll.TabStop = True
        Me.lnkKillAll.Text = "Kill all connections..."
        Me.ToolTip1.SetToolTip(Me.lnkKillAll, "Click here to kill all current database connections")
        '
        'lblConnectionsTitle
        '
        Me.lblConnectionsTitle.AutoSize = True
        Me.lblConnectionsTitle.Location = New System.Drawing.Point(6, 6)
        Me.lblConnectionsTitle.Name = "lblConnectionsTitle"
        Me.lblConnectionsTitle.Size = New System.Drawing.Size(105, 13)
        Me.lblConnectionsTitle.TabIndex = 11
        Me.lblConnectionsTitle.Text = "Current connections:"
        '
        'lblConnections
        '
        Me.lblConnections.AutoSize = True
        Me.lblConnections.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.lblConnections.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblConnections.Location = New System.Drawing.Point(120, 6)
        Me.lblConnections.Name = "lblConnections"
        Me.lblConnections.Size = New System.Drawing.Size(14, 13)
        Me.lblConnections.TabIndex = 12
        Me.lblConnections.Text = "0"
        '
        'grpUserConnections
        '
        Me.grpUserConnections.Controls.Add(Me.picLoading)
        Me.grpUserConnections.Controls.Add(Me.lblPanelFloat)
        Me.grpUserConnections.Controls.Add(Me.lstConnections)
        Me.grpUserConnections.Controls.Add(Me.pnlConnections)
        Me.grpUserConnections.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grpUserConnections.Location = New System.Drawing.Point(3, 3)
        Me.grpUserConnections.Name = "grpUserConnections"
        Me.grpUserConnections.Size = New System.Drawing.Size(552, 153)
        Me.grpUserConnections.TabIndex = 20
        Me.grpUserConnections.TabStop = False
        Me.grpUserConnections.Text = "User Connections"
        '
        'picLoading
        '
        Me.picLoading.BackColor = System.Drawing.Color.Transparent
        Me.picLoading.Image = CType(resources.GetObject("picLoading.Image"), System.Drawing.Image)
        Me.picLoading.Location = New System.Drawing.Point(162, 40)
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
        Me.lblPanelFloat.Location = New System.Drawing.Point(545, 0)
        Me.lblPanelFloat.Name = "lblPanelFloat"
        Me.lblPanelFloat.Size = New System.Drawing.Size(7, 7)
        Me.lblPanelFloat.TabIndex = 24
        '
        'frmMgmCenterConnections
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Inherit
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(558, 159)
        Me.Controls.Add(Me.grpUserConnections)
        Me.DoubleBuffered = True
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmMgmCenterConnections"
        Me.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPageContextMenuStrip = Me.ContextMenuStrip1
        Me.TabText = "Connections"
        Me.Text = "Connections"
        Me.ContextMenuStrip1.ResumeLayout(False)
        Me.pnlConnections.ResumeLayout(False)
        Me.pnlConnections.PerformLayout()
        Me.grpUserConnections.ResumeLayout(False)
        Me.grpUserConnections.PerformLayout()
        CType(Me.picLoading, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lstConnections As ListView
    Friend WithEvents clmStatus As System.Windows.Forms.ColumnHeader
    Friend WithEvents clmSpid As System.Windows.Forms.ColumnHeader
    Friend WithEvents clmHostName As System.Windows.Forms.ColumnHeader
    Friend WithEvents clmLoginName As System.Windows.Forms.ColumnHeader
    Friend WithEvents clmUserStatus As System.Windows.Forms.ColumnHeader
    Friend WithEvents ContextMenuStrip1 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents ctxKillConnection As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents pnlConnections As System.Windows.Forms.Panel
    Friend WithEvents lnkKillAll As System.Windows.Forms.LinkLabel
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents lblConnectionsTitle As System.Windows.Forms.Label
    Friend WithEvents lblConnections As System.Windows.Forms.Label
    Friend WithEvents clmLastCommand As System.Windows.Forms.ColumnHeader
    Friend WithEvents grpUserConnections As System.Windows.Forms.GroupBox
    Friend WithEvents lblPanelFloat As System.Windows.Forms.Label
    Friend WithEvents picLoading As System.Windows.Forms.PictureBox
End Class
