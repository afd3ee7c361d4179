<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ezmsCustomAlertManager
    Inherits ezmsPopupDialogClose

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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ezmsCustomAlertManager))
        Me.grpAlertSettingsFilter = New System.Windows.Forms.GroupBox
        Me.chkAlertCategoryFilter = New System.Windows.Forms.CheckBox
        Me.cmbAlertCategory = New System.Windows.Forms.ComboBox
        Me.cmbAppliesTo = New System.Windows.Forms.ComboBox
        Me.lblAppliesToTitle = New System.Windows.Forms.Label
        Me.grpAlertSettings = New System.Windows.Forms.GroupBox
        Me.btnImportAlerts = New System.Windows.Forms.Button
        Me.btnExportAlerts = New System.Windows.Forms.Button
        Me.lstAlerts = New System.Windows.Forms.ListView
        Me.clmStatus = New System.Windows.Forms.ColumnHeader
        Me.clmDefaults = New System.Windows.Forms.ColumnHeader
        Me.clmActive = New System.Windows.Forms.ColumnHeader
        Me.clmAlertName = New System.Windows.Forms.ColumnHeader
        Me.clmAlertCategory = New System.Windows.Forms.ColumnHeader
        Me.clmAlertDescription = New System.Windows.Forms.ColumnHeader
        Me.lblSeperator = New System.Windows.Forms.Label
        Me.btnEditAlert = New System.Windows.Forms.Button
        Me.btnRemoveAlert = New System.Windows.Forms.Button
        Me.btnCreateAlert = New System.Windows.Forms.Button
        Me.pnlContent.SuspendLayout()
        CType(Me.pictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpAlertSettingsFilter.SuspendLayout()
        Me.grpAlertSettings.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlContent
        '
        Me.pnlContent.Controls.Add(Me.grpAlertSettings)
        Me.pnlContent.Controls.Add(Me.grpAlertSettingsFilter)
        Me.pnlContent.Size = New System.Drawing.Size(622, 370)
        '
        'pictureBox1
        '
        Me.pictureBox1.Image = CType(resources.GetObject("pictureBox1.Image"), System.Drawing.Image)
        '
        'grpAlertSettingsFilter
        '
        Me.grpAlertSettingsFilter.Controls.Add(Me.chkAlertCategoryFilter)
        Me.grpAlertSettingsFilter.Controls.Add(Me.cmbAlertCategory)
        Me.grpAlertSettingsFilter.Controls.Add(Me.cmbAppliesTo)
        Me.grpAlertSettingsFilter.Controls.Add(Me.lblAppliesToTitle)
        Me.grpAlertSettingsFilter.Dock = System.Windows.Forms.DockStyle.Top
        Me.grpAlertSettingsFilter.Location = New System.Drawing.Point(10, 10)
        Me.grpAlertSettingsFilter.Name = "grpAlertSettingsFilter"
        Me.grpAlertSettingsFilter.Size = New System.Drawing.Size(602, 72)
        Me.grpAlertSettingsFilter.TabIndex = 0
        Me.grpAlertSettingsFilter.TabStop = False
        Me.grpAlertSettingsFilter.Text = "Alert Settings Filter"
        '
        'chkAlertCategoryFilter
        '
        Me.chkAlertCategoryFilter.AutoSize = True
        Me.chkAlertCategoryFilter.Location = New System.Drawing.Point(9, 46)
        Me.chkAlertCategoryFilter.Name = "chkAlertCategoryFilter"
        Me.chkAlertCategoryFilter.Size = New System.Drawing.Size(94, 17)
        Me.chkAlertCategoryFilter.TabIndex = 3
        Me.chkAlertCategoryFilter.Text = "Alert category:"
        Me.chkAlertCategoryFilter.UseVisualStyleBackColor = True
        '
        'cmbAlertCategory
        '
        Me.cmbAlertCategory.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbAlertCategory.FormattingEnabled = True
        Me.cmbAlertCategory.Location = New System.Drawing.Point(109, 44)
        Me.cmbAlertCategory.Name = "cmbAlertCategory"
        Me.cmbAlertCategory.Size = New System.Drawing.Size(213, 21)
        Me.cmbAlertCategory.TabIndex = 2
        '
        'cmbAppliesTo
        '
        Me.cmbAppliesTo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbAppliesTo.FormattingEnabled = True
        Me.cmbAppliesTo.Location = New System.Drawing.Point(109, 19)
        Me.cmbAppliesTo.Name = "cmbAppliesTo"
        Me.cmbAppliesTo.Size = New System.Drawing.Size(135, 21)
        Me.cmbAppliesTo.TabIndex = 1
        '
        'lblAppliesToTitle
        '
        Me.lblAppliesToTitle.AutoSize = True
        Me.lblAppliesToTitle.Location = New System.Drawing.Point(6, 22)
        Me.lblAppliesToTitle.Name = "lblAppliesToTitle"
        Me.lblAppliesToTitle.Size = New System.Drawing.Size(56, 13)
        Me.lblAppliesToTitle.TabIndex = 0
        Me.lblAppliesToTitle.Text = "Applies to:"
        '
        'grpAlertSettings
        '
        Me.grpAlertSettings.Controls.Add(Me.btnImportAlerts)
        Me.grpAlertSettings.Controls.Add(Me.btnExportAlerts)
        Me.grpAlertSettings.Controls.Add(Me.lstAlerts)
        Me.grpAlertSettings.Controls.Add(Me.lblSeperator)
        Me.grpAlertSettings.Controls.Add(Me.btnEditAlert)
        Me.grpAlertSettings.Controls.Add(Me.btnRemoveAlert)
        Me.grpAlertSettings.Controls.Add(Me.btnCreateAlert)
        Me.grpAlertSettings.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grpAlertSettings.Location = New System.Drawing.Point(10, 82)
        Me.grpAlertSettings.Name = "grpAlertSettings"
        Me.grpAlertSettings.Size = New System.Drawing.Size(602, 278)
        Me.grpAlertSettings.TabIndex = 1
        Me.grpAlertSettings.TabStop = False
        Me.grpAlertSettings.Text = "Alert Settings"
        '
        'btnImportAlerts
        '
        Me.btnImportAlerts.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnImportAlerts.Location = New System.Drawing.Point(426, 19)
        Me.btnImportAlerts.Name = "btnImportAlerts"
        Me.btnImportAlerts.Size = New System.Drawing.Size(82, 23)
        Me.btnImportAlerts.TabIndex = 13
        Me.btnImportAlerts.Text = "Import Alerts"
        Me.btnImportAlerts.UseVisualStyleBackColor = True
        '
        'btnExportAlerts
        '
        Me.btnExportAlerts.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnExportAlerts.Location = New System.Drawing.Point(514, 19)
        Me.btnExportAlerts.Name = "btnExportAlerts"
        Me.btnExportAlerts.Size = New System.Drawing.Size(82, 23)
        Me.btnExportAlerts.TabIndex = 12
        Me.btnExportAlerts.Text = "Export Alerts"
        Me.btnExportAlerts.UseVisualStyleBackColor = True
        '
        'lstAlerts
        '
        Me.lstAlerts.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lstAlerts.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.clmStatus, Me.clmActive, Me.clmDefaults, Me.clmAlertName, Me.clmAlertCategory, Me.clmAlertDescription})
        Me.lstAlerts.FullRowSelect = True
        Me.lstAlerts.GridLines = True
        Me.lstAlerts.HideSelection = False
        Me.lstAlerts.Location = New System.Drawing.Point(9, 48)
        Me.lstAlerts.Name = "lstAlerts"
        Me.lstAlerts.Size = New System.Drawing.Size(587, 224)
        Me.lstAlerts.TabIndex = 11
        Me.lstAlerts.UseCompatibleStateImageBehavior = False
        Me.lstAlerts.View = System.Windows.Forms.View.Details
        '
        'clmStatus
        '
        Me.clmStatus.Text = ""
        Me.clmStatus.Width = 0
        '
        'clmDefaults
        '
        Me.clmDefaults.Text = "Defaults"
        '
        'clmActive
        '
        Me.clmActive.Text = "Enabled"
        Me.clmActive.Width = 67
        '
        'clmAlertName
        '
        Me.clmAlertName.Text = "Alert Name"
        Me.clmAlertName.Width = 101
        '
        'clmAlertCategory
        '
        Me.clmAlertCategory.Text = "Alert Category"
        Me.clmAlertCategory.Width = 96
        '
        'clmAlertDescription
        '
        Me.clmAlertDescription.Text = "Alert Description"
        Me.clmAlertDescription.Width = 135
        '
        'lblSeperator
        '
        Me.lblSeperator.BackColor = System.Drawing.Color.DarkGray
        Me.lblSeperator.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblSeperator.Location = New System.Drawing.Point(185, 19)
        Me.lblSeperator.Name = "lblSeperator"
        Me.lblSeperator.Size = New System.Drawing.Size(2, 23)
        Me.lblSeperator.TabIndex = 10
        '
        'btnEditAlert
        '
        Me.btnEditAlert.Location = New System.Drawing.Point(97, 19)
        Me.btnEditAlert.Name = "btnEditAlert"
        Me.btnEditAlert.Size = New System.Drawing.Size(82, 23)
        Me.btnEditAlert.TabIndex = 9
        Me.btnEditAlert.Text = "Edit Alert"
        Me.btnEditAlert.UseVisualStyleBackColor = True
        '
        'btnRemoveAlert
        '
        Me.btnRemoveAlert.Location = New System.Drawing.Point(193, 19)
        Me.btnRemoveAlert.Name = "btnRemoveAlert"
        Me.btnRemoveAlert.Size = New System.Drawing.Size(82, 23)
        Me.btnRemoveAlert.TabIndex = 8
        Me.btnRemoveAlert.Text = "Remove Alert"
        Me.btnRemoveAlert.UseVisualStyleBackColor = True
        '
        'btnCreateAlert
        '
        Me.btnCreateAlert.Location = New System.Drawing.Point(9, 19)
        Me.btnCreateAlert.Name = "btnCreateAlert"
        Me.btnCreateAlert.Size = New System.Drawing.Size(82, 23)
        Me.btnCreateAlert.TabIndex = 7
        Me.btnCreateAlert.Text = "Create Alert"
        Me.btnCreateAlert.UseVisualStyleBackColor = True
        '
        'ezmsCustomAlertManager
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(622, 490)
        Me.DialogIcon = CType(resources.GetObject("$this.DialogIcon"), System.Drawing.Image)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Sizable
        Me.MinimumSize = New System.Drawing.Size(587, 398)
        Me.Name = "ezmsCustomAlertManager"
        Me.SubTitle = "Create and modify BelvoNor alerts definition"
        Me.Text = "BelvoNor Alerts Settings"
        Me.Title = "BelvoNor Alerts Settings"
        Me.pnlContent.ResumeLayout(False)
        CType(Me.pictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpAlertSettingsFilter.ResumeLayout(False)
        Me.grpAlertSettingsFilter.PerformLayout()
        Me.grpAlertSettings.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents grpAlertSettings As System.Windows.Forms.GroupBox
    Friend WithEvents grpAlertSettingsFilter As System.Windows.Forms.GroupBox
    Friend WithEvents chkAlertCategoryFilter As System.Windows.Forms.CheckBox
    Friend WithEvents cmbAlertCategory As System.Windows.Forms.ComboBox
    Friend WithEvents cmbAppliesTo As System.Windows.Forms.ComboBox
    Friend WithEvents lblAppliesToTitle As System.Windows.Forms.Label
    Friend WithEvents btnCreateAlert As System.Windows.Forms.Button
    Friend WithEvents lstAlerts As System.Windows.Forms.ListView
    Friend WithEvents clmStatus As System.Windows.Forms.ColumnHeader
    Friend WithEvents clmAlertName As System.Windows.Forms.ColumnHeader
    Friend WithEvents lblSeperator As System.Windows.Forms.Label
    Friend WithEvents btnEditAlert As System.Windows.Forms.Button
    Friend WithEvents btnRemoveAlert As System.Windows.Forms.Button
    Friend WithEvents clmActive As System.Windows.Forms.ColumnHeader
    Friend WithEvents clmAlertCategory As System.Windows.Forms.ColumnHeader
    Friend WithEvents clmAlertDescription As System.Windows.Forms.ColumnHeader
    Friend WithEvents btnImportAlerts As System.Windows.Forms.Button
    Friend WithEvents btnExportAlerts As System.Windows.Forms.Button
    Friend WithEvents clmDefaults As System.Windows.Forms.ColumnHeader
End Class
