<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class usrTsmConfiguration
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
        Me.chkInheritDefaultSettings = New System.Windows.Forms.CheckBox
        Me.grpTsmSettings = New System.Windows.Forms.GroupBox
        Me.chkPasswordAccessGenerate = New System.Windows.Forms.CheckBox
        Me.btnBrowse = New System.Windows.Forms.Button
        Me.txtTsmConfigurationFile = New System.Windows.Forms.TextBox
        Me.txtServerNodePassword = New System.Windows.Forms.TextBox
        Me.txtServerNodeCustomName = New System.Windows.Forms.TextBox
        Me.radServerNodeServerName = New System.Windows.Forms.RadioButton
        Me.radServerNodeCustomName = New System.Windows.Forms.RadioButton
        Me.lblTsmConfigurationFile = New System.Windows.Forms.Label
        Me.lblServerNodePassword = New System.Windows.Forms.Label
        Me.lblServerNode = New System.Windows.Forms.Label
        Me.btnSaveSettings = New System.Windows.Forms.Button
        Me.btnClear = New System.Windows.Forms.Button
        Me.btnTest = New System.Windows.Forms.Button
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.grpTsmSettings.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'chkInheritDefaultSettings
        '
        Me.chkInheritDefaultSettings.AutoSize = True
        Me.chkInheritDefaultSettings.Dock = System.Windows.Forms.DockStyle.Top
        Me.chkInheritDefaultSettings.Location = New System.Drawing.Point(5, 5)
        Me.chkInheritDefaultSettings.Name = "chkInheritDefaultSettings"
        Me.chkInheritDefaultSettings.Size = New System.Drawing.Size(408, 17)
        Me.chkInheritDefaultSettings.TabIndex = 0
        Me.chkInheritDefaultSettings.Text = "Use default TSM settings"
        Me.chkInheritDefaultSettings.UseVisualStyleBackColor = True
        '
        'grpTsmSettings
        '
        Me.grpTsmSettings.Controls.Add(Me.chkPasswordAccessGenerate)
        Me.grpTsmSettings.Controls.Add(Me.btnBrowse)
        Me.grpTsmSettings.Controls.Add(Me.txtTsmConfigurationFile)
        Me.grpTsmSettings.Controls.Add(Me.txtServerNodePassword)
        Me.grpTsmSettings.Controls.Add(Me.txtServerNodeCustomName)
        Me.grpTsmSettings.Controls.Add(Me.radServerNodeServerName)
        Me.grpTsmSettings.Controls.Add(Me.radServerNodeCustomName)
        Me.grpTsmSettings.Controls.Add(Me.lblTsmConfigurationFile)
        Me.grpTsmSettings.Controls.Add(Me.lblServerNodePassword)
        Me.grpTsmSettings.Controls.Add(Me.lblServerNode)
        Me.grpTsmSettings.Dock = System.Windows.Forms.DockStyle.Top
        Me.grpTsmSettings.Location = New System.Drawing.Point(5, 22)
        Me.grpTsmSettings.Name = "grpTsmSettings"
        Me.grpTsmSettings.Size = New System.Drawing.Size(408, 138)
        Me.grpTsmSettings.TabIndex = 1
        Me.grpTsmSettings.TabStop = False
        Me.grpTsmSettings.Text = "TSM Settings"
        '
        'chkPasswordAccessGenerate
        '
        Me.chkPasswordAccessGenerate.AutoSize = True
        Me.chkPasswordAccessGenerate.Location = New System.Drawing.Point(10, 116)
        Me.chkPasswordAccessGenerate.Name = "chkPasswordAccessGenerate"
        Me.chkPasswordAccessGenerate.Size = New System.Drawing.Size(299, 17)
        Me.chkPasswordAccessGenerate.TabIndex = 9
        Me.chkPasswordAccessGenerate.Text = "GENERATE password access from TSM configuration file"
        Me.chkPasswordAccessGenerate.UseVisualStyleBackColor = True
        '
        'btnBrowse
        '
        Me.btnBrowse.Location = New System.Drawing.Point(371, 90)
        Me.btnBrowse.Name = "btnBrowse"
        Me.btnBrowse.Size = New System.Drawing.Size(25, 20)
        Me.btnBrowse.TabIndex = 8
        Me.btnBrowse.Text = "..."
        Me.btnBrowse.UseVisualStyleBackColor = True
        '
        'txtTsmConfigurationFile
        '
        Me.txtTsmConfigurationFile.Location = New System.Drawing.Point(151, 90)
        Me.txtTsmConfigurationFile.Name = "txtTsmConfigurationFile"
        Me.txtTsmConfigurationFile.Size = New System.Drawing.Size(214, 20)
        Me.txtTsmConfigurationFile.TabIndex = 7
        '
        'txtServerNodePassword
        '
        Me.txtServerNodePassword.Location = New System.Drawing.Point(151, 67)
        Me.txtServerNodePassword.Name = "txtServerNodePassword"
        Me.txtServerNodePassword.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtServerNodePassword.Size = New System.Drawing.Size(245, 20)
        Me.txtServerNodePassword.TabIndex = 5
        '
        'txtServerNodeCustomName
        '
        Me.txtServerNodeCustomName.Location = New System.Drawing.Point(239, 39)
        Me.txtServerNodeCustomName.Name = "txtServerNodeCustomName"
        Me.txtServerNodeCustomName.Size = New System.Drawing.Size(157, 20)
        Me.txtServerNodeCustomName.TabIndex = 3
        '
        'radServerNodeServerName
        '
        Me.radServerNodeServerName.AutoSize = True
        Me.radServerNodeServerName.Checked = True
        Me.radServerNodeServerName.Location = New System.Drawing.Point(93, 19)
        Me.radServerNodeServerName.Name = "radServerNodeServerName"
        Me.radServerNodeServerName.Size = New System.Drawing.Size(211, 17)
        Me.radServerNodeServerName.TabIndex = 1
        Me.radServerNodeServerName.TabStop = True
        Me.radServerNodeServerName.Text = "Use the server name as the node name"
        Me.radServerNodeServerName.UseVisualStyleBackColor = True
        '
        'radServerNodeCustomName
        '
        Me.radServerNodeCustomName.AutoSize = True
        Me.radServerNodeCustomName.Location = New System.Drawing.Point(93, 40)
        Me.radServerNodeCustomName.Name = "radServerNodeCustomName"
        Me.radServerNodeCustomName.Size = New System.Drawing.Size(140, 17)
        Me.radServerNodeCustomName.TabIndex = 2
        Me.radServerNodeCustomName.Text = "Use custom node name:"
        Me.radServerNodeCustomName.UseVisualStyleBackColor = True
        '
        'lblTsmConfigurationFile
        '
        Me.lblTsmConfigurationFile.AutoSize = True
        Me.lblTsmConfigurationFile.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.lblTsmConfigurationFile.Location = New System.Drawing.Point(8, 93)
        Me.lblTsmConfigurationFile.Name = "lblTsmConfigurationFile"
        Me.lblTsmConfigurationFile.Size = New System.Drawing.Size(136, 13)
        Me.lblTsmConfigurationFile.TabIndex = 6
        Me.lblTsmConfigurationFile.Text = "TSM configuration file:"
        '
        'lblServerNodePassword
        '
        Me.lblServerNodePassword.AutoSize = True
        Me.lblServerNodePassword.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.lblServerNodePassword.Location = New System.Drawing.Point(8, 70)
        Me.lblServerNodePassword.Name = "lblServerNodePassword"
        Me.lblServerNodePassword.Size = New System.Drawing.Size(137, 13)
        Me.lblServerNodePassword.TabIndex = 4
        Me.lblServerNodePassword.Text = "Server node password:"
        '
        'lblServerNode
        '
        Me.lblServerNode.AutoSize = True
        Me.lblServerNode.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.lblServerNode.Location = New System.Drawing.Point(7, 21)
        Me.lblServerNode.Name = "lblServerNode"
        Me.lblServerNode.Size = New System.Drawing.Size(80, 13)
        Me.lblServerNode.TabIndex = 0
        Me.lblServerNode.Text = "Server node:"
        '
        'btnSaveSettings
        '
        Me.btnSaveSettings.Location = New System.Drawing.Point(0, 3)
        Me.btnSaveSettings.Name = "btnSaveSettings"
        Me.btnSaveSettings.Size = New System.Drawing.Size(117, 23)
        Me.btnSaveSettings.TabIndex = 0
        Me.btnSaveSettings.Text = "Save TSM Settings"
        Me.btnSaveSettings.UseVisualStyleBackColor = True
        '
        'btnClear
        '
        Me.btnClear.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnClear.Location = New System.Drawing.Point(291, 3)
        Me.btnClear.Name = "btnClear"
        Me.btnClear.Size = New System.Drawing.Size(117, 23)
        Me.btnClear.TabIndex = 2
        Me.btnClear.Text = "Clear TSM Settings"
        Me.btnClear.UseVisualStyleBackColor = True
        '
        'btnTest
        '
        Me.btnTest.Location = New System.Drawing.Point(123, 3)
        Me.btnTest.Name = "btnTest"
        Me.btnTest.Size = New System.Drawing.Size(131, 23)
        Me.btnTest.TabIndex = 1
        Me.btnTest.Text = "Test TSM Connection"
        Me.btnTest.UseVisualStyleBackColor = True
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.btnTest)
        Me.Panel1.Controls.Add(Me.btnClear)
        Me.Panel1.Controls.Add(Me.btnSaveSettings)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel1.Location = New System.Drawing.Point(5, 160)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(408, 30)
        Me.Panel1.TabIndex = 10
        '
        'usrTsmConfiguration
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6!, 13!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.grpTsmSettings)
        Me.Controls.Add(Me.chkInheritDefaultSettings)
        Me.DoubleBuffered = True
        Me.Name = "usrTsmConfiguration"
        Me.Padding = New System.Windows.Forms.Padding(5)
        Me.Size = New System.Drawing.Size(418, 262)
        Me.grpTsmSettings.ResumeLayout(False)
        Me.grpTsmSettings.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents chkInheritDefaultSettings As System.Windows.Forms.CheckBox
    Friend WithEvents grpTsmSettings As System.Windows.Forms.GroupBox
    Friend WithEvents txtTsmConfigurationFile As System.Windows.Forms.TextBox
    Friend WithEvents txtServerNodePassword As System.Windows.Forms.TextBox
    Friend WithEvents txtServerNodeCustomName As System.Windows.Forms.TextBox
    Friend WithEvents radServerNodeServerName As System.Windows.Forms.RadioButton
    Friend WithEvents radServerNodeCustomName As System.Windows.Forms.RadioButton
    Friend WithEvents lblTsmConfigurationFile As System.Windows.Forms.Label
    Friend WithEvents lblServerNodePassword As System.Windows.Forms.Label
    Friend WithEvents lblServerNode As System.Windows.Forms.Label
    Friend WithEvents btnBrowse As System.Windows.Forms.Button
    Friend WithEvents btnSaveSettings As System.Windows.Forms.Button
    Friend WithEvents btnClear As System.Windows.Forms.Button
    Friend WithEvents btnTest As System.Windows.Forms.Button
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents chkPasswordAccessGenerate As System.Windows.Forms.CheckBox

End Class
