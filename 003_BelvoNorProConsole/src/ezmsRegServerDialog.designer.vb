<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ezmsRegServerDialog
    Inherits BelvoNor.Pro.Console.ezmsPopupDialogOkCancel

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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ezmsRegServerDialog))
        Me.lstServers = New System.Windows.Forms.CheckedListBox
        Me.txtServerName = New System.Windows.Forms.TextBox
        Me.Label6 = New System.Windows.Forms.Label
        Me.btnAddServer = New System.Windows.Forms.Button
        Me.btnSelectAll = New System.Windows.Forms.Button
        Me.btnClearSelection = New System.Windows.Forms.Button
        Me.lblUserName = New System.Windows.Forms.Label
        Me.lblPassword = New System.Windows.Forms.Label
        Me.txtPassword = New System.Windows.Forms.TextBox
        Me.btnRefreshServerList = New System.Windows.Forms.Button
        Me.lblConnectionMethod = New System.Windows.Forms.Label
        Me.cmbConnectionMethod = New System.Windows.Forms.ComboBox
        Me.txtUserName = New System.Windows.Forms.TextBox
        Me.chkIntegratedSecurity = New System.Windows.Forms.CheckBox
        Me.txtPort = New System.Windows.Forms.TextBox
        Me.lblPortTitle = New System.Windows.Forms.Label
        Me.lblAvailableServersTitle = New System.Windows.Forms.Label
        Me.lblServersFound = New System.Windows.Forms.Label
        Me.cmbAddToGroup = New System.Windows.Forms.ComboBox
        Me.lblAddToGroupTitle = New System.Windows.Forms.Label
        Me.pnlContent.SuspendLayout()
        CType(Me.pictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'pnlContent
        '
        Me.pnlContent.Controls.Add(Me.lblAddToGroupTitle)
        Me.pnlContent.Controls.Add(Me.cmbAddToGroup)
        Me.pnlContent.Controls.Add(Me.lblServersFound)
        Me.pnlContent.Controls.Add(Me.lblAvailableServersTitle)
        Me.pnlContent.Controls.Add(Me.lblPortTitle)
        Me.pnlContent.Controls.Add(Me.txtPort)
        Me.pnlContent.Controls.Add(Me.cmbConnectionMethod)
        Me.pnlContent.Controls.Add(Me.lblConnectionMethod)
        Me.pnlContent.Controls.Add(Me.btnRefreshServerList)
        Me.pnlContent.Controls.Add(Me.txtPassword)
        Me.pnlContent.Controls.Add(Me.lblPassword)
        Me.pnlContent.Controls.Add(Me.txtUserName)
        Me.pnlContent.Controls.Add(Me.lblUserName)
        Me.pnlContent.Controls.Add(Me.chkIntegratedSecurity)
        Me.pnlContent.Controls.Add(Me.btnClearSelection)
        Me.pnlContent.Controls.Add(Me.btnSelectAll)
        Me.pnlContent.Controls.Add(Me.btnAddServer)
        Me.pnlContent.Controls.Add(Me.Label6)
        Me.pnlContent.Controls.Add(Me.txtServerName)
        Me.pnlContent.Controls.Add(Me.lstServers)
        Me.pnlContent.Size = New System.Drawing.Size(474, 289)
        Me.pnlContent.TabIndex = 2
        '
        'pictureBox1
        '
        Me.pictureBox1.Image = CType(resources.GetObject("pictureBox1.Image"), System.Drawing.Image)
        '
        'lstServers
        '
        Me.lstServers.FormattingEnabled = True
        Me.lstServers.Location = New System.Drawing.Point(12, 59)
        Me.lstServers.Name = "lstServers"
        Me.lstServers.Size = New System.Drawing.Size(335, 109)
        Me.lstServers.TabIndex = 3
        '
        'txtServerName
        '
        Me.txtServerName.Location = New System.Drawing.Point(13, 20)
        Me.txtServerName.Name = "txtServerName"
        Me.txtServerName.Size = New System.Drawing.Size(287, 20)
        Me.txtServerName.TabIndex = 0
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(14, 4)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(70, 13)
        Me.Label6.TabIndex = 9
        Me.Label6.Text = "Server name:"
        '
        'btnAddServer
        '
        Me.btnAddServer.Location = New System.Drawing.Point(354, 18)
        Me.btnAddServer.Name = "btnAddServer"
        Me.btnAddServer.Size = New System.Drawing.Size(107, 23)
        Me.btnAddServer.TabIndex = 2
        Me.btnAddServer.Text = "Add Server"
        Me.btnAddServer.UseVisualStyleBackColor = True
        '
        'btnSelectAll
        '
        Me.btnSelectAll.Location = New System.Drawing.Point(354, 59)
        Me.btnSelectAll.Name = "btnSelectAll"
        Me.btnSelectAll.Size = New System.Drawing.Size(107, 23)
        Me.btnSelectAll.TabIndex = 4
        Me.btnSelectAll.Text = "Select All"
        Me.btnSelectAll.UseVisualStyleBackColor = True
        '
        'btnClearSelection
        '
        Me.btnClearSelection.Location = New System.Drawing.Point(354, 88)
        Me.btnClearSelection.Name = "btnClearSelection"
        Me.btnClearSelection.Size = New System.Drawing.Size(107, 23)
        Me.btnClearSelection.TabIndex = 5
        Me.btnClearSelection.Text = "Clear Selection"
        Me.btnClearSelection.UseVisualStyleBackColor = True
        '
        'lblUserName
        '
        Me.lblUserName.AutoSize = True
        Me.lblUserName.Location = New System.Drawing.Point(14, 195)
        Me.lblUserName.Name = "lblUserName"
        Me.lblUserName.Size = New System.Drawing.Size(61, 13)
        Me.lblUserName.TabIndex = 8
        Me.lblUserName.Text = "User name:"
        '
        'lblPassword
        '
        Me.lblPassword.AutoSize = True
        Me.lblPassword.Location = New System.Drawing.Point(14, 218)
        Me.lblPassword.Name = "lblPassword"
        Me.lblPassword.Size = New System.Drawing.Size(56, 13)
        Me.lblPassword.TabIndex = 10
        Me.lblPassword.Text = "Password:"
        '
        'txtPassword
        '
        My.MySettings.Default.AddServerPassword = String.Empty
        Me.txtPassword.Location = New System.Drawing.Point(122, 215)
        Me.txtPassword.Name = "txtPassword"
        Me.txtPassword.Size = New System.Drawing.Size(225, 20)
        Me.txtPassword.TabIndex = 11
        Me.txtPassword.Text = My.MySettings.Default.AddServerPassword
        Me.txtPassword.UseSystemPasswordChar = True
        '
        'btnRefreshServerList
        '
        Me.btnRefreshServerList.Location = New System.Drawing.Point(354, 118)
        Me.btnRefreshServerList.Name = "btnRefreshServerList"
        Me.btnRefreshServerList.Size = New System.Drawing.Size(107, 23)
        Me.btnRefreshServerList.TabIndex = 6
        Me.btnRefreshServerList.Text = "Refresh Server List"
        Me.btnRefreshServerList.UseVisualStyleBackColor = True
        '
        'lblConnectionMethod
        '
        Me.lblConnectionMethod.AutoSize = True
        Me.lblConnectionMethod.Location = New System.Drawing.Point(14, 241)
        Me.lblConnectionMethod.Name = "lblConnectionMethod"
        Me.lblConnectionMethod.Size = New System.Drawing.Size(102, 13)
        Me.lblConnectionMethod.TabIndex = 12
        Me.lblConnectionMethod.Text = "Connection method:"
        '
        'cmbConnectionMethod
        '
        Me.cmbConnectionMethod.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbConnectionMethod.FormattingEnabled = True
        Me.cmbConnectionMethod.Items.AddRange(New Object() {"Data Provider for SQL Server", "Data Provider for OLE DB"})
        Me.cmbConnectionMethod.Location = New System.Drawing.Point(122, 238)
        Me.cmbConnectionMethod.Name = "cmbConnectionMethod"
        Me.cmbConnectionMethod.Size = New System.Drawing.Size(225, 21)
        Me.cmbConnectionMethod.TabIndex = 13
        '
        'txtUserName
        '
        Me.txtUserName.DataBindings.Add(New System.Windows.Forms.Binding("Text", My.MySettings.Default, "AddServerUserName", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.txtUserName.Location = New System.Drawing.Point(122, 192)
        Me.txtUserName.Name = "txtUserName"
        Me.txtUserName.Size = New System.Drawing.Size(225, 20)
        Me.txtUserName.TabIndex = 9
        Me.txtUserName.Text = My.MySettings.Default.AddServerUserName
        '
        'chkIntegratedSecurity
        '
        Me.chkIntegratedSecurity.AutoSize = True
        Me.chkIntegratedSecurity.Checked = My.MySettings.Default.AddServerIntegritedSecurity
        Me.chkIntegratedSecurity.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkIntegratedSecurity.DataBindings.Add(New System.Windows.Forms.Binding("Checked", My.MySettings.Default, "AddServerIntegritedSecurity", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.chkIntegratedSecurity.Location = New System.Drawing.Point(17, 174)
        Me.chkIntegratedSecurity.Name = "chkIntegratedSecurity"
        Me.chkIntegratedSecurity.Size = New System.Drawing.Size(134, 17)
        Me.chkIntegratedSecurity.TabIndex = 7
        Me.chkIntegratedSecurity.Text = "Use integrated security"
        Me.chkIntegratedSecurity.UseVisualStyleBackColor = True
        '
        'txtPort
        '
        Me.txtPort.ForeColor = System.Drawing.Color.LightGray
        Me.txtPort.Location = New System.Drawing.Point(306, 20)
        Me.txtPort.Name = "txtPort"
        Me.txtPort.Size = New System.Drawing.Size(42, 20)
        Me.txtPort.TabIndex = 1
        Me.txtPort.Text = "Default"
        '
        'lblPortTitle
        '
        Me.lblPortTitle.AutoSize = True
        Me.lblPortTitle.Location = New System.Drawing.Point(303, 4)
        Me.lblPortTitle.Name = "lblPortTitle"
        Me.lblPortTitle.Size = New System.Drawing.Size(29, 13)
        Me.lblPortTitle.TabIndex = 15
        Me.lblPortTitle.Text = "Port:"
        '
        'lblAvailableServersTitle
        '
        Me.lblAvailableServersTitle.AutoSize = True
        Me.lblAvailableServersTitle.Location = New System.Drawing.Point(14, 43)
        Me.lblAvailableServersTitle.Name = "lblAvailableServersTitle"
        Me.lblAvailableServersTitle.Size = New System.Drawing.Size(90, 13)
        Me.lblAvailableServersTitle.TabIndex = 16
        Me.lblAvailableServersTitle.Text = "Available servers:"
        '
        'lblServersFound
        '
        Me.lblServersFound.AutoSize = True
        Me.lblServersFound.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.lblServersFound.ForeColor = System.Drawing.Color.Gray
        Me.lblServersFound.Location = New System.Drawing.Point(110, 43)
        Me.lblServersFound.Name = "lblServersFound"
        Me.lblServersFound.Size = New System.Drawing.Size(0, 13)
        Me.lblServersFound.TabIndex = 17
        '
        'cmbAddToGroup
        '
        Me.cmbAddToGroup.FormattingEnabled = True
        Me.cmbAddToGroup.Location = New System.Drawing.Point(122, 262)
        Me.cmbAddToGroup.Name = "cmbAddToGroup"
        Me.cmbAddToGroup.Size = New System.Drawing.Size(225, 21)
        Me.cmbAddToGroup.TabIndex = 15
        '
        'lblAddToGroupTitle
        '
        Me.lblAddToGroupTitle.AutoSize = True
        Me.lblAddToGroupTitle.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.lblAddToGroupTitle.Location = New System.Drawing.Point(14, 265)
        Me.lblAddToGroupTitle.Name = "lblAddToGroupTitle"
        Me.lblAddToGroupTitle.Size = New System.Drawing.Size(84, 13)
        Me.lblAddToGroupTitle.TabIndex = 14
        Me.lblAddToGroupTitle.Text = "Add to group:"
        '
        'ezmsRegServerDialog
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.ClientSize = New System.Drawing.Size(474, 409)
        Me.DialogIcon = CType(resources.GetObject("$this.DialogIcon"), System.Drawing.Image)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "ezmsRegServerDialog"
        Me.SubTitle = "Please select the server(s) you wish to add to the repository"
        Me.Text = "Add SQL Server"
        Me.Title = "Add SQL Server"
        Me.pnlContent.ResumeLayout(False)
        Me.pnlContent.PerformLayout()
        CType(Me.pictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents txtServerName As System.Windows.Forms.TextBox
    Friend WithEvents lstServers As System.Windows.Forms.CheckedListBox
    Friend WithEvents btnAddServer As System.Windows.Forms.Button
    Friend WithEvents txtPassword As System.Windows.Forms.TextBox
    Friend WithEvents lblPassword As System.Windows.Forms.Label
    Friend WithEvents txtUserName As System.Windows.Forms.TextBox
    Friend WithEvents lblUserName As System.Windows.Forms.Label
    Friend WithEvents chkIntegratedSecurity As System.Windows.Forms.CheckBox
    Friend WithEvents btnClearSelection As System.Windows.Forms.Button
    Friend WithEvents btnSelectAll As System.Windows.Forms.Button
    Friend WithEvents btnRefreshServerList As System.Windows.Forms.Button
    Friend WithEvents cmbConnectionMethod As System.Windows.Forms.ComboBox
    Friend WithEvents lblConnectionMethod As System.Windows.Forms.Label
    Friend WithEvents lblPortTitle As System.Windows.Forms.Label
    Friend WithEvents txtPort As System.Windows.Forms.TextBox
    Friend WithEvents lblServersFound As System.Windows.Forms.Label
    Friend WithEvents lblAvailableServersTitle As System.Windows.Forms.Label
    Friend WithEvents cmbAddToGroup As System.Windows.Forms.ComboBox
    Friend WithEvents lblAddToGroupTitle As System.Windows.Forms.Label
End Class
