<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ezmsNotificationSettings
    Inherits frmMdiBaseForm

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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ezmsNotificationSettings))
        Me.mnuNotificationsMenu = New System.Windows.Forms.ToolStrip
        Me.mnuSaveChanges = New System.Windows.Forms.ToolStripButton
        Me.mnuReloadSettings = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuClearSettings = New System.Windows.Forms.ToolStripButton
        Me.mnuNotificationSuite = New System.Windows.Forms.ToolStripDropDownButton
        Me.mnuLoadRule = New System.Windows.Forms.ToolStripMenuItem
        Me.cmbLoadRule = New System.Windows.Forms.ToolStripComboBox
        Me.mnuApplyRule = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuSaveRuleAs = New System.Windows.Forms.ToolStripMenuItem
        Me.HtmlWindow1 = New HTMLayout.HtmlWindow
        Me.mnuNotificationsMenu.SuspendLayout()
        Me.SuspendLayout()
        '
        'mnuNotificationsMenu
        '
        Me.mnuNotificationsMenu.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuSaveChanges, Me.mnuReloadSettings, Me.ToolStripSeparator1, Me.mnuClearSettings, Me.mnuNotificationSuite})
        Me.mnuNotificationsMenu.Location = New System.Drawing.Point(0, 0)
        Me.mnuNotificationsMenu.Name = "mnuNotificationsMenu"
        Me.mnuNotificationsMenu.Size = New System.Drawing.Size(661, 25)
        Me.mnuNotificationsMenu.TabIndex = 1
        Me.mnuNotificationsMenu.Text = "ToolStrip1"
        '
        'mnuSaveChanges
        '
        Me.mnuSaveChanges.Image = CType(resources.GetObject("mnuSaveChanges.Image"), System.Drawing.Image)
        Me.mnuSaveChanges.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.mnuSaveChanges.Name = "mnuSaveChanges"
        Me.mnuSaveChanges.Size = New System.Drawing.Size(96, 22)
        Me.mnuSaveChanges.Text = "Save Changes"
        '
        'mnuReloadSettings
        '
        Me.mnuReloadSettings.Image = CType(resources.GetObject("mnuReloadSettings.Image"), System.Drawing.Image)
        Me.mnuReloadSettings.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.mnuReloadSettings.Name = "mnuReloadSettings"
        Me.mnuReloadSettings.Size = New System.Drawing.Size(65, 22)
        Me.mnuReloadSettings.Text = "Refresh"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(6, 25)
        '
        'mnuClearSettings
        '
        Me.mnuClearSettings.Image = CType(resources.GetObject("mnuClearSettings.Image"), System.Drawing.Image)
        Me.mnuClearSettings.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.mnuClearSettings.Name = "mnuClearSettings"
        Me.mnuClearSettings.Size = New System.Drawing.Size(108, 22)
        Me.mnuClearSettings.Text = "Remove Settings"
        '
        'mnuNotificationSuite
        '
        Me.mnuNotificationSuite.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.mnuNotificationSuite.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuLoadRule, Me.mnuApplyRule, Me.ToolStripSeparator2, Me.mnuSaveRuleAs})
        Me.mnuNotificationSuite.Image = CType(resources.GetObject("mnuNotificationSuite.Image"), System.Drawing.Image)
        Me.mnuNotificationSuite.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.mnuNotificationSuite.Name = "mnuNotificationSuite"
        Me.mnuNotificationSuite.Size = New System.Drawing.Size(122, 22)
        Me.mnuNotificationSuite.Text = "Notification Suites"
        '
        'mnuLoadRule
        '
        Me.mnuLoadRule.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.cmbLoadRule})
        Me.mnuLoadRule.Image = CType(resources.GetObject("mnuLoadRule.Image"), System.Drawing.Image)
        Me.mnuLoadRule.Name = "mnuLoadRule"
        Me.mnuLoadRule.Size = New System.Drawing.Size(234, 22)
        Me.mnuLoadRule.Text = "Load Suite Values"
        '
        'cmbLoadRule
        '
        Me.cmbLoadRule.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbLoadRule.Name = "cmbLoadRule"
        Me.cmbLoadRule.Size = New System.Drawing.Size(180, 21)
        '
        'mnuApplyRule
        '
        Me.mnuApplyRule.Image = CType(resources.GetObject("mnuApplyRule.Image"), System.Drawing.Image)
        Me.mnuApplyRule.Name = "mnuApplyRule"
        Me.mnuApplyRule.Size = New System.Drawing.Size(234, 22)
        Me.mnuApplyRule.Text = "Attach Suite To Selected Items..."
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(228, 6)
        '
        'mnuSaveRuleAs
        '
        Me.mnuSaveRuleAs.Image = CType(resources.GetObject("mnuSaveRuleAs.Image"), System.Drawing.Image)
        Me.mnuSaveRuleAs.Name = "mnuSaveRuleAs"
        Me.mnuSaveRuleAs.Size = New System.Drawing.Size(231, 22)
        Me.mnuSaveRuleAs.Text = "Save Current Settings As..."
        '
        'HtmlWindow1
        '
        Me.HtmlWindow1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.HtmlWindow1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.HtmlWindow1.Location = New System.Drawing.Point(0, 25)
        Me.HtmlWindow1.Name = "HtmlWindow1"
        Me.HtmlWindow1.Size = New System.Drawing.Size(661, 355)
        Me.HtmlWindow1.TabIndex = 4
        Me.HtmlWindow1.Text = Nothing
        '
        'ezmsNotificationSettings
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(661, 380)
        Me.Controls.Add(Me.HtmlWindow1)
        Me.Controls.Add(Me.mnuNotificationsMenu)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "ezmsNotificationSettings"
        Me.Text = "ezmsNotificationSettings"
        Me.mnuNotificationsMenu.ResumeLayout(False)
        Me.mnuNotificationsMenu.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents mnuNotificationsMenu As System.Windows.Forms.ToolStrip
    Friend WithEvents HtmlWindow1 As HTMLayout.HtmlWindow
    Friend WithEvents mnuSaveChanges As System.Windows.Forms.ToolStripButton
    Friend WithEvents mnuClearSettings As System.Windows.Forms.ToolStripButton
    Friend WithEvents mnuReloadSettings As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuNotificationSuite As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents mnuSaveRuleAs As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuLoadRule As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmbLoadRule As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuApplyRule As System.Windows.Forms.ToolStripMenuItem
End Class
