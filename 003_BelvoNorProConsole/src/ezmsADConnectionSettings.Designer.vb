<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ezmsADConnectionSettings
#Region "Windows Form Designer generated code "
    'Dispose overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
        If Disposing Then
            If Not components Is Nothing Then
                components.Dispose()
            End If
        End If
		MyBase.Dispose(Disposing)
    End Sub
    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ezmsADConnectionSettings))
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.lblRootPathDesc = New System.Windows.Forms.Label
        Me.txtPassword = New System.Windows.Forms.TextBox
        Me.txtUserName = New System.Windows.Forms.TextBox
        Me.txtRootPath = New System.Windows.Forms.TextBox
        Me.lblPasswordTitle = New System.Windows.Forms.Label
        Me.lblUserNameTitle = New System.Windows.Forms.Label
        Me.lblRootPathTitle = New System.Windows.Forms.Label
        Me.radCustomSettings = New System.Windows.Forms.RadioButton
        Me.radUserSettings = New System.Windows.Forms.RadioButton
        Me.grpGroupMembership = New System.Windows.Forms.GroupBox
        Me.lstUserGroups = New System.Windows.Forms.ListBox
        Me.btnShowGroups = New System.Windows.Forms.Button
        Me.cmbSelectUser = New System.Windows.Forms.ComboBox
        Me.lblSelectUserTitle = New System.Windows.Forms.Label
        Me.pnlContent.SuspendLayout()
        CType(Me.pictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox1.SuspendLayout()
        Me.grpGroupMembership.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlContent
        '
        Me.pnlContent.Controls.Add(Me.grpGroupMembership)
        Me.pnlContent.Controls.Add(Me.GroupBox1)
        Me.pnlContent.Size = New System.Drawing.Size(368, 349)
        '
        'pictureBox1
        '
        Me.pictureBox1.Image = CType(resources.GetObject("pictureBox1.Image"), System.Drawing.Image)
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.lblRootPathDesc)
        Me.GroupBox1.Controls.Add(Me.txtPassword)
        Me.GroupBox1.Controls.Add(Me.txtUserName)
        Me.GroupBox1.Controls.Add(Me.txtRootPath)
        Me.GroupBox1.Controls.Add(Me.lblPasswordTitle)
        Me.GroupBox1.Controls.Add(Me.lblUserNameTitle)
        Me.GroupBox1.Controls.Add(Me.lblRootPathTitle)
        Me.GroupBox1.Controls.Add(Me.radCustomSettings)
        Me.GroupBox1.Controls.Add(Me.radUserSettings)
        Me.GroupBox1.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox1.Location = New System.Drawing.Point(10, 10)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(348, 152)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Active Directory Connection Settings"
        '
        'lblRootPathDesc
        '
        Me.lblRootPathDesc.AutoSize = True
        Me.lblRootPathDesc.ForeColor = System.Drawing.Color.DarkGray
        Me.lblRootPathDesc.Location = New System.Drawing.Point(17, 86)
        Me.lblRootPathDesc.Name = "lblRootPathDesc"
        Me.lblRootPathDesc.Size = New System.Drawing.Size(197, 13)
        Me.lblRootPathDesc.TabIndex = 4
        Me.lblRootPathDesc.Text = "(e.g: LDAP://IPADDRESS/CN=domain)"
        '
        'txtPassword
        '
        Me.txtPassword.Location = New System.Drawing.Point(154, 125)
        Me.txtPassword.Name = "txtPassword"
        Me.txtPassword.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtPassword.Size = New System.Drawing.Size(188, 20)
        Me.txtPassword.TabIndex = 8
        '
        'txtUserName
        '
        Me.txtUserName.Location = New System.Drawing.Point(154, 102)
        Me.txtUserName.Name = "txtUserName"
        Me.txtUserName.Size = New System.Drawing.Size(188, 20)
        Me.txtUserName.TabIndex = 6
        '
        'txtRootPath
        '
        Me.txtRootPath.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtRootPath.Location = New System.Drawing.Point(154, 65)
        Me.txtRootPath.Name = "txtRootPath"
        Me.txtRootPath.Size = New System.Drawing.Size(188, 20)
        Me.txtRootPath.TabIndex = 3
        '
        'lblPasswordTitle
        '
        Me.lblPasswordTitle.AutoSize = True
        Me.lblPasswordTitle.Location = New System.Drawing.Point(18, 128)
        Me.lblPasswordTitle.Name = "lblPasswordTitle"
        Me.lblPasswordTitle.Size = New System.Drawing.Size(94, 13)
        Me.lblPasswordTitle.TabIndex = 7
        Me.lblPasswordTitle.Text = "Domain password:"
        '
        'lblUserNameTitle
        '
        Me.lblUserNameTitle.AutoSize = True
        Me.lblUserNameTitle.Location = New System.Drawing.Point(18, 105)
        Me.lblUserNameTitle.Name = "lblUserNameTitle"
        Me.lblUserNameTitle.Size = New System.Drawing.Size(98, 13)
        Me.lblUserNameTitle.TabIndex = 5
        Me.lblUserNameTitle.Text = "Domain user name:"
        '
        'lblRootPathTitle
        '
        Me.lblRootPathTitle.AutoSize = True
        Me.lblRootPathTitle.Location = New System.Drawing.Point(18, 68)
        Me.lblRootPathTitle.Name = "lblRootPathTitle"
        Me.lblRootPathTitle.Size = New System.Drawing.Size(130, 13)
        Me.lblRootPathTitle.TabIndex = 2
        Me.lblRootPathTitle.Text = "Active Directory root path:"
        '
        'radCustomSettings
        '
        Me.radCustomSettings.AutoSize = True
        Me.radCustomSettings.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.radCustomSettings.Location = New System.Drawing.Point(6, 42)
        Me.radCustomSettings.Name = "radCustomSettings"
        Me.radCustomSettings.Size = New System.Drawing.Size(139, 17)
        Me.radCustomSettings.TabIndex = 1
        Me.radCustomSettings.Text = "Use custom settings"
        Me.radCustomSettings.UseVisualStyleBackColor = True
        '
        'radUserSettings
        '
        Me.radUserSettings.AutoSize = True
        Me.radUserSettings.Checked = True
        Me.radUserSettings.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.radUserSettings.Location = New System.Drawing.Point(6, 19)
        Me.radUserSettings.Name = "radUserSettings"
        Me.radUserSettings.Size = New System.Drawing.Size(167, 17)
        Me.radUserSettings.TabIndex = 0
        Me.radUserSettings.TabStop = True
        Me.radUserSettings.Text = "Use current user settings"
        Me.radUserSettings.UseVisualStyleBackColor = True
        '
        'grpGroupMembership
        '
        Me.grpGroupMembership.Controls.Add(Me.lstUserGroups)
        Me.grpGroupMembership.Controls.Add(Me.btnShowGroups)
        Me.grpGroupMembership.Controls.Add(Me.cmbSelectUser)
        Me.grpGroupMembership.Controls.Add(Me.lblSelectUserTitle)
        Me.grpGroupMembership.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grpGroupMembership.Location = New System.Drawing.Point(10, 162)
        Me.grpGroupMembership.Name = "grpGroupMembership"
        Me.grpGroupMembership.Size = New System.Drawing.Size(348, 177)
        Me.grpGroupMembership.TabIndex = 1
        Me.grpGroupMembership.TabStop = False
        Me.grpGroupMembership.Text = "User Group Membership Viewer"
        '
        'lstUserGroups
        '
        Me.lstUserGroups.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lstUserGroups.FormattingEnabled = True
        Me.lstUserGroups.Location = New System.Drawing.Point(6, 65)
        Me.lstUserGroups.Name = "lstUserGroups"
        Me.lstUserGroups.ScrollAlwaysVisible = True
        Me.lstUserGroups.Size = New System.Drawing.Size(336, 95)
        Me.lstUserGroups.TabIndex = 3
        '
        'btnShowGroups
        '
        Me.btnShowGroups.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnShowGroups.Location = New System.Drawing.Point(254, 38)
        Me.btnShowGroups.Name = "btnShowGroups"
        Me.btnShowGroups.Size = New System.Drawing.Size(88, 21)
        Me.btnShowGroups.TabIndex = 2
        Me.btnShowGroups.Text = "Show Groups"
        Me.btnShowGroups.UseVisualStyleBackColor = True
        '
        'cmbSelectUser
        '
        Me.cmbSelectUser.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmbSelectUser.FormattingEnabled = True
        Me.cmbSelectUser.Location = New System.Drawing.Point(6, 38)
        Me.cmbSelectUser.Name = "cmbSelectUser"
        Me.cmbSelectUser.Size = New System.Drawing.Size(242, 21)
        Me.cmbSelectUser.TabIndex = 1
        '
        'lblSelectUserTitle
        '
        Me.lblSelectUserTitle.AutoSize = True
        Me.lblSelectUserTitle.Location = New System.Drawing.Point(6, 22)
        Me.lblSelectUserTitle.Name = "lblSelectUserTitle"
        Me.lblSelectUserTitle.Size = New System.Drawing.Size(256, 13)
        Me.lblSelectUserTitle.TabIndex = 0
        Me.lblSelectUserTitle.Text = "Select/enter a user name to view group membership:"
        '
        'ezmsADConnectionSettings
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.ClientSize = New System.Drawing.Size(368, 469)
        Me.DialogIcon = CType(resources.GetObject("$this.DialogIcon"), System.Drawing.Image)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.SizableToolWindow
        Me.Name = "ezmsADConnectionSettings"
        Me.SubTitle = "Active Directory connection settings"
        Me.Text = "Active Directory Settings"
        Me.Title = "Active Directory Settings"
        Me.pnlContent.ResumeLayout(False)
        CType(Me.pictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.grpGroupMembership.ResumeLayout(False)
        Me.grpGroupMembership.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
	Friend WithEvents lblRootPathDesc As System.Windows.Forms.Label
	Friend WithEvents txtPassword As System.Windows.Forms.TextBox
	Friend WithEvents txtUserName As System.Windows.Forms.TextBox
	Friend WithEvents txtRootPath As System.Windows.Forms.TextBox
	Friend WithEvents lblPasswordTitle As System.Windows.Forms.Label
	Friend WithEvents lblUserNameTitle As System.Windows.Forms.Label
	Friend WithEvents lblRootPathTitle As System.Windows.Forms.Label
	Friend WithEvents radCustomSettings As System.Windows.Forms.RadioButton
	Friend WithEvents radUserSettings As System.Windows.Forms.RadioButton
    Friend WithEvents grpGroupMembership As System.Windows.Forms.GroupBox
    Friend WithEvents lstUserGroups As System.Windows.Forms.ListBox
    Friend WithEvents btnShowGroups As System.Windows.Forms.Button
    Friend WithEvents cmbSelectUser As System.Windows.Forms.ComboBox
    Friend WithEvents lblSelectUserTitle As System.Windows.Forms.Label
#End Region
End Class
