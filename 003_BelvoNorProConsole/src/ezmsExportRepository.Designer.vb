<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ezmsExportRepository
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ezmsExportRepository))
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.picHelpNotifi = New System.Windows.Forms.PictureBox
        Me.picHelpMainta = New System.Windows.Forms.PictureBox
        Me.btnNotificationBrowse = New System.Windows.Forms.Button
        Me.btnMaintenanceBrowse = New System.Windows.Forms.Button
        Me.Label2 = New System.Windows.Forms.Label
        Me.txtNotificationLocation = New System.Windows.Forms.TextBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.txtMaintenanceLocation = New System.Windows.Forms.TextBox
        Me.chkNotification = New System.Windows.Forms.CheckBox
        Me.chkmaintenance = New System.Windows.Forms.CheckBox
        Me.HelpProvider1 = New System.Windows.Forms.HelpProvider
        Me.lblRemarks = New System.Windows.Forms.Label
        Me.pnlContent.SuspendLayout()
        CType(Me.pictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox2.SuspendLayout()
        CType(Me.picHelpNotifi, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picHelpMainta, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'pnlContent
        '
        Me.pnlContent.Controls.Add(Me.lblRemarks)
        Me.pnlContent.Controls.Add(Me.GroupBox2)
        Me.pnlContent.Size = New System.Drawing.Size(479, 178)
        '
        'pictureBox1
        '
        Me.pictureBox1.Image = CType(resources.GetObject("pictureBox1.Image"), System.Drawing.Image)
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.picHelpNotifi)
        Me.GroupBox2.Controls.Add(Me.picHelpMainta)
        Me.GroupBox2.Controls.Add(Me.btnNotificationBrowse)
        Me.GroupBox2.Controls.Add(Me.btnMaintenanceBrowse)
        Me.GroupBox2.Controls.Add(Me.Label2)
        Me.GroupBox2.Controls.Add(Me.txtNotificationLocation)
        Me.GroupBox2.Controls.Add(Me.Label1)
        Me.GroupBox2.Controls.Add(Me.txtMaintenanceLocation)
        Me.GroupBox2.Controls.Add(Me.chkNotification)
        Me.GroupBox2.Controls.Add(Me.chkmaintenance)
        Me.GroupBox2.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox2.Location = New System.Drawing.Point(10, 10)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(459, 126)
        Me.GroupBox2.TabIndex = 1
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Export Settings"
        '
        'picHelpNotifi
        '
        Me.picHelpNotifi.Image = My.Resources.Resources.help
        Me.picHelpNotifi.Location = New System.Drawing.Point(174, 71)
        Me.picHelpNotifi.Name = "picHelpNotifi"
        Me.picHelpNotifi.Size = New System.Drawing.Size(19, 19)
        Me.picHelpNotifi.TabIndex = 14
        Me.picHelpNotifi.TabStop = False
        '
        'picHelpMainta
        '
        Me.picHelpMainta.Image = My.Resources.Resources.help
        Me.picHelpMainta.Location = New System.Drawing.Point(174, 17)
        Me.picHelpMainta.Name = "picHelpMainta"
        Me.picHelpMainta.Size = New System.Drawing.Size(19, 19)
        Me.picHelpMainta.TabIndex = 12
        Me.picHelpMainta.TabStop = False
        '
        'btnNotificationBrowse
        '
        Me.btnNotificationBrowse.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnNotificationBrowse.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnNotificationBrowse.Location = New System.Drawing.Point(376, 96)
        Me.btnNotificationBrowse.Name = "btnNotificationBrowse"
        Me.btnNotificationBrowse.Size = New System.Drawing.Size(65, 21)
        Me.btnNotificationBrowse.TabIndex = 10
        Me.btnNotificationBrowse.Text = "Browse"
        Me.btnNotificationBrowse.UseVisualStyleBackColor = True
        '
        'btnMaintenanceBrowse
        '
        Me.btnMaintenanceBrowse.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnMaintenanceBrowse.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnMaintenanceBrowse.Location = New System.Drawing.Point(376, 41)
        Me.btnMaintenanceBrowse.Name = "btnMaintenanceBrowse"
        Me.btnMaintenanceBrowse.Size = New System.Drawing.Size(65, 21)
        Me.btnMaintenanceBrowse.TabIndex = 9
        Me.btnMaintenanceBrowse.Text = "Browse"
        Me.btnMaintenanceBrowse.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(38, 99)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(51, 13)
        Me.Label2.TabIndex = 6
        Me.Label2.Text = "Location:"
        '
        'txtNotificationLocation
        '
        Me.txtNotificationLocation.Location = New System.Drawing.Point(96, 96)
        Me.txtNotificationLocation.Name = "txtNotificationLocation"
        Me.txtNotificationLocation.Size = New System.Drawing.Size(270, 20)
        Me.txtNotificationLocation.TabIndex = 5
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(38, 45)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(51, 13)
        Me.Label1.TabIndex = 4
        Me.Label1.Text = "Location:"
        '
        'txtMaintenanceLocation
        '
        Me.txtMaintenanceLocation.Location = New System.Drawing.Point(96, 42)
        Me.txtMaintenanceLocation.Name = "txtMaintenanceLocation"
        Me.txtMaintenanceLocation.Size = New System.Drawing.Size(270, 20)
        Me.txtMaintenanceLocation.TabIndex = 3
        '
        'chkNotification
        '
        Me.chkNotification.AutoSize = True
        Me.chkNotification.Checked = True
        Me.chkNotification.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkNotification.Location = New System.Drawing.Point(14, 73)
        Me.chkNotification.Name = "chkNotification"
        Me.chkNotification.Size = New System.Drawing.Size(147, 17)
        Me.chkNotification.TabIndex = 1
        Me.chkNotification.Text = "Export all notification suits"
        Me.chkNotification.UseVisualStyleBackColor = True
        '
        'chkmaintenance
        '
        Me.chkmaintenance.AutoSize = True
        Me.chkmaintenance.Checked = True
        Me.chkmaintenance.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkmaintenance.Location = New System.Drawing.Point(14, 19)
        Me.chkmaintenance.Name = "chkmaintenance"
        Me.chkmaintenance.Size = New System.Drawing.Size(158, 17)
        Me.chkmaintenance.TabIndex = 0
        Me.chkmaintenance.Text = "Export all maintenance rules"
        Me.chkmaintenance.UseVisualStyleBackColor = True
        '
        'HelpProvider1
        '
        Me.HelpProvider1.HelpNamespace = "C:\Documents and Settings\jdoe\Desktop\HTMLPage1.htm"
        '
        'lblRemarks
        '
        Me.lblRemarks.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblRemarks.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.lblRemarks.ForeColor = System.Drawing.Color.Maroon
        Me.lblRemarks.Location = New System.Drawing.Point(10, 136)
        Me.lblRemarks.Name = "lblRemarks"
        Me.lblRemarks.Size = New System.Drawing.Size(459, 32)
        Me.lblRemarks.TabIndex = 55
        '
        'ezmsExportRepository
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(479, 298)
        Me.DialogIcon = CType(resources.GetObject("$this.DialogIcon"), System.Drawing.Image)
        Me.DoubleBuffered = True
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "ezmsExportRepository"
        Me.SubTitle = "Export maintenance and notification settings"
        Me.Text = "Export Repository Settings"
        Me.Title = "Export Repository Settings"
        Me.pnlContent.ResumeLayout(False)
        CType(Me.pictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        CType(Me.picHelpNotifi, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picHelpMainta, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents chkNotification As System.Windows.Forms.CheckBox
    Friend WithEvents chkmaintenance As System.Windows.Forms.CheckBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtNotificationLocation As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtMaintenanceLocation As System.Windows.Forms.TextBox
    Friend WithEvents btnNotificationBrowse As System.Windows.Forms.Button
    Friend WithEvents btnMaintenanceBrowse As System.Windows.Forms.Button
    Friend WithEvents HelpProvider1 As System.Windows.Forms.HelpProvider
    Friend WithEvents lblRemarks As System.Windows.Forms.Label
    Friend WithEvents picHelpMainta As System.Windows.Forms.PictureBox
    Friend WithEvents picHelpNotifi As System.Windows.Forms.PictureBox

End Class
