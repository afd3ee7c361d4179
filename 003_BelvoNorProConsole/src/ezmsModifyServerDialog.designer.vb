<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ezmsModifyServerDialog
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ezmsModifyServerDialog))
        Me.lblServerName = New System.Windows.Forms.Label
        Me.txtServerName = New System.Windows.Forms.TextBox
        Me.cmbConnectionMethod = New System.Windows.Forms.ComboBox
        Me.lblConnectionMethod = New System.Windows.Forms.Label
        Me.lblPassword = New System.Windows.Forms.Label
        Me.lblUserName = New System.Windows.Forms.Label
        Me.chkIntegratedSecurity = New System.Windows.Forms.CheckBox
        Me.txtUserName = New System.Windows.Forms.TextBox
        Me.txtPassword = New System.Windows.Forms.TextBox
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
        Me.pnlContent.Controls.Add(Me.txtPassword)
        Me.pnlContent.Controls.Add(Me.txtUserName)
        Me.pnlContent.Controls.Add(Me.cmbConnectionMethod)
        Me.pnlContent.Controls.Add(Me.lblConnectionMethod)
        Me.pnlContent.Controls.Add(Me.lblPassword)
        Me.pnlContent.Controls.Add(Me.lblUserName)
        Me.pnlContent.Controls.Add(Me.chkIntegratedSecurity)
        Me.pnlContent.Controls.Add(Me.lblServerName)
        Me.pnlContent.Controls.Add(Me.txtServerName)
        Me.pnlContent.Size = New System.Drawing.Size(474, 161)
        '
        'pictureBox1
        '
        Me.pictureBox1.Image = CType(resources.GetObject("pictureBox1.Image"), System.Drawing.Image)
        '
        'lblServerName
        '
        Me.lblServerName.AutoSize = True
        Me.lblServerName.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.lblServerName.Location = New System.Drawing.Point(14, 16)
        Me.lblServerName.Name = "lblServerName"
        Me.lblServerName.Size = New System.Drawing.Size(82, 13)
        Me.lblServerName.TabIndex = 4
        Me.lblServerName.Text = "Server name:"
        '
        'txtServerName
        '
        Me.txtServerName.Location = New System.Drawing.Point(122, 13)
        Me.txtServerName.Name = "txtServerName"
        Me.txtServerName.ReadOnly = True
        Me.txtServerName.Size = New System.Drawing.Size(276, 20)
        Me.txtServerName.TabIndex = 3
        '
        'cmbConnectionMethod
        '
        Me.cmbConnectionMethod.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbConnectionMethod.FormattingEnabled = True
        Me.cmbConnectionMethod.Items.AddRange(New Object() {"Data Provider for SQL Server", "Data Provider for OLE DB"})
        Me.cmbConnectionMethod.Location = New System.Drawing.Point(122, 108)
        Me.cmbConnectionMethod.Name = "cmbConnectionMethod"
        Me.cmbConnectionMethod.Size = New System.Drawing.Size(276, 21)
        Me.cmbConnectionMethod.TabIndex = 20
        '
        'lblConnectionMethod
        '
        Me.lblConnectionMethod.AutoSize = True
        Me.lblConnectionMethod.Location = New System.Drawing.Point(14, 111)
        Me.lblConnectionMethod.Name = "lblConnectionMethod"
        Me.lblConnectionMethod.Size = New System.Drawing.Size(102, 13)
        Me.lblConnectionMethod.TabIndex = 19
        Me.lblConnectionMethod.Text = "Connection method:"
        '
        'lblPassword
        '
        Me.lblPassword.AutoSize = True
        Me.lblPassword.Location = New System.Drawing.Point(14, 88)
        Me.lblPassword.Name = "lblPassword"
        Me.lblPassword.Size = New System.Drawing.Size(56, 13)
        Me.lblPassword.TabIndex = 17
        Me.lblPassword.Text = "Password:"
        '
        'lblUserName
        '
        Me.lblUserName.AutoSize = True
        Me.lblUserName.Location = New System.Drawing.Point(14, 65)
        Me.lblUserName.Name = "lblUserName"
        Me.lblUserName.Size = New System.Drawing.Size(61, 13)
        Me.lblUserName.TabIndex = 15
        Me.lblUserName.Text = "User name:"
        '
        'chkIntegratedSecurity
        '
        Me.chkIntegratedSecurity.AutoSize = True
        Me.chkIntegratedSecurity.Checked = True
        Me.chkIntegratedSecurity.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkIntegratedSecurity.Location = New System.Drawing.Point(17, 39)
        Me.chkIntegratedSecurity.Name = "chkIntegratedSecurity"
        Me.chkIntegratedSecurity.Size = New System.Drawing.Size(134, 17)
        Me.chkIntegratedSecurity.TabIndex = 14
        Me.chkIntegratedSecurity.Text = "Use integrated security"
        Me.chkIntegratedSecurity.UseVisualStyleBackColor = True
        '
        'txtUserName
        '
        Me.txtUserName.Location = New System.Drawing.Point(122, 62)
        Me.txtUserName.Name = "txtUserName"
        Me.txtUserName.Size = New System.Drawing.Size(276, 20)
        Me.txtUserName.TabIndex = 21
        '
        'txtPassword
        '
        Me.txtPassword.Location = New System.Drawing.Point(122, 85)
        Me.txtPassword.Name = "txtPassword"
        Me.txtPassword.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtPassword.Size = New System.Drawing.Size(276, 20)
        Me.txtPassword.TabIndex = 22
        '
        'cmbAddToGroup
        '
        Me.cmbAddToGroup.FormattingEnabled = True
        Me.cmbAddToGroup.Location = New System.Drawing.Point(122, 133)
        Me.cmbAddToGroup.Name = "cmbAddToGroup"
        Me.cmbAddToGroup.Size = New System.Drawing.Size(276, 21)
        Me.cmbAddToGroup.TabIndex = 23
        '
        'lblAddToGroupTitle
        '
        Me.lblAddToGroupTitle.AutoSize = True
        Me.lblAddToGroupTitle.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.lblAddToGroupTitle.Location = New System.Drawing.Point(14, 136)
        Me.lblAddToGroupTitle.Name = "lblAddToGroupTitle"
        Me.lblAddToGroupTitle.Size = New System.Drawing.Size(84, 13)
        Me.lblAddToGroupTitle.TabIndex = 25
        Me.lblAddToGroupTitle.Text = "Add to group:"
        '
        'ezmsModifyServerDialog
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.ClientSize = New System.Drawing.Size(474, 281)
        Me.DialogIcon = CType(resources.GetObject("$this.DialogIcon"), System.Drawing.Image)
        Me.DoubleBuffered = True
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "ezmsModifyServerDialog"
        Me.SubTitle = "Modify server connection settings and synchronize all server settings"
        Me.Text = "Server Settings"
        Me.Title = "Server Settings"
        Me.pnlContent.ResumeLayout(False)
        Me.pnlContent.PerformLayout()
        CType(Me.pictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lblServerName As System.Windows.Forms.Label
    Friend WithEvents txtServerName As System.Windows.Forms.TextBox
    Friend WithEvents cmbConnectionMethod As System.Windows.Forms.ComboBox
    Friend WithEvents lblConnectionMethod As System.Windows.Forms.Label
    Friend WithEvents lblPassword As System.Windows.Forms.Label
    Friend WithEvents lblUserName As System.Windows.Forms.Label
    Friend WithEvents chkIntegratedSecurity As System.Windows.Forms.CheckBox
    Friend WithEvents txtPassword As System.Windows.Forms.TextBox
    Friend WithEvents txtUserName As System.Windows.Forms.TextBox
    Friend WithEvents cmbAddToGroup As System.Windows.Forms.ComboBox
    Friend WithEvents lblAddToGroupTitle As System.Windows.Forms.Label
End Class
