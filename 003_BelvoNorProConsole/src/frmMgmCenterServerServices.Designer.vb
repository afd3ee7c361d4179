<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMgmCenterServerServices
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMgmCenterServerServices))
        Me.imgStat = New System.Windows.Forms.ImageList(Me.components)
        Me.grpServices = New System.Windows.Forms.GroupBox
        Me.picLoading = New System.Windows.Forms.PictureBox
        Me.lblPanelFloat = New System.Windows.Forms.Label
        Me.lstServices = New ListView
        Me.clmStatus = New System.Windows.Forms.ColumnHeader
        Me.clmSrvName = New System.Windows.Forms.ColumnHeader
        Me.clmSrvStatus = New System.Windows.Forms.ColumnHeader
        Me.clmSrvStartup = New System.Windows.Forms.ColumnHeader
        Me.clmSrvSecurity = New System.Windows.Forms.ColumnHeader
        Me.clmSrvDesc = New System.Windows.Forms.ColumnHeader
        Me.grpFilter = New System.Windows.Forms.GroupBox
        Me.pnlFilterStatus = New System.Windows.Forms.Panel
        Me.cmbFilterStatus = New System.Windows.Forms.ComboBox
        Me.chkFilterStatus = New System.Windows.Forms.CheckBox
        Me.pnlFilterSqlRelated = New System.Windows.Forms.Panel
        Me.chkFilterSqlRelated = New System.Windows.Forms.CheckBox
        Me.grpServices.SuspendLayout()
        CType(Me.picLoading, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpFilter.SuspendLayout()
        Me.pnlFilterStatus.SuspendLayout()
        Me.pnlFilterSqlRelated.SuspendLayout()
        Me.SuspendLayout()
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
        'grpServices
        '
        Me.grpServices.Controls.Add(Me.picLoading)
        Me.grpServices.Controls.Add(Me.lblPanelFloat)
        Me.grpServices.Controls.Add(Me.lstServices)
        Me.grpServices.Controls.Add(Me.grpFilter)
        Me.grpServices.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grpServices.Location = New System.Drawing.Point(3, 3)
        Me.grpServices.Name = "grpServices"
        Me.grpServices.Size = New System.Drawing.Size(682, 282)
        Me.grpServices.TabIndex = 5
        Me.grpServices.TabStop = False
        Me.grpServices.Text = "Services"
        '
        'picLoading
        '
        Me.picLoading.BackColor = System.Drawing.Color.Transparent
        Me.picLoading.Image = CType(resources.GetObject("picLoading.Image"), System.Drawing.Image)
        Me.picLoading.Location = New System.Drawing.Point(6, 107)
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
        Me.lblPanelFloat.Location = New System.Drawing.Point(675, 0)
        Me.lblPanelFloat.Name = "lblPanelFloat"
        Me.lblPanelFloat.Size = New System.Drawing.Size(7, 7)
        Me.lblPanelFloat.TabIndex = 25
        '
        'lstServices
        '
        Me.lstServices.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.clmStatus, Me.clmSrvName, Me.clmSrvStatus, Me.clmSrvStartup, Me.clmSrvSecurity, Me.clmSrvDesc})
        Me.lstServices.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lstServices.FullRowSelect = True
        Me.lstServices.GridLines = True
        Me.lstServices.Location = New System.Drawing.Point(3, 83)
        Me.lstServices.MultiSelect = False
        Me.lstServices.Name = "lstServices"
        Me.lstServices.Size = New System.Drawing.Size(676, 196)
        Me.lstServices.SmallImageList = Me.imgStat
        Me.lstServices.StateImageList = Me.imgStat
        Me.lstServices.TabIndex = 4
        Me.lstServices.UseCompatibleStateImageBehavior = False
        Me.lstServices.View = System.Windows.Forms.View.Details
        '
        'clmStatus
        '
        Me.clmStatus.Text = ""
        Me.clmStatus.Width = 22
        '
        'clmSrvName
        '
        Me.clmSrvName.Text = "Service Name"
        Me.clmSrvName.Width = 79
        '
        'clmSrvStatus
        '
        Me.clmSrvStatus.Text = "Status"
        '
        'clmSrvStartup
        '
        Me.clmSrvStartup.Text = "Startup Type"
        '
        'clmSrvSecurity
        '
        Me.clmSrvSecurity.Text = "Security"
        Me.clmSrvSecurity.Width = 87
        '
        'clmSrvDesc
        '
        Me.clmSrvDesc.Text = "Description"
        Me.clmSrvDesc.Width = 92
        '
        'grpFilter
        '
        Me.grpFilter.Controls.Add(Me.pnlFilterStatus)
        Me.grpFilter.Controls.Add(Me.pnlFilterSqlRelated)
        Me.grpFilter.Cursor = System.Windows.Forms.Cursors.Hand
        Me.grpFilter.Dock = System.Windows.Forms.DockStyle.Top
        Me.grpFilter.Location = New System.Drawing.Point(3, 16)
        Me.grpFilter.Name = "grpFilter"
        Me.grpFilter.Size = New System.Drawing.Size(676, 67)
        Me.grpFilter.TabIndex = 5
        Me.grpFilter.TabStop = False
        Me.grpFilter.Text = "Services Filter"
        '
        'pnlFilterStatus
        '
        Me.pnlFilterStatus.Controls.Add(Me.cmbFilterStatus)
        Me.pnlFilterStatus.Controls.Add(Me.chkFilterStatus)
        Me.pnlFilterStatus.Cursor = System.Windows.Forms.Cursors.Default
        Me.pnlFilterStatus.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlFilterStatus.Location = New System.Drawing.Point(3, 40)
        Me.pnlFilterStatus.Name = "pnlFilterStatus"
        Me.pnlFilterStatus.Padding = New System.Windows.Forms.Padding(5, 0, 0, 0)
        Me.pnlFilterStatus.Size = New System.Drawing.Size(670, 24)
        Me.pnlFilterStatus.TabIndex = 1
        '
        'cmbFilterStatus
        '
        Me.cmbFilterStatus.Dock = System.Windows.Forms.DockStyle.Left
        Me.cmbFilterStatus.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbFilterStatus.FormattingEnabled = True
        Me.cmbFilterStatus.Location = New System.Drawing.Point(167, 0)
        Me.cmbFilterStatus.Name = "cmbFilterStatus"
        Me.cmbFilterStatus.Size = New System.Drawing.Size(176, 21)
        Me.cmbFilterStatus.TabIndex = 1
        '
        'chkFilterStatus
        '
        Me.chkFilterStatus.AutoSize = True
        Me.chkFilterStatus.Dock = System.Windows.Forms.DockStyle.Left
        Me.chkFilterStatus.Location = New System.Drawing.Point(5, 0)
        Me.chkFilterStatus.Name = "chkFilterStatus"
        Me.chkFilterStatus.Size = New System.Drawing.Size(162, 24)
        Me.chkFilterStatus.TabIndex = 0
        Me.chkFilterStatus.Text = "Show only services in status:"
        Me.chkFilterStatus.UseVisualStyleBackColor = True
        '
        'pnlFilterSqlRelated
        '
        Me.pnlFilterSqlRelated.Controls.Add(Me.chkFilterSqlRelated)
        Me.pnlFilterSqlRelated.Cursor = System.Windows.Forms.Cursors.Default
        Me.pnlFilterSqlRelated.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlFilterSqlRelated.Location = New System.Drawing.Point(3, 16)
        Me.pnlFilterSqlRelated.Name = "pnlFilterSqlRelated"
        Me.pnlFilterSqlRelated.Padding = New System.Windows.Forms.Padding(5, 0, 0, 0)
        Me.pnlFilterSqlRelated.Size = New System.Drawing.Size(670, 24)
        Me.pnlFilterSqlRelated.TabIndex = 0
        '
        'chkFilterSqlRelated
        '
        Me.chkFilterSqlRelated.AutoSize = True
        Me.chkFilterSqlRelated.Checked = True
        Me.chkFilterSqlRelated.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkFilterSqlRelated.Dock = System.Windows.Forms.DockStyle.Left
        Me.chkFilterSqlRelated.Location = New System.Drawing.Point(5, 0)
        Me.chkFilterSqlRelated.Name = "chkFilterSqlRelated"
        Me.chkFilterSqlRelated.Size = New System.Drawing.Size(176, 24)
        Me.chkFilterSqlRelated.TabIndex = 0
        Me.chkFilterSqlRelated.Text = "Show only SQL related services"
        Me.chkFilterSqlRelated.UseVisualStyleBackColor = True
        '
        'frmMgmCenterServerServices
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Inherit
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(688, 288)
        Me.Controls.Add(Me.grpServices)
        Me.DoubleBuffered = True
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmMgmCenterServerServices"
        Me.Padding = New System.Windows.Forms.Padding(3)
        Me.TabText = "Services"
        Me.Text = "Services"
        Me.grpServices.ResumeLayout(False)
        Me.grpServices.PerformLayout()
        CType(Me.picLoading, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpFilter.ResumeLayout(False)
        Me.pnlFilterStatus.ResumeLayout(False)
        Me.pnlFilterStatus.PerformLayout()
        Me.pnlFilterSqlRelated.ResumeLayout(False)
        Me.pnlFilterSqlRelated.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lstServices As ListView
    Friend WithEvents clmStatus As System.Windows.Forms.ColumnHeader
    Friend WithEvents clmSrvName As System.Windows.Forms.ColumnHeader
    Friend WithEvents clmSrvStatus As System.Windows.Forms.ColumnHeader
    Friend WithEvents clmSrvStartup As System.Windows.Forms.ColumnHeader
    Friend WithEvents clmSrvSecurity As System.Windows.Forms.ColumnHeader
    Friend WithEvents clmSrvDesc As System.Windows.Forms.ColumnHeader
    Friend WithEvents imgStat As System.Windows.Forms.ImageList
    Friend WithEvents grpServices As System.Windows.Forms.GroupBox
    Friend WithEvents grpFilter As System.Windows.Forms.GroupBox
    Friend WithEvents pnlFilterStatus As System.Windows.Forms.Panel
    Friend WithEvents cmbFilterStatus As System.Windows.Forms.ComboBox
    Friend WithEvents chkFilterStatus As System.Windows.Forms.CheckBox
    Friend WithEvents pnlFilterSqlRelated As System.Windows.Forms.Panel
    Friend WithEvents chkFilterSqlRelated As System.Windows.Forms.CheckBox
    Friend WithEvents lblPanelFloat As System.Windows.Forms.Label
    Friend WithEvents picLoading As System.Windows.Forms.PictureBox
End Class
