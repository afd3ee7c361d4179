Imports WeifenLuo.WinFormsUI.Docking
Imports BelvoNor.Enterprise
Imports BelvoNor.Enterprise.LicenseManager
Imports BelvoNor.Enterprise.UI.Dialogs
Imports System.ComponentModel
Imports BelvoNor.Enterprise.UI.Activities
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ezmsFastImplementationWizard
    Inherits ezmsWizardDialog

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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ezmsFastImplementationWizard))
        Me.TabSettings = New System.Windows.Forms.TabPage
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.chkNotificationDatabaseApplyToSystem = New System.Windows.Forms.CheckBox
        Me.chkNotificationDatabaseSnmp = New System.Windows.Forms.CheckBox
        Me.cmbNotificationDatabaseEmailGroup = New System.Windows.Forms.ComboBox
        Me.chkNotificationDatabaseEventLog = New System.Windows.Forms.CheckBox
        Me.chkNotificationDatabaseEmail = New System.Windows.Forms.CheckBox
        Me.cmbNotificationDatabaseRuleName = New System.Windows.Forms.ComboBox
        Me.cm = New System.Windows.Forms.CheckBox
        Me.grpNotifiaction = New System.Windows.Forms.GroupBox
        Me.chkNotificationServerSnmp = New System.Windows.Forms.CheckBox
        Me.cmbNotificationServerEmailGroup = New System.Windows.Forms.ComboBox
        Me.chkNotificationServerEventLog = New System.Windows.Forms.CheckBox
        Me.chkNotificationServerEmail = New System.Windows.Forms.CheckBox
        Me.cmbNotificationServerRuleName = New System.Windows.Forms.ComboBox
        Me.chkNotificationApplyToServer = New System.Windows.Forms.CheckBox
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.chkMaintenanceApplyToSystemDatabases = New System.Windows.Forms.CheckBox
        Me.cmbMaintenanceApplySuiteName = New System.Windows.Forms.ComboBox
        Me.chkMaintenanceApply = New System.Windows.Forms.CheckBox
        Me.TabSummary = New System.Windows.Forms.TabPage
        Me.HtmlWindow1 = New HTMLayout.HtmlWindow
        Me.tabControl1.SuspendLayout()
        CType(Me.pictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabSettings.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.grpNotifiaction.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.TabSummary.SuspendLayout()
        Me.SuspendLayout()
        '
        'tabControl1
        '
        Me.tabControl1.Controls.Add(Me.TabSettings)
        Me.tabControl1.Controls.Add(Me.TabSummary)
        Me.tabControl1.Size = New System.Drawing.Size(474, 314)
        '
        'pictureBox1
        '
        Me.pictureBox1.Image = My.Resources.Resources.magic_wand
        '
        'TabSettings
        '
        Me.TabSettings.Controls.Add(Me.GroupBox2)
        Me.TabSettings.Controls.Add(Me.grpNotifiaction)
        Me.TabSettings.Controls.Add(Me.GroupBox1)
        Me.TabSettings.Location = New System.Drawing.Point(4, 25)
        Me.TabSettings.Name = "TabSettings"
        Me.TabSettings.Padding = New System.Windows.Forms.Padding(3)
        Me.TabSettings.Size = New System.Drawing.Size(466, 285)
        Me.TabSettings.TabIndex = 0
        Me.TabSettings.Text = "Settings"
        Me.TabSettings.UseVisualStyleBackColor = True
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.chkNotificationDatabaseApplyToSystem)
        Me.GroupBox2.Controls.Add(Me.chkNotificationDatabaseSnmp)
        Me.GroupBox2.Controls.Add(Me.cmbNotificationDatabaseEmailGroup)
        Me.GroupBox2.Controls.Add(Me.chkNotificationDatabaseEventLog)
        Me.GroupBox2.Controls.Add(Me.chkNotificationDatabaseEmail)
        Me.GroupBox2.Controls.Add(Me.cmbNotificationDatabaseRuleName)
        Me.GroupBox2.Controls.Add(Me.cm)
        Me.GroupBox2.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox2.Location = New System.Drawing.Point(3, 163)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(460, 117)
        Me.GroupBox2.TabIndex = 10
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Apply Notification Suite To All Databases On Selected Servers"
        '
        'chkNotificationDatabaseApplyToSystem
        '
        Me.chkNotificationDatabaseApplyToSystem.AutoSize = True
        Me.chkNotificationDatabaseApplyToSystem.Location = New System.Drawing.Point(24, 94)
        Me.chkNotificationDatabaseApplyToSystem.Name = "chkNotificationDatabaseApplyToSystem"
        Me.chkNotificationDatabaseApplyToSystem.Size = New System.Drawing.Size(152, 17)
        Me.chkNotificationDatabaseApplyToSystem.TabIndex = 3
        Me.chkNotificationDatabaseApplyToSystem.Text = "Include System Databases"
        Me.chkNotificationDatabaseApplyToSystem.UseVisualStyleBackColor = True
        '
        'chkNotificationDatabaseSnmp
        '
        Me.chkNotificationDatabaseSnmp.AutoSize = True
        Me.chkNotificationDatabaseSnmp.Location = New System.Drawing.Point(280, 71)
        Me.chkNotificationDatabaseSnmp.Name = "chkNotificationDatabaseSnmp"
        Me.chkNotificationDatabaseSnmp.Size = New System.Drawing.Size(174, 17)
        Me.chkNotificationDatabaseSnmp.TabIndex = 10
        Me.chkNotificationDatabaseSnmp.Text = "Send notification to SNMP host"
        Me.chkNotificationDatabaseSnmp.UseVisualStyleBackColor = True
        '
        'cmbNotificationDatabaseEmailGroup
        '
        Me.cmbNotificationDatabaseEmailGroup.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbNotificationDatabaseEmailGroup.Enabled = False
        Me.cmbNotificationDatabaseEmailGroup.FormattingEnabled = True
        Me.cmbNotificationDatabaseEmailGroup.Location = New System.Drawing.Point(233, 44)
        Me.cmbNotificationDatabaseEmailGroup.Name = "cmbNotificationDatabaseEmailGroup"
        Me.cmbNotificationDatabaseEmailGroup.Size = New System.Drawing.Size(222, 21)
        Me.cmbNotificationDatabaseEmailGroup.TabIndex = 9
        '
        'chkNotificationDatabaseEventLog
        '
        Me.chkNotificationDatabaseEventLog.AutoSize = True
        Me.chkNotificationDatabaseEventLog.Location = New System.Drawing.Point(24, 71)
        Me.chkNotificationDatabaseEventLog.Name = "chkNotificationDatabaseEventLog"
        Me.chkNotificationDatabaseEventLog.Size = New System.Drawing.Size(216, 17)
        Me.chkNotificationDatabaseEventLog.TabIndex = 5
        Me.chkNotificationDatabaseEventLog.Text = "Write an event in the windows event log"
        Me.chkNotificationDatabaseEventLog.UseVisualStyleBackColor = True
        '
        'chkNotificationDatabaseEmail
        '
        Me.chkNotificationDatabaseEmail.AutoSize = True
        Me.chkNotificationDatabaseEmail.Location = New System.Drawing.Point(25, 46)
        Me.chkNotificationDatabaseEmail.Name = "chkNotificationDatabaseEmail"
        Me.chkNotificationDatabaseEmail.Size = New System.Drawing.Size(165, 17)
        Me.chkNotificationDatabaseEmail.TabIndex = 4
        Me.chkNotificationDatabaseEmail.Text = "Notify this group of recipients:"
        Me.chkNotificationDatabaseEmail.UseVisualStyleBackColor = True
        '
        'cmbNotificationDatabaseRuleName
        '
        Me.cmbNotificationDatabaseRuleName.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbNotificationDatabaseRuleName.FormattingEnabled = True
        Me.cmbNotificationDatabaseRuleName.Location = New System.Drawing.Point(233, 19)
        Me.cmbNotificationDatabaseRuleName.Name = "cmbNotificationDatabaseRuleName"
        Me.cmbNotificationDatabaseRuleName.Size = New System.Drawing.Size(222, 21)
        Me.cmbNotificationDatabaseRuleName.TabIndex = 2
        '
        'cm
        '
        Me.cm.AutoSize = True
        Me.cm.Checked = True
        Me.cm.CheckState = System.Windows.Forms.CheckState.Checked
        Me.cm.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.cm.Location = New System.Drawing.Point(6, 21)
        Me.cm.Name = "cm"
        Me.cm.Size = New System.Drawing.Size(221, 17)
        Me.cm.TabIndex = 1
        Me.cm.Text = "Apply databases notification suite:"
        Me.cm.UseVisualStyleBackColor = True
        '
        'grpNotifiaction
        '
        Me.grpNotifiaction.Controls.Add(Me.chkNotificationServerSnmp)
        Me.grpNotifiaction.Controls.Add(Me.cmbNotificationServerEmailGroup)
        Me.grpNotifiaction.Controls.Add(Me.chkNotificationServerEventLog)
        Me.grpNotifiaction.Controls.Add(Me.chkNotificationServerEmail)
        Me.grpNotifiaction.Controls.Add(Me.cmbNotificationServerRuleName)
        Me.grpNotifiaction.Controls.Add(Me.chkNotificationApplyToServer)
        Me.grpNotifiaction.Dock = System.Windows.Forms.DockStyle.Top
        Me.grpNotifiaction.Location = New System.Drawing.Point(3, 69)
        Me.grpNotifiaction.Name = "grpNotifiaction"
        Me.grpNotifiaction.Size = New System.Drawing.Size(460, 94)
        Me.grpNotifiaction.TabIndex = 3
        Me.grpNotifiaction.TabStop = False
        Me.grpNotifiaction.Text = "Apply Notification Suite To All Selected Servers"
        '
        'chkNotificationServerSnmp
        '
        Me.chkNotificationServerSnmp.AutoSize = True
        Me.chkNotificationServerSnmp.Location = New System.Drawing.Point(280, 69)
        Me.chkNotificationServerSnmp.Name = "chkNotificationServerSnmp"
        Me.chkNotificationServerSnmp.Size = New System.Drawing.Size(174, 17)
        Me.chkNotificationServerSnmp.TabIndex = 10
        Me.chkNotificationServerSnmp.Text = "Send notification to SNMP host"
        Me.chkNotificationServerSnmp.UseVisualStyleBackColor = True
        '
        'cmbNotificationServerEmailGroup
        '
        Me.cmbNotificationServerEmailGroup.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbNotificationServerEmailGroup.Enabled = False
        Me.cmbNotificationServerEmailGroup.FormattingEnabled = True
        Me.cmbNotificationServerEmailGroup.Location = New System.Drawing.Point(233, 44)
        Me.cmbNotificationServerEmailGroup.Name = "cmbNotificationServerEmailGroup"
        Me.cmbNotificationServerEmailGroup.Size = New System.Drawing.Size(222, 21)
        Me.cmbNotificationServerEmailGroup.TabIndex = 9
        '
        'chkNotificationServerEventLog
        '
        Me.chkNotificationServerEventLog.AutoSize = True
        Me.chkNotificationServerEventLog.Location = New System.Drawing.Point(25, 69)
        Me.chkNotificationServerEventLog.Name = "chkNotificationServerEventLog"
        Me.chkNotificationServerEventLog.Size = New System.Drawing.Size(216, 17)
        Me.chkNotificationServerEventLog.TabIndex = 5
        Me.chkNotificationServerEventLog.Text = "Write an event in the windows event log"
        Me.chkNotificationServerEventLog.UseVisualStyleBackColor = True
        '
        'chkNotificationServerEmail
        '
        Me.chkNotificationServerEmail.AutoSize = True
        Me.chkNotificationServerEmail.Location = New System.Drawing.Point(25, 46)
        Me.chkNotificationServerEmail.Name = "chkNotificationServerEmail"
        Me.chkNotificationServerEmail.Size = New System.Drawing.Size(165, 17)
        Me.chkNotificationServerEmail.TabIndex = 4
        Me.chkNotificationServerEmail.Text = "Notify this group of recipients:"
        Me.chkNotificationServerEmail.UseVisualStyleBackColor = True
        '
        'cmbNotificationServerRuleName
        '
        Me.cmbNotificationServerRuleName.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbNotificationServerRuleName.FormattingEnabled = True
        Me.cmbNotificationServerRuleName.Location = New System.Drawing.Point(233, 19)
        Me.cmbNotificationServerRuleName.Name = "cmbNotificationServerRuleName"
        Me.cmbNotificationServerRuleName.Size = New System.Drawing.Size(222, 21)
        Me.cmbNotificationServerRuleName.TabIndex = 2
        '
        'chkNotificationApplyToServer
        '
        Me.chkNotificationApplyToServer.AutoSize = True
        Me.chkNotificationApplyToServer.Checked = True
        Me.chkNotificationApplyToServer.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkNotificationApplyToServer.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.chkNotificationApplyToServer.Location = New System.Drawing.Point(6, 21)
        Me.chkNotificationApplyToServer.Name = "chkNotificationApplyToServer"
        Me.chkNotificationApplyToServer.Size = New System.Drawing.Size(198, 17)
        Me.chkNotificationApplyToServer.TabIndex = 1
        Me.chkNotificationApplyToServer.Text = "Apply server notification suite:"
        Me.chkNotificationApplyToServer.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.chkMaintenanceApplyToSystemDatabases)
        Me.GroupBox1.Controls.Add(Me.cmbMaintenanceApplySuiteName)
        Me.GroupBox1.Controls.Add(Me.chkMaintenanceApply)
        Me.GroupBox1.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox1.Location = New System.Drawing.Point(3, 3)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.GroupBox1.Size = New System.Drawing.Size(460, 66)
        Me.GroupBox1.TabIndex = 2
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Apply Maintenance Suite To All Databases On Selected Servers"
        '
        'chkMaintenanceApplyToSystemDatabases
        '
        Me.chkMaintenanceApplyToSystemDatabases.AutoSize = True
        Me.chkMaintenanceApplyToSystemDatabases.Location = New System.Drawing.Point(24, 44)
        Me.chkMaintenanceApplyToSystemDatabases.Name = "chkMaintenanceApplyToSystemDatabases"
        Me.chkMaintenanceApplyToSystemDatabases.Size = New System.Drawing.Size(152, 17)
        Me.chkMaintenanceApplyToSystemDatabases.TabIndex = 2
        Me.chkMaintenanceApplyToSystemDatabases.Text = "Include System Databases"
        Me.chkMaintenanceApplyToSystemDatabases.UseVisualStyleBackColor = True
        '
        'cmbMaintenanceApplySuiteName
        '
        Me.cmbMaintenanceApplySuiteName.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbMaintenanceApplySuiteName.FormattingEnabled = True
        Me.cmbMaintenanceApplySuiteName.Location = New System.Drawing.Point(233, 19)
        Me.cmbMaintenanceApplySuiteName.Name = "cmbMaintenanceApplySuiteName"
        Me.cmbMaintenanceApplySuiteName.Size = New System.Drawing.Size(222, 21)
        Me.cmbMaintenanceApplySuiteName.TabIndex = 1
        '
        'chkMaintenanceApply
        '
        Me.chkMaintenanceApply.AutoSize = True
        Me.chkMaintenanceApply.Checked = True
        Me.chkMaintenanceApply.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkMaintenanceApply.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.chkMaintenanceApply.Location = New System.Drawing.Point(6, 21)
        Me.chkMaintenanceApply.Name = "chkMaintenanceApply"
        Me.chkMaintenanceApply.Size = New System.Drawing.Size(168, 17)
        Me.chkMaintenanceApply.TabIndex = 0
        Me.chkMaintenanceApply.Text = "Apply maintenance suite:"
        Me.chkMaintenanceApply.UseVisualStyleBackColor = True
        '
        'TabSummary
        '
        Me.TabSummary.Controls.Add(Me.HtmlWindow1)
        Me.TabSummary.Location = New System.Drawing.Point(4, 25)
        Me.TabSummary.Name = "TabSummary"
        Me.TabSummary.Padding = New System.Windows.Forms.Padding(3)
        Me.TabSummary.Size = New System.Drawing.Size(466, 285)
        Me.TabSummary.TabIndex = 1
        Me.TabSummary.Text = "Summary"
        Me.TabSummary.UseVisualStyleBackColor = True
        '
        'HtmlWindow1
        '
        Me.HtmlWindow1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.HtmlWindow1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.HtmlWindow1.Location = New System.Drawing.Point(3, 3)
        Me.HtmlWindow1.Name = "HtmlWindow1"
        Me.HtmlWindow1.Size = New System.Drawing.Size(460, 279)
        Me.HtmlWindow1.TabIndex = 4
        Me.HtmlWindow1.Text = Nothing
        '
        'ezmsFastImplementationWizard
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(614, 412)
        Me.DialogIcon = My.Resources.Resources.magic_wand
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "ezmsFastImplementationWizard"
        Me.Text = "Fast Implementation Wizard"
        Me.Title = "Fast Implementation"
        Me.tabControl1.ResumeLayout(False)
        CType(Me.pictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabSettings.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.grpNotifiaction.ResumeLayout(False)
        Me.grpNotifiaction.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.TabSummary.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TabSettings As System.Windows.Forms.TabPage
    Friend WithEvents grpNotifiaction As System.Windows.Forms.GroupBox
    Friend WithEvents chkNotificationApplyToServer As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents chkMaintenanceApply As System.Windows.Forms.CheckBox
    Friend WithEvents cmbNotificationServerRuleName As System.Windows.Forms.ComboBox
    Friend WithEvents cmbMaintenanceApplySuiteName As System.Windows.Forms.ComboBox
    Friend WithEvents TabSummary As System.Windows.Forms.TabPage
    Friend WithEvents chkNotificationServerEventLog As System.Windows.Forms.CheckBox
    Friend WithEvents chkNotificationServerEmail As System.Windows.Forms.CheckBox
    Friend WithEvents cmbNotificationServerEmailGroup As System.Windows.Forms.ComboBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents cmbNotificationDatabaseEmailGroup As System.Windows.Forms.ComboBox
    Friend WithEvents chkNotificationDatabaseEventLog As System.Windows.Forms.CheckBox
    Friend WithEvents chkNotificationDatabaseEmail As System.Windows.Forms.CheckBox
    Friend WithEvents cmbNotificationDatabaseRuleName As System.Windows.Forms.ComboBox
    Friend WithEvents cm As System.Windows.Forms.CheckBox
    Friend WithEvents HtmlWindow1 As HTMLayout.HtmlWindow
    Friend WithEvents chkNotificationDatabaseSnmp As System.Windows.Forms.CheckBox
    Friend WithEvents chkNotificationServerSnmp As System.Windows.Forms.CheckBox
    Friend WithEvents chkMaintenanceApplyToSystemDatabases As System.Windows.Forms.CheckBox
    Friend WithEvents chkNotificationDatabaseApplyToSystem As System.Windows.Forms.CheckBox
End Class
