<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ezmsNotifactionDBDialog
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ezmsNotifactionDBDialog))
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.radOnlySystemDb = New System.Windows.Forms.RadioButton()
        Me.radNoSystemDb = New System.Windows.Forms.RadioButton()
        Me.radAllSelectedDatabases = New System.Windows.Forms.RadioButton()
        Me.lblDescription = New System.Windows.Forms.Label()
        Me.lnkEditSmtpGroups = New System.Windows.Forms.LinkLabel()
        Me.lnkEditSnmpSettings = New System.Windows.Forms.LinkLabel()
        Me.chkNotifySnmp = New System.Windows.Forms.CheckBox()
        Me.chkNotifySmtp = New System.Windows.Forms.CheckBox()
        Me.chkNotifyEventLog = New System.Windows.Forms.CheckBox()
        Me.cmbSmtpGroup = New System.Windows.Forms.ComboBox()
        Me.pnlContent.SuspendLayout()
        CType(Me.pictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox2.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlContent
        '
        Me.pnlContent.Controls.Add(Me.GroupBox2)
        Me.pnlContent.Padding = New System.Windows.Forms.Padding(5)
        Me.pnlContent.Size = New System.Drawing.Size(482, 274)
        '
        'pictureBox1
        '
        Me.pictureBox1.Image = CType(resources.GetObject("pictureBox1.Image"), System.Drawing.Image)
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.radOnlySystemDb)
        Me.GroupBox2.Controls.Add(Me.radNoSystemDb)
        Me.GroupBox2.Controls.Add(Me.radAllSelectedDatabases)
        Me.GroupBox2.Controls.Add(Me.lblDescription)
        Me.GroupBox2.Controls.Add(Me.lnkEditSmtpGroups)
        Me.GroupBox2.Controls.Add(Me.lnkEditSnmpSettings)
        Me.GroupBox2.Controls.Add(Me.chkNotifySnmp)
        Me.GroupBox2.Controls.Add(Me.chkNotifySmtp)
        Me.GroupBox2.Controls.Add(Me.chkNotifyEventLog)
        Me.GroupBox2.Controls.Add(Me.cmbSmtpGroup)
        Me.GroupBox2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBox2.Location = New System.Drawing.Point(5, 5)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(472, 264)
        Me.GroupBox2.TabIndex = 56
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Notification Group"
        '
        'radOnlySystemDb
        '
        Me.radOnlySystemDb.AutoSize = True
        Me.radOnlySystemDb.Location = New System.Drawing.Point(7, 228)
        Me.radOnlySystemDb.Name = "radOnlySystemDb"
        Me.radOnlySystemDb.Size = New System.Drawing.Size(273, 17)
        Me.radOnlySystemDb.TabIndex = 60
        Me.radOnlySystemDb.Text = "Apply to all databases that ARE SYSTEM databases"
        Me.radOnlySystemDb.UseVisualStyleBackColor = True
        '
        'radNoSystemDb
        '
        Me.radNoSystemDb.AutoSize = True
        Me.radNoSystemDb.Location = New System.Drawing.Point(7, 205)
        Me.radNoSystemDb.Name = "radNoSystemDb"
        Me.radNoSystemDb.Size = New System.Drawing.Size(280, 17)
        Me.radNoSystemDb.TabIndex = 59
        Me.radNoSystemDb.Text = "Apply to all databases that are NOT system databases"
        Me.radNoSystemDb.UseVisualStyleBackColor = True
        '
        'radAllSelectedDatabases
        '
        Me.radAllSelectedDatabases.AutoSize = True
        Me.radAllSelectedDatabases.Checked = True
        Me.radAllSelectedDatabases.Location = New System.Drawing.Point(7, 182)
        Me.radAllSelectedDatabases.Name = "radAllSelectedDatabases"
        Me.radAllSelectedDatabases.Size = New System.Drawing.Size(128, 17)
        Me.radAllSelectedDatabases.TabIndex = 58
        Me.radAllSelectedDatabases.TabStop = True
        Me.radAllSelectedDatabases.Text = "Apply to all databases"
        Me.radAllSelectedDatabases.UseVisualStyleBackColor = True
        '
        'lblDescription
        '
        Me.lblDescription.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblDescription.Location = New System.Drawing.Point(3, 16)
        Me.lblDescription.Name = "lblDescription"
        Me.lblDescription.Size = New System.Drawing.Size(466, 72)
        Me.lblDescription.TabIndex = 57
        Me.lblDescription.Text = resources.GetString("lblDescription.Text")
        '
        'lnkEditSmtpGroups
        '
        Me.lnkEditSmtpGroups.AutoSize = True
        Me.lnkEditSmtpGroups.Location = New System.Drawing.Point(356, 104)
        Me.lnkEditSmtpGroups.Name = "lnkEditSmtpGroups"
        Me.lnkEditSmtpGroups.Size = New System.Drawing.Size(93, 13)
        Me.lnkEditSmtpGroups.TabIndex = 15
        Me.lnkEditSmtpGroups.TabStop = True
        Me.lnkEditSmtpGroups.Text = "Edit SMTP groups"
        '
        'lnkEditSnmpSettings
        '
        Me.lnkEditSnmpSettings.AutoSize = True
        Me.lnkEditSnmpSettings.Location = New System.Drawing.Point(173, 152)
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
        Me.chkNotifySnmp.Location = New System.Drawing.Point(6, 151)
        Me.chkNotifySnmp.Name = "chkNotifySnmp"
        Me.chkNotifySnmp.Size = New System.Drawing.Size(161, 17)
        Me.chkNotifySnmp.TabIndex = 13
        Me.chkNotifySnmp.Text = "Send SNMP notifications"
        Me.chkNotifySnmp.UseVisualStyleBackColor = True
        '
        'chkNotifySmtp
        '
        Me.chkNotifySmtp.AutoSize = True
        Me.chkNotifySmtp.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.chkNotifySmtp.Location = New System.Drawing.Point(6, 103)
        Me.chkNotifySmtp.Name = "chkNotifySmtp"
        Me.chkNotifySmtp.Size = New System.Drawing.Size(195, 17)
        Me.chkNotifySmtp.TabIndex = 10
        Me.chkNotifySmtp.Text = "Notify this group of recipients:"
        Me.chkNotifySmtp.UseVisualStyleBackColor = True
        '
        'chkNotifyEventLog
        '
        Me.chkNotifyEventLog.AutoSize = True
        Me.chkNotifyEventLog.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.chkNotifyEventLog.Location = New System.Drawing.Point(6, 128)
        Me.chkNotifyEventLog.Name = "chkNotifyEventLog"
        Me.chkNotifyEventLog.Size = New System.Drawing.Size(252, 17)
        Me.chkNotifyEventLog.TabIndex = 12
        Me.chkNotifyEventLog.Text = "Write an event in the windows event log"
        Me.chkNotifyEventLog.UseVisualStyleBackColor = True
        '
        'cmbSmtpGroup
        '
        Me.cmbSmtpGroup.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbSmtpGroup.FormattingEnabled = True
        Me.cmbSmtpGroup.Location = New System.Drawing.Point(207, 101)
        Me.cmbSmtpGroup.Name = "cmbSmtpGroup"
        Me.cmbSmtpGroup.Size = New System.Drawing.Size(143, 21)
        Me.cmbSmtpGroup.TabIndex = 8
        '
        'ezmsNotifactionDBDialog
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(482, 394)
        Me.DialogIcon = CType(resources.GetObject("$this.DialogIcon"), System.Drawing.Image)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "ezmsNotifactionDBDialog"
        Me.SubTitle = "Apply database notification settings"
        Me.Text = "Database Notification Settings"
        Me.Title = "Database Notification Settings"
        Me.pnlContent.ResumeLayout(False)
        CType(Me.pictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents lnkEditSmtpGroups As System.Windows.Forms.LinkLabel
    Friend WithEvents lnkEditSnmpSettings As System.Windows.Forms.LinkLabel
    Friend WithEvents chkNotifySnmp As System.Windows.Forms.CheckBox
    Friend WithEvents chkNotifySmtp As System.Windows.Forms.CheckBox
    Friend WithEvents chkNotifyEventLog As System.Windows.Forms.CheckBox
    Friend WithEvents cmbSmtpGroup As System.Windows.Forms.ComboBox
    Friend WithEvents radOnlySystemDb As System.Windows.Forms.RadioButton
    Friend WithEvents radNoSystemDb As System.Windows.Forms.RadioButton
    Friend WithEvents radAllSelectedDatabases As System.Windows.Forms.RadioButton
    Friend WithEvents lblDescription As System.Windows.Forms.Label

End Class
