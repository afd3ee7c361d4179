<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ezmsAlneTroRepositoryLogin
    Inherits BelvoNor.Pro.Console.ezmsPopupDialogOkCancel

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ezmsAlneTroRepositoryLogin))
        Me.Label6 = New System.Windows.Forms.Label
        Me.cmbServers = New System.Windows.Forms.ComboBox
        Me.txtPassword = New System.Windows.Forms.TextBox
        Me.txtUserName = New System.Windows.Forms.TextBox
        Me.cmbConnectionMethod = New System.Windows.Forms.ComboBox
        Me.lblConnectionMethod = New System.Windows.Forms.Label
        Me.lblPassword = New System.Windows.Forms.Label
        Me.lblUserName = New System.Windows.Forms.Label
        Me.chkIntegratedSecurity = New System.Windows.Forms.CheckBox
        Me.chkAdvancedSettings = New System.Windows.Forms.CheckBox
        Me.chkManageServer = New System.Windows.Forms.CheckBox
        Me.pnlContent.SuspendLayout()
        CType(Me.pictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'pnlContent
        '
        Me.pnlContent.Controls.Add(Me.chkManageServer)
        Me.pnlContent.Controls.Add(Me.chkAdvancedSettings)
        Me.pnlContent.Controls.Add(Me.txtPassword)
        Me.pnlContent.Controls.Add(Me.txtUserName)
        Me.pnlContent.Controls.Add(Me.cmbConnectionMethod)
        Me.pnlContent.Controls.Add(Me.lblConnectionMethod)
        Me.pnlContent.Controls.Add(Me.lblPassword)
        Me.pnlContent.Controls.Add(Me.lblUserName)
        Me.pnlContent.Controls.Add(Me.chkIntegratedSecurity)
        Me.pnlContent.Controls.Add(Me.cmbServers)
        Me.pnlContent.Controls.Add(Me.Label6)
        Me.pnlContent.Size = New System.Drawing.Size(474, 189)
        '
        'pictureBox1
        '
        Me.pictureBox1.Image = CType(resources.GetObject("pictureBox1.Image"), System.Drawing.Image)
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.Label6.Location = New System.Drawing.Point(13, 19)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(176, 13)
        Me.Label6.TabIndex = 3
        Me.Label6.Text = "Select your repository server:"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cmbServers
        '
        Me.cmbServers.FormattingEnabled = True
        Me.cmbServers.Location = New System.Drawing.Point(195, 16)
        Me.cmbServers.Name = "cmbServers"
        Me.cmbServers.Size = New System.Drawing.Size(224, 21)
        Me.cmbServers.TabIndex = 4
        '
        'txtPassword
        '
        Me.txtPassword.Location = New System.Drawing.Point(121, 93)
        Me.txtPassword.Name = "txtPassword"
        Me.txtPassword.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtPassword.Size = New System.Drawing.Size(298, 20)
        Me.txtPassword.TabIndex = 29
        '
        'txtUserName
        '
        Me.txtUserName.Location = New System.Drawing.Point(121, 70)
        Me.txtUserName.Name = "txtUserName"
        Me.txtUserName.Size = New System.Drawing.Size(298, 20)
        Me.txtUserName.TabIndex = 28
        '
        'cmbConnectionMethod
        '
        Me.cmbConnectionMethod.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbConnectionMethod.FormattingEnabled = True
        Me.cmbConnectionMethod.Items.AddRange(New Object() {"Data Provider for SQL Server", "Data Provider for OLE DB"})
        Me.cmbConnectionMethod.Location = New System.Drawing.Point(121, 116)
        Me.cmbConnectionMethod.Name = "cmbConnectionMethod"
        Me.cmbConnectionMethod.Size = New System.Drawing.Size(298, 21)
        Me.cmbConnectionMethod.TabIndex = 27
        '
        'lblConnectionMethod
        '
        Me.lblConnectionMethod.AutoSize = True
        Me.lblConnectionMethod.Location = New System.Drawing.Point(13, 119)
        Me.lblConnectionMethod.Name = "lblConnectionMethod"
        Me.lblConnectionMethod.Size = New System.Drawing.Size(102, 13)
        Me.lblConnectionMethod.TabIndex = 26
        Me.lblConnectionMethod.Text = "Connection method:"
        '
        'lblPassword
        '
        Me.lblPassword.AutoSize = True
        Me.lblPassword.Location = New System.Drawing.Point(13, 96)
        Me.lblPassword.Name = "lblPassword"
        Me.lblPassword.Size = New System.Drawing.Size(56, 13)
        Me.lblPassword.TabIndex = 25
        Me.lblPassword.Text = "Password:"
        '
        'lblUserName
        '
        Me.lblUserName.AutoSize = True
        Me.lblUserName.Location = New System.Drawing.Point(13, 73)
        Me.lblUserName.Name = "lblUserName"
        Me.lblUserName.Size = New System.Drawing.Size(61, 13)
        Me.lblUserName.TabIndex = 24
        Me.lblUserName.Text = "User name:"
        '
        'chkIntegratedSecurity
        '
        Me.chkIntegratedSecurity.AutoSize = True
        Me.chkIntegratedSecurity.Checked = True
        Me.chkIntegratedSecurity.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkIntegratedSecurity.Location = New System.Drawing.Point(16, 44)
        Me.chkIntegratedSecurity.Name = "chkIntegratedSecurity"
        Me.chkIntegratedSecurity.Size = New System.Drawing.Size(134, 17)
        Me.chkIntegratedSecurity.TabIndex = 23
        Me.chkIntegratedSecurity.Text = "Use integrated security"
        Me.chkIntegratedSecurity.UseVisualStyleBackColor = True
        '
        'chkAdvancedSettings
        '
        Me.chkAdvancedSettings.AutoSize = True
        Me.chkAdvancedSettings.Location = New System.Drawing.Point(13, 143)
        Me.chkAdvancedSettings.Name = "chkAdvancedSettings"
        Me.chkAdvancedSettings.Size = New System.Drawing.Size(265, 17)
        Me.chkAdvancedSettings.TabIndex = 30
        Me.chkAdvancedSettings.Text = "Open  advanced settings when this dialog finishes."
        Me.chkAdvancedSettings.UseVisualStyleBackColor = True
        '
        'chkManageServer
        '
        Me.chkManageServer.AutoSize = True
        Me.chkManageServer.Checked = True
        Me.chkManageServer.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkManageServer.Location = New System.Drawing.Point(13, 166)
        Me.chkManageServer.Name = "chkManageServer"
        Me.chkManageServer.Size = New System.Drawing.Size(399, 17)
        Me.chkManageServer.TabIndex = 31
        Me.chkManageServer.Text = "Manage this server using BelvoNor (Automatically add it to the repository)"
        Me.chkManageServer.UseVisualStyleBackColor = True
        '
        'ezmsAlneTroRepositoryLogin
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(474, 309)
        Me.DialogIcon = CType(resources.GetObject("$this.DialogIcon"), System.Drawing.Image)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "ezmsAlneTroRepositoryLogin"
        Me.SubTitle = "Login to your BelvoNor Pro repository server"
        Me.Text = "BelvoNor Pro Repository"
        Me.Title = "BelvoNor Pro Repository"
        Me.pnlContent.ResumeLayout(False)
        Me.pnlContent.PerformLayout()
        CType(Me.pictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents cmbServers As System.Windows.Forms.ComboBox
    Friend WithEvents txtPassword As System.Windows.Forms.TextBox
    Friend WithEvents txtUserName As System.Windows.Forms.TextBox
    Friend WithEvents cmbConnectionMethod As System.Windows.Forms.ComboBox
    Friend WithEvents lblConnectionMethod As System.Windows.Forms.Label
    Friend WithEvents lblPassword As System.Windows.Forms.Label
    Friend WithEvents lblUserName As System.Windows.Forms.Label
    Friend WithEvents chkIntegratedSecurity As System.Windows.Forms.CheckBox
    Friend WithEvents chkAdvancedSettings As System.Windows.Forms.CheckBox
    Friend WithEvents chkManageServer As System.Windows.Forms.CheckBox
End Class
