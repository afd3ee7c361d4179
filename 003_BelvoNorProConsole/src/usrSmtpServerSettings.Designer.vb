<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class usrSmtpServerSettings
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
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
        Me.grpSmtpServer = New System.Windows.Forms.GroupBox
        Me.btnClear = New System.Windows.Forms.Button
        Me.btnSaveSettings = New System.Windows.Forms.Button
        Me.txtSenderAccount = New System.Windows.Forms.TextBox
        Me.lblSenderAccount = New System.Windows.Forms.Label
        Me.txtSmtpVerifyPassword = New System.Windows.Forms.TextBox
        Me.txtSmtpPassword = New System.Windows.Forms.TextBox
        Me.txtSmtpUserName = New System.Windows.Forms.TextBox
        Me.lblSmtpVerifyPassword = New System.Windows.Forms.Label
        Me.lblSmtpPassword = New System.Windows.Forms.Label
        Me.lblSmtpUserName = New System.Windows.Forms.Label
        Me.txtSmtpServer = New System.Windows.Forms.TextBox
        Me.lblSmtpServer = New System.Windows.Forms.Label
        Me.grpSmtpTest = New System.Windows.Forms.GroupBox
        Me.btnSmtpTest = New System.Windows.Forms.Button
        Me.txtSmtpTestEmail = New System.Windows.Forms.TextBox
        Me.lblSmtpTestEmail = New System.Windows.Forms.Label
        Me.chkInheritDefaultSettings = New System.Windows.Forms.CheckBox
        Me.grpSmtpServer.SuspendLayout()
        Me.grpSmtpTest.SuspendLayout()
        Me.SuspendLayout()
        '
        'grpSmtpServer
        '
        Me.grpSmtpServer.Controls.Add(Me.btnClear)
        Me.grpSmtpServer.Controls.Add(Me.btnSaveSettings)
        Me.grpSmtpServer.Controls.Add(Me.txtSenderAccount)
        Me.grpSmtpServer.Controls.Add(Me.lblSenderAccount)
        Me.grpSmtpServer.Controls.Add(Me.txtSmtpVerifyPassword)
        Me.grpSmtpServer.Controls.Add(Me.txtSmtpPassword)
        Me.grpSmtpServer.Controls.Add(Me.txtSmtpUserName)
        Me.grpSmtpServer.Controls.Add(Me.lblSmtpVerifyPassword)
        Me.grpSmtpServer.Controls.Add(Me.lblSmtpPassword)
        Me.grpSmtpServer.Controls.Add(Me.lblSmtpUserName)
        Me.grpSmtpServer.Controls.Add(Me.txtSmtpServer)
        Me.grpSmtpServer.Controls.Add(Me.lblSmtpServer)
        Me.grpSmtpServer.Dock = System.Windows.Forms.DockStyle.Top
        Me.grpSmtpServer.Location = New System.Drawing.Point(5, 22)
        Me.grpSmtpServer.Name = "grpSmtpServer"
        Me.grpSmtpServer.Size = New System.Drawing.Size(390, 155)
        Me.grpSmtpServer.TabIndex = 1
        Me.grpSmtpServer.TabStop = False
        Me.grpSmtpServer.Text = "SMTP Server Settings"
        '
        'btnClear
        '
        Me.btnClear.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnClear.Location = New System.Drawing.Point(270, 101)
        Me.btnClear.Name = "btnClear"
        Me.btnClear.Size = New System.Drawing.Size(114, 21)
        Me.btnClear.TabIndex = 11
        Me.btnClear.Text = "Clear SMTP Settings"
        Me.btnClear.UseVisualStyleBackColor = True
        '
        'btnSaveSettings
        '
        Me.btnSaveSettings.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnSaveSettings.Location = New System.Drawing.Point(270, 128)
        Me.btnSaveSettings.Name = "btnSaveSettings"
        Me.btnSaveSettings.Size = New System.Drawing.Size(114, 21)
        Me.btnSaveSettings.TabIndex = 10
        Me.btnSaveSettings.Text = "Save SMTP Settings"
        Me.btnSaveSettings.UseVisualStyleBackColor = True
        '
        'txtSenderAccount
        '
        Me.txtSenderAccount.Location = New System.Drawing.Point(6, 128)
        Me.txtSenderAccount.Name = "txtSenderAccount"
        Me.txtSenderAccount.Size = New System.Drawing.Size(262, 21)
        Me.txtSenderAccount.TabIndex = 9
        '
        'lblSenderAccount
        '
        Me.lblSenderAccount.AutoSize = True
        Me.lblSenderAccount.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.lblSenderAccount.Location = New System.Drawing.Point(6, 112)
        Me.lblSenderAccount.Name = "lblSenderAccount"
        Me.lblSenderAccount.Size = New System.Drawing.Size(220, 13)
        Me.lblSenderAccount.TabIndex = 8
        Me.lblSenderAccount.Text = "Sender account (the ""from"" address):"
        '
        'txtSmtpVerifyPassword
        '
        Me.txtSmtpVerifyPassword.Location = New System.Drawing.Point(96, 88)
        Me.txtSmtpVerifyPassword.Name = "txtSmtpVerifyPassword"
        Me.txtSmtpVerifyPassword.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtSmtpVerifyPassword.Size = New System.Drawing.Size(172, 21)
        Me.txtSmtpVerifyPassword.TabIndex = 7
        '
        'txtSmtpPassword
        '
        Me.txtSmtpPassword.Location = New System.Drawing.Point(96, 65)
        Me.txtSmtpPassword.Name = "txtSmtpPassword"
        Me.txtSmtpPassword.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtSmtpPassword.Size = New System.Drawing.Size(172, 21)
        Me.txtSmtpPassword.TabIndex = 5
        '
        'txtSmtpUserName
        '
        Me.txtSmtpUserName.Location = New System.Drawing.Point(96, 42)
        Me.txtSmtpUserName.Name = "txtSmtpUserName"
        Me.txtSmtpUserName.Size = New System.Drawing.Size(172, 21)
        Me.txtSmtpUserName.TabIndex = 3
        '
        'lblSmtpVerifyPassword
        '
        Me.lblSmtpVerifyPassword.AutoSize = True
        Me.lblSmtpVerifyPassword.Location = New System.Drawing.Point(6, 91)
        Me.lblSmtpVerifyPassword.Name = "lblSmtpVerifyPassword"
        Me.lblSmtpVerifyPassword.Size = New System.Drawing.Size(88, 13)
        Me.lblSmtpVerifyPassword.TabIndex = 6
        Me.lblSmtpVerifyPassword.Text = "Verify password:"
        '
        'lblSmtpPassword
        '
        Me.lblSmtpPassword.AutoSize = True
        Me.lblSmtpPassword.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.lblSmtpPassword.Location = New System.Drawing.Point(6, 68)
        Me.lblSmtpPassword.Name = "lblSmtpPassword"
        Me.lblSmtpPassword.Size = New System.Drawing.Size(64, 13)
        Me.lblSmtpPassword.TabIndex = 4
        Me.lblSmtpPassword.Text = "Password:"
        '
        'lblSmtpUserName
        '
        Me.lblSmtpUserName.AutoSize = True
        Me.lblSmtpUserName.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.lblSmtpUserName.Location = New System.Drawing.Point(6, 45)
        Me.lblSmtpUserName.Name = "lblSmtpUserName"
        Me.lblSmtpUserName.Size = New System.Drawing.Size(68, 13)
        Me.lblSmtpUserName.TabIndex = 2
        Me.lblSmtpUserName.Text = "Username:"
        '
        'txtSmtpServer
        '
        Me.txtSmtpServer.Location = New System.Drawing.Point(96, 19)
        Me.txtSmtpServer.Name = "txtSmtpServer"
        Me.txtSmtpServer.Size = New System.Drawing.Size(211, 21)
        Me.txtSmtpServer.TabIndex = 1
        '
        'lblSmtpServer
        '
        Me.lblSmtpServer.AutoSize = True
        Me.lblSmtpServer.Location = New System.Drawing.Point(4, 22)
        Me.lblSmtpServer.Name = "lblSmtpServer"
        Me.lblSmtpServer.Size = New System.Drawing.Size(72, 13)
        Me.lblSmtpServer.TabIndex = 0
        Me.lblSmtpServer.Text = "SMTP Server:"
        '
        'grpSmtpTest
        '
        Me.grpSmtpTest.Controls.Add(Me.btnSmtpTest)
        Me.grpSmtpTest.Controls.Add(Me.txtSmtpTestEmail)
        Me.grpSmtpTest.Controls.Add(Me.lblSmtpTestEmail)
        Me.grpSmtpTest.Dock = System.Windows.Forms.DockStyle.Top
        Me.grpSmtpTest.Location = New System.Drawing.Point(5, 177)
        Me.grpSmtpTest.Name = "grpSmtpTest"
        Me.grpSmtpTest.Size = New System.Drawing.Size(390, 63)
        Me.grpSmtpTest.TabIndex = 2
        Me.grpSmtpTest.TabStop = False
        Me.grpSmtpTest.Text = "SMTP Settings Test"
        '
        'btnSmtpTest
        '
        Me.btnSmtpTest.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnSmtpTest.Location = New System.Drawing.Point(270, 35)
        Me.btnSmtpTest.Name = "btnSmtpTest"
        Me.btnSmtpTest.Size = New System.Drawing.Size(114, 21)
        Me.btnSmtpTest.TabIndex = 2
        Me.btnSmtpTest.Text = "Test SMTP Settings"
        Me.btnSmtpTest.UseVisualStyleBackColor = True
        '
        'txtSmtpTestEmail
        '
        Me.txtSmtpTestEmail.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtSmtpTestEmail.Location = New System.Drawing.Point(6, 35)
        Me.txtSmtpTestEmail.Name = "txtSmtpTestEmail"
        Me.txtSmtpTestEmail.Size = New System.Drawing.Size(258, 21)
        Me.txtSmtpTestEmail.TabIndex = 1
        '
        'lblSmtpTestEmail
        '
        Me.lblSmtpTestEmail.AutoSize = True
        Me.lblSmtpTestEmail.Location = New System.Drawing.Point(6, 19)
        Me.lblSmtpTestEmail.Name = "lblSmtpTestEmail"
        Me.lblSmtpTestEmail.Size = New System.Drawing.Size(133, 13)
        Me.lblSmtpTestEmail.TabIndex = 0
        Me.lblSmtpTestEmail.Text = "E-mail address for testing:"
        '
        'chkInheritDefaultSettings
        '
        Me.chkInheritDefaultSettings.AutoSize = True
        Me.chkInheritDefaultSettings.Dock = System.Windows.Forms.DockStyle.Top
        Me.chkInheritDefaultSettings.Location = New System.Drawing.Point(5, 5)
        Me.chkInheritDefaultSettings.Name = "chkInheritDefaultSettings"
        Me.chkInheritDefaultSettings.Size = New System.Drawing.Size(390, 17)
        Me.chkInheritDefaultSettings.TabIndex = 0
        Me.chkInheritDefaultSettings.Text = "Use SMTP Server default settings"
        Me.chkInheritDefaultSettings.UseVisualStyleBackColor = True
        '
        'usrSmtpServerSettings
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoSize = True
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.Controls.Add(Me.grpSmtpTest)
        Me.Controls.Add(Me.grpSmtpServer)
        Me.Controls.Add(Me.chkInheritDefaultSettings)
        Me.DoubleBuffered = True
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Name = "usrSmtpServerSettings"
        Me.Padding = New System.Windows.Forms.Padding(5)
        Me.Size = New System.Drawing.Size(400, 250)
        Me.grpSmtpServer.ResumeLayout(False)
        Me.grpSmtpServer.PerformLayout()
        Me.grpSmtpTest.ResumeLayout(False)
        Me.grpSmtpTest.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents grpSmtpServer As System.Windows.Forms.GroupBox
    Friend WithEvents txtSenderAccount As System.Windows.Forms.TextBox
    Friend WithEvents lblSenderAccount As System.Windows.Forms.Label
    Friend WithEvents txtSmtpVerifyPassword As System.Windows.Forms.TextBox
    Friend WithEvents txtSmtpPassword As System.Windows.Forms.TextBox
    Friend WithEvents txtSmtpUserName As System.Windows.Forms.TextBox
    Friend WithEvents lblSmtpVerifyPassword As System.Windows.Forms.Label
    Friend WithEvents lblSmtpPassword As System.Windows.Forms.Label
    Friend WithEvents lblSmtpUserName As System.Windows.Forms.Label
    Friend WithEvents txtSmtpServer As System.Windows.Forms.TextBox
    Friend WithEvents lblSmtpServer As System.Windows.Forms.Label
    Friend WithEvents grpSmtpTest As System.Windows.Forms.GroupBox
    Friend WithEvents txtSmtpTestEmail As System.Windows.Forms.TextBox
    Friend WithEvents lblSmtpTestEmail As System.Windows.Forms.Label
    Friend WithEvents btnSmtpTest As System.Windows.Forms.Button
    Friend WithEvents chkInheritDefaultSettings As System.Windows.Forms.CheckBox
    Friend WithEvents btnSaveSettings As System.Windows.Forms.Button
    Friend WithEvents btnClear As System.Windows.Forms.Button

End Class
