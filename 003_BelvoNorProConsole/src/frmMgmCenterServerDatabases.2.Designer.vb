<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMgmCenterServerDatabases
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

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMgmCenterServerDatabases))
        Me.imgStat = New System.Windows.Forms.ImageList(Me.components)
        Me.lblDbNum = New System.Windows.Forms.Label
        Me.lblDbStatus = New System.Windows.Forms.Label
        Me.chkSystem = New System.Windows.Forms.CheckBox
        Me.lblDbSize = New System.Windows.Forms.Label
        Me.lblDbSizeTitle = New System.Windows.Forms.Label
        Me.lblDbNumTitle = New System.Windows.Forms.Label
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.picLoading = New System.Windows.Forms.PictureBox
        Me.lstDatabases = New ListView
        Me.clmStatus = New System.Windows.Forms.ColumnHeader
        Me.clmDbName = New System.Windows.Forms.ColumnHeader
        Me.clmDbSize = New System.Windows.Forms.ColumnHeader
        Me.clmDBDataSize = New System.Windows.Forms.ColumnHeader
        Me.clmDBLogSize = New System.Windows.Forms.ColumnHeader
        Me.clmDbStatus = New System.Windows.Forms.ColumnHeader
        Me.clmDbRemarks = New System.Windows.Forms.ColumnHeader
        Me.grpFilter = New System.Windows.Forms.GroupBox
        Me.pnlShowSystemDatabases = New System.Windows.Forms.Panel
        Me.pnlTotalDatabaseSize = New System.Windows.Forms.Panel
        Me.pnlNumberOfDatabases = New System.Windows.Forms.Panel
        Me.lblPanelFloat = New System.Windows.Forms.Label
        Me.GroupBox1.SuspendLayout()
        CType(Me.picLoading, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpFilter.SuspendLayout()
        Me.pnlShowSystemDatabases.SuspendLayout()
        Me.pnlTotalDatabaseSize.SuspendLayout()
        Me.pnlNumberOfDatabases.SuspendLayout()
        Me.SuspendLayout()
        '
        'imgStat
        '
        Me.imgStat.ImageStream = CType(resources.GetObject("imgStat.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.imgStat.TransparentColor = System.Drawing.Color.Transparent
        Me.imgStat.Images.SetKeyName(0, "Database")
        Me.imgStat.Images.SetKeyName(1, "System")
        Me.imgStat.Images.SetKeyName(2, "DatabaseOffline")
        Me.imgStat.Images.SetKeyName(3, "DatabaseWarning")
        Me.imgStat.Images.SetKeyName(4, "SystemWarning")
        Me.imgStat.Images.SetKeyName(5, "DatabaseWarningOffline")
        Me.imgStat.Images.SetKeyName(6, "DatabaseError")
        Me.imgStat.Images.SetKeyName(7, "SystemError")
        Me.imgStat.Images.SetKeyName(8, "DatabaseErrorOffline")
        '
        'lblDbNum
        '
        Me.lblDbNum.AutoSize = True
        Me.lblDbNum.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.lblDbNum.Location = New System.Drawing.Point(174, 5)
        Me.lblDbNum.Name = "lblDbNum"
        Me.lblDbNum.Size = New System.Drawing.Size(25, 13)
        Me.lblDbNum.TabIndex = 2
        Me.lblDbNum.Text = "???"
        '
        'lblDbStatus
        '
        Me.lblDbStatus.AutoSize = True
        Me.lblDbStatus.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.lblDbStatus.ForeColor = System.Drawing.Color.Red
        Me.lblDbStatus.Location = New System.Drawing.Point(205, 5)
        Me.lblDbStatus.Name = "lblDbStatus"
        Me.lblDbStatus.Size = New System.Drawing.Size(25, 13)
        Me.lblDbStatus.TabIndex = 7
        Me.lblDbStatus.Text = "???"
        '
        'chkSystem
        '
        Me.chkSystem.AutoSize = True
        Me.chkSystem.Checked = True
        Me.chkSystem.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkSystem.Location = New System.Drawing.Point(8, 4)
        Me.chkSystem.Name = "chkSystem"
        Me.chkSystem.Size = New System.Drawing.Size(140, 17)
        Me.chkSystem.TabIndex = 6
        Me.chkSystem.Text = "Show system databases"
        Me.chkSystem.UseVisualStyleBackColor = True
        '
        'lblDbSize
        '
        Me.lblDbSize.AutoSize = True
        Me.lblDbSize.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.lblDbSize.Location = New System.Drawing.Point(174, 5)
        Me.lblDbSize.Name = "lblDbSize"
        Me.lblDbSize.Size = New System.Drawing.Size(25, 13)
        Me.lblDbSize.TabIndex = 5
        Me.lblDbSize.Text = "???"
        '
        'lblDbSizeTitle
        '
        Me.lblDbSizeTitle.AutoSize = True
        Me.lblDbSizeTitle.Location = New System.Drawing.Point(5, 5)
        Me.lblDbSizeTitle.Name = "lblDbSizeTitle"
        Me.lblDbSizeTitle.Size = New System.Drawing.Size(148, 13)
        Me.lblDbSizeTitle.TabIndex = 4
        Me.lblDbSizeTitle.Text = "Total databases physical size:"
        '
        'lblDbNumTitle
        '
        Me.lblDbNumTitle.AutoSize = True
        Me.lblDbNumTitle.Location = New System.Drawing.Point(5, 5)
        Me.lblDbNumTitle.Name = "lblDbNumTitle"
        Me.lblDbNumTitle.Size = New System.Drawing.Size(158, 13)
        Me.lblDbNumTitle.TabIndex = 0
        Me.lblDbNumTitle.Text = "Number of databases on server:"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.picLoading)
        Me.GroupBox1.Controls.Add(Me.lstDatabases)
        Me.GroupBox1.Controls.Add(Me.grpFilter)
        Me.GroupBox1.Controls.Add(Me.lblPanelFloat)
        Me.GroupBox1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBox1.Location = New System.Drawing.Point(3, 3)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(566, 294)
        Me.GroupBox1.TabIndex = 9
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Server Databases"
        '
        'picLoading
        '
        Me.picLoading.BackColor = System.Drawing.Color.Transparent
        Me.picLoading.Image = CType(resources.GetObject("picLoading.Image"), System.Drawing.Image)
        Me.picLoading.Location = New System.Drawing.Point(6, 132)
        Me.picLoading.Name = "picLoading"
        Me.picLoading.Size = New System.Drawing.Size(48, 48)
        Me.picLoading.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.picLoading.TabIndex = 0
        Me.picLoading.TabStop = False
        Me.picLoading.Visible = False
        '
        'lstDatabases
        '
        Me.lstDatabases.AllowColumnReorder = True
        Me.lstDatabases.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.clmStatus, Me.clmDbName, Me.clmDbSize, Me.clmDBDataSize, Me.clmDBLogSize, Me.clmDbStatus, Me.clmDbRemarks})
        Me.lstDatabases.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lstDatabases.FullRowSelect = True
        Me.lstDatabases.GridLines = True
        Me.lstDatabases.Location = New System.Drawing.Point(3, 107)
        Me.lstDatabases.MultiSelect = False
        Me.lstDatabases.Name = "lstDatabases"
        Me.lstDatabases.Size = New System.Drawing.Size(560, 184)
        Me.lstDatabases.SmallImageList = Me.imgStat
        Me.lstDatabases.TabIndex = 3
        Me.lstDatabases.UseCompatibleStateImageBehavior = False
        Me.lstDatabases.View = System.Windows.Forms.View.Details
        '
        'clmStatus
        '
        Me.clmStatus.Text = ""
        Me.clmStatus.Width = 22
        '
        'clmDbName
        '
        Me.clmDbName.Text = "Database Name"
        Me.clmDbName.Width = 140
        '
        'clmDbSize
        '
        Me.clmDbSize.Text = "Total Size"
        Me.clmDbSize.Width = 80
        '
        'clmDBDataSize
        '
        Me.clmDBDataSize.Text = "Data Size"
        Me.clmDBDataSize.Width = 80
        '
        'clmDBLogSize
        '
        Me.clmDBLogSize.Text = "Log Size"
        Me.clmDBLogSize.Width = 80
        '
        'clmDbStatus
        '
        Me.clmDbStatus.Text = "Status"
        Me.clmDbStatus.Width = 80
        '
        'clmDbRemarks
        '
        Me.clmDbRemarks.Text = "Remarks"
        '
        'grpFilter
        '
        Me.grpFilter.Controls.Add(Me.pnlShowSystemDatabases)
        Me.grpFilter.Controls.Add(Me.pnlTotalDatabaseSize)
        Me.grpFilter.Controls.Add(Me.pnlNumberOfDatabases)
        Me.grpFilter.Dock = System.Windows.Forms.DockStyle.Top
        Me.grpFilter.Location = New System.Drawing.Point(3, 16)
        Me.grpFilter.Name = "grpFilter"
        Me.grpFilter.Size = New System.Drawing.Size(560, 91)
        Me.grpFilter.TabIndex = 26
        Me.grpFilter.TabStop = False
        Me.grpFilter.Text = "Filter"
        '
        'pnlShowSystemDatabases
        '
        Me.pnlShowSystemDatabases.Controls.Add(Me.chkSystem)
        Me.pnlShowSystemDatabases.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlShowSystemDatabases.Location = New System.Drawing.Point(3, 64)
        Me.pnlShowSystemDatabases.Name = "pnlShowSystemDatabases"
        Me.pnlShowSystemDatabases.Size = New System.Drawing.Size(554, 24)
        Me.pnlShowSystemDatabases.TabIndex = 9
        '
        'pnlTotalDatabaseSize
        '
        Me.pnlTotalDatabaseSize.Controls.Add(Me.lblDbSizeTitle)
        Me.pnlTotalDatabaseSize.Controls.Add(Me.lblDbSize)
        Me.pnlTotalDatabaseSize.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlTotalDatabaseSize.Location = New System.Drawing.Point(3, 40)
        Me.pnlTotalDatabaseSize.Name = "pnlTotalDatabaseSize"
        Me.pnlTotalDatabaseSize.Size = New System.Drawing.Size(554, 24)
        Me.pnlTotalDatabaseSize.TabIndex = 10
        '
        'pnlNumberOfDatabases
        '
        Me.pnlNumberOfDatabases.Controls.Add(Me.lblDbStatus)
        Me.pnlNumberOfDatabases.Controls.Add(Me.lblDbNumTitle)
        Me.pnlNumberOfDatabases.Controls.Add(Me.lblDbNum)
        Me.pnlNumberOfDatabases.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlNumberOfDatabases.Location = New System.Drawing.Point(3, 16)
        Me.pnlNumberOfDatabases.Name = "pnlNumberOfDatabases"
        Me.pnlNumberOfDatabases.Size = New System.Drawing.Size(554, 24)
        Me.pnlNumberOfDatabases.TabIndex = 8
        '
        'lblPanelFloat
        '
        Me.lblPanelFloat.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblPanelFloat.BackColor = System.Drawing.Color.Transparent
        Me.lblPanelFloat.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lblPanelFloat.Image = CType(resources.GetObject("lblPanelFloat.Image"), System.Drawing.Image)
        Me.lblPanelFloat.Location = New System.Drawing.Point(559, 0)
        Me.lblPanelFloat.Name = "lblPanelFloat"
        Me.lblPanelFloat.Size = New System.Drawing.Size(7, 7)
        Me.lblPanelFloat.TabIndex = 25
        '
        'frmMgmCenterServerDatabases
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Inherit
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(572, 300)
        Me.Controls.Add(Me.GroupBox1)
        Me.DoubleBuffered = True
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmMgmCenterServerDatabases"
        Me.Padding = New System.Windows.Forms.Padding(3)
        Me.TabText = "Server Databases"
        Me.Text = "Server Databases"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        CType(Me.picLoading, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpFilter.ResumeLayout(False)
        Me.pnlShowSystemDatabases.ResumeLayout(False)
        Me.pnlShowSystemDatabases.PerformLayout()
        Me.pnlTotalDatabaseSize.ResumeLayout(False)
        Me.pnlTotalDatabaseSize.PerformLayout()
        Me.pnlNumberOfDatabases.ResumeLayout(False)
        Me.pnlNumberOfDatabases.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
End Class
