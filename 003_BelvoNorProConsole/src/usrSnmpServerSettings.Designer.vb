<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class usrSnmpServerSettings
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
        Me.grpSnmpServer = New System.Windows.Forms.GroupBox
        Me.btnClear = New System.Windows.Forms.Button
        Me.btnSaveSettings = New System.Windows.Forms.Button
        Me.txtSnmpCommunity = New System.Windows.Forms.TextBox
        Me.lblSnmpCommunity = New System.Windows.Forms.Label
        Me.numSnmpPort = New System.Windows.Forms.NumericUpDown
        Me.lblSnmpPort = New System.Windows.Forms.Label
        Me.txtSnmpHost = New System.Windows.Forms.TextBox
        Me.lblSnmpHost = New System.Windows.Forms.Label
        Me.chkInheritDefaultSettings = New System.Windows.Forms.CheckBox
        Me.grpSnmpServer.SuspendLayout()
        CType(Me.numSnmpPort, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'grpSnmpServer
        '
        Me.grpSnmpServer.Controls.Add(Me.btnClear)
        Me.grpSnmpServer.Controls.Add(Me.btnSaveSettings)
        Me.grpSnmpServer.Controls.Add(Me.txtSnmpCommunity)
        Me.grpSnmpServer.Controls.Add(Me.lblSnmpCommunity)
        Me.grpSnmpServer.Controls.Add(Me.numSnmpPort)
        Me.grpSnmpServer.Controls.Add(Me.lblSnmpPort)
        Me.grpSnmpServer.Controls.Add(Me.txtSnmpHost)
        Me.grpSnmpServer.Controls.Add(Me.lblSnmpHost)
        Me.grpSnmpServer.Dock = System.Windows.Forms.DockStyle.Top
        Me.grpSnmpServer.Location = New System.Drawing.Point(5, 22)
        Me.grpSnmpServer.Name = "grpSnmpServer"
        Me.grpSnmpServer.Size = New System.Drawing.Size(390, 130)
        Me.grpSnmpServer.TabIndex = 1
        Me.grpSnmpServer.TabStop = False
        Me.grpSnmpServer.Text = "SNMP Server Settings"
        '
        'btnClear
        '
        Me.btnClear.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnClear.Location = New System.Drawing.Point(270, 76)
        Me.btnClear.Name = "btnClear"
        Me.btnClear.Size = New System.Drawing.Size(114, 21)
        Me.btnClear.TabIndex = 7
        Me.btnClear.Text = "Clear SNMP Settings"
        Me.btnClear.UseVisualStyleBackColor = True
        '
        'btnSaveSettings
        '
        Me.btnSaveSettings.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnSaveSettings.Location = New System.Drawing.Point(270, 103)
        Me.btnSaveSettings.Name = "btnSaveSettings"
        Me.btnSaveSettings.Size = New System.Drawing.Size(114, 21)
        Me.btnSaveSettings.TabIndex = 6
        Me.btnSaveSettings.Text = "Save SNMP Settings"
        Me.btnSaveSettings.UseVisualStyleBackColor = True
        '
        'txtSnmpCommunity
        '
        Me.txtSnmpCommunity.Location = New System.Drawing.Point(96, 65)
        Me.txtSnmpCommunity.Name = "txtSnmpCommunity"
        Me.txtSnmpCommunity.Size = New System.Drawing.Size(172, 21)
        Me.txtSnmpCommunity.TabIndex = 5
        '
        'lblSnmpCommunity
        '
        Me.lblSnmpCommunity.AutoSize = True
        Me.lblSnmpCommunity.Location = New System.Drawing.Point(6, 68)
        Me.lblSnmpCommunity.Name = "lblSnmpCommunity"
        Me.lblSnmpCommunity.Size = New System.Drawing.Size(62, 13)
        Me.lblSnmpCommunity.TabIndex = 4
        Me.lblSnmpCommunity.Text = "Community:"
        '
        'numSnmpPort
        '
        Me.numSnmpPort.Location = New System.Drawing.Point(96, 42)
        Me.numSnmpPort.Maximum = New Decimal(New Integer() {65535, 0, 0, 0})
        Me.numSnmpPort.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.numSnmpPort.Name = "numSnmpPort"
        Me.numSnmpPort.Size = New System.Drawing.Size(80, 21)
        Me.numSnmpPort.TabIndex = 3
        Me.numSnmpPort.Value = New Decimal(New Integer() {162, 0, 0, 0})
        '
        'lblSnmpPort
        '
        Me.lblSnmpPort.AutoSize = True
        Me.lblSnmpPort.Location = New System.Drawing.Point(6, 45)
        Me.lblSnmpPort.Name = "lblSnmpPort"
        Me.lblSnmpPort.Size = New System.Drawing.Size(31, 13)
        Me.lblSnmpPort.TabIndex = 2
        Me.lblSnmpPort.Text = "Port:"
        '
        'txtSnmpHost
        '
        Me.txtSnmpHost.Location = New System.Drawing.Point(96, 19)
        Me.txtSnmpHost.Name = "txtSnmpHost"
        Me.txtSnmpHost.Size = New System.Drawing.Size(211, 21)
        Me.txtSnmpHost.TabIndex = 1
        '
        'lblSnmpHost
        '
        Me.lblSnmpHost.AutoSize = True
        Me.lblSnmpHost.Location = New System.Drawing.Point(4, 22)
        Me.lblSnmpHost.Name = "lblSnmpHost"
        Me.lblSnmpHost.Size = New System.Drawing.Size(71, 13)
        Me.lblSnmpHost.TabIndex = 0
        Me.lblSnmpHost.Text = "SNMP Server:"
        '
        'chkInheritDefaultSettings
        '
        Me.chkInheritDefaultSettings.AutoSize = True
        Me.chkInheritDefaultSettings.Dock = System.Windows.Forms.DockStyle.Top
        Me.chkInheritDefaultSettings.Location = New System.Drawing.Point(5, 5)
        Me.chkInheritDefaultSettings.Name = "chkInheritDefaultSettings"
        Me.chkInheritDefaultSettings.Size = New System.Drawing.Size(390, 17)
        Me.chkInheritDefaultSettings.TabIndex = 0
        Me.chkInheritDefaultSettings.Text = "Use SNMP Server default settings"
        Me.chkInheritDefaultSettings.UseVisualStyleBackColor = True
        '
        'usrSnmpServerSettings
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoSize = True
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.Controls.Add(Me.grpSnmpServer)
        Me.Controls.Add(Me.chkInheritDefaultSettings)
        Me.DoubleBuffered = True
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Name = "usrSnmpServerSettings"
        Me.Padding = New System.Windows.Forms.Padding(5)
        Me.Size = New System.Drawing.Size(400, 160)
        Me.grpSnmpServer.ResumeLayout(False)
        Me.grpSnmpServer.PerformLayout()
        CType(Me.numSnmpPort, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents grpSnmpServer As System.Windows.Forms.GroupBox
    Friend WithEvents txtSnmpHost As System.Windows.Forms.TextBox
    Friend WithEvents lblSnmpHost As System.Windows.Forms.Label
    Friend WithEvents numSnmpPort As System.Windows.Forms.NumericUpDown
    Friend WithEvents lblSnmpPort As System.Windows.Forms.Label
    Friend WithEvents txtSnmpCommunity As System.Windows.Forms.TextBox
    Friend WithEvents lblSnmpCommunity As System.Windows.Forms.Label
    Friend WithEvents chkInheritDefaultSettings As System.Windows.Forms.CheckBox
    Friend WithEvents btnSaveSettings As System.Windows.Forms.Button
    Friend WithEvents btnClear As System.Windows.Forms.Button

End Class
