<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ezmsNotifactionSrvDialog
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ezmsNotifactionSrvDialog))
        Me.chkNotifySmtp = New System.Windows.Forms.CheckBox
        Me.cmbSmtpGroup = New System.Windows.Forms.ComboBox
        Me.grpNotificationSettings = New System.Windows.Forms.GroupBox
        Me.lblDescription = New System.Windows.Forms.Label
        Me.lnkEditSmtpGroups = New System.Windows.Forms.LinkLabel
        Me.lnkEditSnmpSettings = New System.Windows.Forms.LinkLabel
        Me.chkNotifySnmp = New System.Windows.Forms.CheckBox
        Me.chkNotifyEventLog = New System.Windows.Forms.CheckBox
        Me.pnlContent.SuspendLayout()
        CType(Me.pictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpNotificationSettings.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlContent
        '
        Me.pnlContent.Controls.Add(Me.grpNotificationSettings)
        Me.pnlContent.Padding = New System.Windows.Forms.Padding(5)
        Me.pnlContent.Size = New System.Drawing.Size(477, 184)
        '
        'pictureBox1
        '
        Me.pictureBox1.Image = CType(resources.GetObject("pictureBox1.Image"), System.Drawing.Image)
        '
        'chkNotifySmtp
        '
        Me.chkNotifySmtp.AutoSize = True
        Me.chkNotifySmtp.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.chkNotifySmtp.Location = New System.Drawing.Point(6, 92)
        Me.chkNotifySmtp.Name = "chkNotifySmtp"
        Me.chkNotifySmtp.Size = New System.Drawing.Size(195, 17)
        Me.chkNotifySmtp.TabIndex = 10
        Me.chkNotifySmtp.Text = "Notify this group of recipients:"
        Me.chkNotifySmtp.UseVisualStyleBackColor = True
        '
        'cmbSmtpGroup
        '
        Me.cmbSmtpGroup.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbSmtpGroup.FormattingEnabled = True
        Me.cmbSmtpGroup.Location = New System.Drawing.Point(207, 90)
        Me.cmbSmtpGroup.Name = "cmbSmtpGroup"
        Me.cmbSmtpGroup.Size = New System.Drawing.Size(143, 21)
        Me.cmbSmtpGroup.TabIndex = 8
        '
        'grpNotificationSettings
        '
        Me.grpNotificationSettings.Controls.Add(Me.lblDescription)
        Me.grpNotificationSettings.Controls.Add(Me.lnkEditSmtpGroups)
        Me.grpNotificationSettings.Controls.Add(Me.lnkEditSnmpSettings)
        Me.grpNotificationSettings.Controls.Add(Me.chkNotifySnmp)
        Me.grpNotificationSettings.Controls.Add(Me.chkNotifySmtp)
        Me.grpNotificationSettings.Controls.Add(Me.chkNotifyEventLog)
        Me.grpNotificationSettings.Controls.Add(Me.cmbSmtpGroup)
        Me.grpNotificationSettings.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grpNotificationSettings.Location = New System.Drawing.Point(5, 5)
        Me.grpNotificationSettings.Name = "grpNotificationSettings"
        Me.grpNotificationSettings.Size = New System.Drawing.Size(467, 174)
        Me.grpNotificationSettings.TabIndex = 55
        Me.grpNotificationSettings.TabStop = False
        Me.grpNotificationSettings.Text = "Notification Settings"
        '
        'lblDescription
        '
        Me.lblDescription.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblDescription.Location = New System.Drawing.Point(3, 16)
        Me.lblDescription.Name = "lblDescription"
        Me.lblDescription.Size = New System.Drawing.Size(461, 64)
        Me.lblDescription.TabIndex = 56
        Me.lblDescription.Text = resources.GetString("lblDescription.Text")
        '
        'lnkEditSmtpGroups
        '
        Me.lnkEditSmtpGroups.AutoSize = True
        Me.lnkEditSmtpGroups.Location = New System.Drawing.Point(356, 93)
        Me.lnkEditSmtpGroups.Name = "lnkEditSmtpGroups"
        Me.lnkEditSmtpGroups.Size = New System.Drawing.Size(93, 13)
        Me.lnkEditSmtpGroups.TabIndex = 15
        Me.lnkEditSmtpGroups.TabStop = True
        Me.lnkEditSmtpGroups.Text = "Edit SMTP groups"
        '
        'lnkEditSnmpSettings
        '
        Me.lnkEditSnmpSettings.AutoSize = True
        Me.lnkEditSnmpSettings.Location = New System.Drawing.Point(173, 141)
        Me.lnkEditSnmpSettings.Name = "lnkEditSnmpSettings"
        Me.lnkEditSnmpSettings.Size = New System.Drawing.Size(98, 13)
        Me.lnkEditSnmpSettings.TabIndex = 14
        Me.lnkEditSnmpSettings.TabStop = True
        Me.lnkEditSnmpSettings.Text = "Edit SNMP settings"
        '
        'chkNotifySnmp
        '
        Me.chkNotifySnmp.AutoSize = True
        Me.chkNotifySnmp.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.chkNotifySnmp.Location = New System.Drawing.Point(6, 140)
        Me.chkNotifySnmp.Name = "chkNotifySnmp"
        Me.chkNotifySnmp.Size = New System.Drawing.Size(161, 17)
        Me.chkNotifySnmp.TabIndex = 13
        Me.chkNotifySnmp.Text = "Send SNMP notifications"
        Me.chkNotifySnmp.UseVisualStyleBackColor = True
        '
        'chkNotifyEventLog
        '
        Me.chkNotifyEventLog.AutoSize = True
        Me.chkNotifyEventLog.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.chkNotifyEventLog.Location = New System.Drawing.Point(6, 117)
        Me.chkNotifyEventLog.Name = "chkNotifyEventLog"
        Me.chkNotifyEventLog.Size = New System.Drawing.Size(252, 17)
        Me.chkNotifyEventLog.TabIndex = 12
        Me.chkNotifyEventLog.Text = "Write an event in the windows event log"
        Me.chkNotifyEventLog.UseVisualStyleBackColor = True
        '
        'ezmsNotifactionSrvDialog
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(477, 304)
        Me.DialogIcon = CType(resources.GetObject("$this.DialogIcon"), System.Drawing.Image)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "ezmsNotifactionSrvDialog"
        Me.SubTitle = "Apply server notification settings"
        Me.Text = "Server Notification Settings"
        Me.Title = "Server Notification Settings"
        Me.pnlContent.ResumeLayout(False)
        CType(Me.pictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpNotificationSettings.ResumeLayout(False)
        Me.grpNotificationSettings.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents grpNotificationSettings As System.Windows.Forms.GroupBox
    Friend WithEvents chkNotifySmtp As System.Windows.Forms.CheckBox
    Friend WithEvents chkNotifyEventLog As System.Windows.Forms.CheckBox
    Friend WithEvents cmbSmtpGroup As System.Windows.Forms.ComboBox
    Friend WithEvents chkNotifySnmp As System.Windows.Forms.CheckBox
    Friend WithEvents lnkEditSnmpSettings As System.Windows.Forms.LinkLabel
    Friend WithEvents lnkEditSmtpGroups As System.Windows.Forms.LinkLabel
    Friend WithEvents lblDescription As System.Windows.Forms.Label
End Class
