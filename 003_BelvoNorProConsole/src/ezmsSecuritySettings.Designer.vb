<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ezmsSecuritySettings
    Inherits ezmsPopupDialogOkCancel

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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ezmsSecuritySettings))
        Me.grpPrivileges = New System.Windows.Forms.GroupBox
        Me.prpPrivileges = New System.Windows.Forms.PropertyGrid
        Me.chkAllServers = New System.Windows.Forms.CheckBox
        Me.Splitter1 = New System.Windows.Forms.Splitter
        Me.grpServerList = New System.Windows.Forms.GroupBox
        Me.lstSelectedServers = New System.Windows.Forms.ListView
        Me.clmServer = New System.Windows.Forms.ColumnHeader
        Me.Label1 = New System.Windows.Forms.Label
        Me.Splitter2 = New System.Windows.Forms.Splitter
        Me.grpSecurityProfiles = New System.Windows.Forms.GroupBox
        Me.prpSecurityProfiles = New System.Windows.Forms.PropertyGrid
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.btnRemove = New System.Windows.Forms.Button
        Me.btnAddNew = New System.Windows.Forms.Button
        Me.chkEnableSecurity = New System.Windows.Forms.CheckBox
        Me.grpSettings = New System.Windows.Forms.GroupBox
        Me.pnlContent.SuspendLayout()
        CType(Me.pictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpPrivileges.SuspendLayout()
        Me.grpServerList.SuspendLayout()
        Me.grpSecurityProfiles.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.grpSettings.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlContent
        '
        Me.pnlContent.Controls.Add(Me.grpPrivileges)
        Me.pnlContent.Controls.Add(Me.Splitter2)
        Me.pnlContent.Controls.Add(Me.grpSecurityProfiles)
        Me.pnlContent.Controls.Add(Me.Splitter1)
        Me.pnlContent.Controls.Add(Me.grpServerList)
        Me.pnlContent.Controls.Add(Me.grpSettings)
        Me.pnlContent.Padding = New System.Windows.Forms.Padding(5)
        Me.pnlContent.Size = New System.Drawing.Size(598, 352)
        '
        'pictureBox1
        '
        Me.pictureBox1.Image = CType(resources.GetObject("pictureBox1.Image"), System.Drawing.Image)
        '
        'grpPrivileges
        '
        Me.grpPrivileges.Controls.Add(Me.prpPrivileges)
        Me.grpPrivileges.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grpPrivileges.Enabled = False
        Me.grpPrivileges.Location = New System.Drawing.Point(5, 169)
        Me.grpPrivileges.Name = "grpPrivileges"
        Me.grpPrivileges.Size = New System.Drawing.Size(411, 178)
        Me.grpPrivileges.TabIndex = 6
        Me.grpPrivileges.TabStop = False
        Me.grpPrivileges.Text = "Security Privileges"
        '
        'prpPrivileges
        '
        Me.prpPrivileges.Dock = System.Windows.Forms.DockStyle.Fill
        Me.prpPrivileges.Location = New System.Drawing.Point(3, 16)
        Me.prpPrivileges.Name = "prpPrivileges"
        Me.prpPrivileges.PropertySort = System.Windows.Forms.PropertySort.NoSort
        Me.prpPrivileges.Size = New System.Drawing.Size(405, 159)
        Me.prpPrivileges.TabIndex = 0
        Me.prpPrivileges.ToolbarVisible = False
        '
        'chkAllServers
        '
        Me.chkAllServers.AutoEllipsis = True
        Me.chkAllServers.Dock = System.Windows.Forms.DockStyle.Top
        Me.chkAllServers.Location = New System.Drawing.Point(3, 16)
        Me.chkAllServers.Name = "chkAllServers"
        Me.chkAllServers.Padding = New System.Windows.Forms.Padding(8, 0, 0, 0)
        Me.chkAllServers.Size = New System.Drawing.Size(167, 18)
        Me.chkAllServers.TabIndex = 2
        Me.chkAllServers.Text = "Allow access to all servers"
        Me.chkAllServers.UseVisualStyleBackColor = True
        '
        'Splitter1
        '
        Me.Splitter1.Dock = System.Windows.Forms.DockStyle.Right
        Me.Splitter1.Location = New System.Drawing.Point(416, 46)
        Me.Splitter1.Name = "Splitter1"
        Me.Splitter1.Size = New System.Drawing.Size(4, 301)
        Me.Splitter1.TabIndex = 10
        Me.Splitter1.TabStop = False
        '
        'grpServerList
        '
        Me.grpServerList.Controls.Add(Me.lstSelectedServers)
        Me.grpServerList.Controls.Add(Me.chkAllServers)
        Me.grpServerList.Dock = System.Windows.Forms.DockStyle.Right
        Me.grpServerList.Location = New System.Drawing.Point(420, 46)
        Me.grpServerList.Name = "grpServerList"
        Me.grpServerList.Size = New System.Drawing.Size(173, 301)
        Me.grpServerList.TabIndex = 9
        Me.grpServerList.TabStop = False
        Me.grpServerList.Text = "Server List"
        '
        'lstSelectedServers
        '
        Me.lstSelectedServers.CheckBoxes = True
        Me.lstSelectedServers.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.clmServer})
        Me.lstSelectedServers.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lstSelectedServers.FullRowSelect = True
        Me.lstSelectedServers.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.None
        Me.lstSelectedServers.Location = New System.Drawing.Point(3, 34)
        Me.lstSelectedServers.Name = "lstSelectedServers"
        Me.lstSelectedServers.Size = New System.Drawing.Size(167, 264)
        Me.lstSelectedServers.TabIndex = 4
        Me.lstSelectedServers.UseCompatibleStateImageBehavior = False
        Me.lstSelectedServers.View = System.Windows.Forms.View.Details
        '
        'clmServer
        '
        Me.clmServer.Text = ""
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.ForeColor = System.Drawing.Color.DarkGray
        Me.Label1.Location = New System.Drawing.Point(205, 19)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(133, 13)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "(Requires Active Directory)"
        '
        'Splitter2
        '
        Me.Splitter2.Dock = System.Windows.Forms.DockStyle.Top
        Me.Splitter2.Location = New System.Drawing.Point(5, 165)
        Me.Splitter2.Name = "Splitter2"
        Me.Splitter2.Size = New System.Drawing.Size(411, 4)
        Me.Splitter2.TabIndex = 11
        Me.Splitter2.TabStop = False
        '
        'grpSecurityProfiles
        '
        Me.grpSecurityProfiles.Controls.Add(Me.prpSecurityProfiles)
        Me.grpSecurityProfiles.Controls.Add(Me.Panel1)
        Me.grpSecurityProfiles.Dock = System.Windows.Forms.DockStyle.Top
        Me.grpSecurityProfiles.Enabled = False
        Me.grpSecurityProfiles.Location = New System.Drawing.Point(5, 46)
        Me.grpSecurityProfiles.Name = "grpSecurityProfiles"
        Me.grpSecurityProfiles.Size = New System.Drawing.Size(411, 119)
        Me.grpSecurityProfiles.TabIndex = 7
        Me.grpSecurityProfiles.TabStop = False
        Me.grpSecurityProfiles.Text = "Security Profiles"
        '
        'prpSecurityProfiles
        '
        Me.prpSecurityProfiles.Dock = System.Windows.Forms.DockStyle.Fill
        Me.prpSecurityProfiles.HelpVisible = False
        Me.prpSecurityProfiles.Location = New System.Drawing.Point(3, 16)
        Me.prpSecurityProfiles.Name = "prpSecurityProfiles"
        Me.prpSecurityProfiles.PropertySort = System.Windows.Forms.PropertySort.NoSort
        Me.prpSecurityProfiles.Size = New System.Drawing.Size(335, 100)
        Me.prpSecurityProfiles.TabIndex = 1
        Me.prpSecurityProfiles.ToolbarVisible = False
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.btnRemove)
        Me.Panel1.Controls.Add(Me.btnAddNew)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Right
        Me.Panel1.Location = New System.Drawing.Point(338, 16)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(70, 100)
        Me.Panel1.TabIndex = 2
        '
        'btnRemove
        '
        Me.btnRemove.Location = New System.Drawing.Point(3, 29)
        Me.btnRemove.Name = "btnRemove"
        Me.btnRemove.Size = New System.Drawing.Size(63, 23)
        Me.btnRemove.TabIndex = 1
        Me.btnRemove.Text = "Remove"
        Me.btnRemove.UseVisualStyleBackColor = True
        '
        'btnAddNew
        '
        Me.btnAddNew.Location = New System.Drawing.Point(3, 0)
        Me.btnAddNew.Name = "btnAddNew"
        Me.btnAddNew.Size = New System.Drawing.Size(63, 23)
        Me.btnAddNew.TabIndex = 0
        Me.btnAddNew.Text = "New"
        Me.btnAddNew.UseVisualStyleBackColor = True
        '
        'chkEnableSecurity
        '
        Me.chkEnableSecurity.AutoSize = True
        Me.chkEnableSecurity.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.chkEnableSecurity.Location = New System.Drawing.Point(8, 18)
        Me.chkEnableSecurity.Name = "chkEnableSecurity"
        Me.chkEnableSecurity.Size = New System.Drawing.Size(202, 17)
        Me.chkEnableSecurity.TabIndex = 0
        Me.chkEnableSecurity.Text = "Enable BelvoNor security"
        Me.chkEnableSecurity.UseVisualStyleBackColor = True
        '
        'grpSettings
        '
        Me.grpSettings.Controls.Add(Me.Label1)
        Me.grpSettings.Controls.Add(Me.chkEnableSecurity)
        Me.grpSettings.Dock = System.Windows.Forms.DockStyle.Top
        Me.grpSettings.Location = New System.Drawing.Point(5, 5)
        Me.grpSettings.Name = "grpSettings"
        Me.grpSettings.Size = New System.Drawing.Size(588, 41)
        Me.grpSettings.TabIndex = 8
        Me.grpSettings.TabStop = False
        Me.grpSettings.Text = "BelvoNor Security"
        '
        'ezmsSecuritySettings
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.ClientSize = New System.Drawing.Size(598, 472)
        Me.DialogIcon = CType(resources.GetObject("$this.DialogIcon"), System.Drawing.Image)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Sizable
        Me.Name = "ezmsSecuritySettings"
        Me.SubTitle = "Set internal security profiles && privileges for BelvoNor"
        Me.Text = "BelvoNor Security Settings"
        Me.Title = "BelvoNor Security Settings"
        Me.pnlContent.ResumeLayout(False)
        CType(Me.pictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpPrivileges.ResumeLayout(False)
        Me.grpServerList.ResumeLayout(False)
        Me.grpSecurityProfiles.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.grpSettings.ResumeLayout(False)
        Me.grpSettings.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents grpPrivileges As System.Windows.Forms.GroupBox
    Friend WithEvents prpPrivileges As System.Windows.Forms.PropertyGrid
    Friend WithEvents Splitter1 As System.Windows.Forms.Splitter
    Friend WithEvents grpServerList As System.Windows.Forms.GroupBox
    Friend WithEvents chkAllServers As System.Windows.Forms.CheckBox
    Friend WithEvents Splitter2 As System.Windows.Forms.Splitter
    Friend WithEvents grpSecurityProfiles As System.Windows.Forms.GroupBox
    Friend WithEvents prpSecurityProfiles As System.Windows.Forms.PropertyGrid
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents btnRemove As System.Windows.Forms.Button
    Friend WithEvents btnAddNew As System.Windows.Forms.Button
    Friend WithEvents grpSettings As System.Windows.Forms.GroupBox
    Friend WithEvents chkEnableSecurity As System.Windows.Forms.CheckBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents lstSelectedServers As System.Windows.Forms.ListView
    Friend WithEvents clmServer As System.Windows.Forms.ColumnHeader
End Class
