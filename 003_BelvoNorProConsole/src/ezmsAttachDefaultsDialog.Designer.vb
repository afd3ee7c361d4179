<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ezmsAttachDefaultsDialog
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ezmsAttachDefaultsDialog))
        Me.btnPreview = New System.Windows.Forms.Button
        Me.chkRulesUser = New System.Windows.Forms.CheckBox
        Me.chkRulesOptimization = New System.Windows.Forms.CheckBox
        Me.chkRulesBackup = New System.Windows.Forms.CheckBox
        Me.chkRulesProperties = New System.Windows.Forms.CheckBox
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.chkIncludeSystemDatabases = New System.Windows.Forms.CheckBox
        Me.lblDescription = New System.Windows.Forms.Label
        Me.lblRemarks = New System.Windows.Forms.Label
        Me.pnlContent.SuspendLayout()
        CType(Me.pictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlContent
        '
        Me.pnlContent.Controls.Add(Me.GroupBox1)
        Me.pnlContent.Controls.Add(Me.btnPreview)
        Me.pnlContent.Size = New System.Drawing.Size(474, 312)
        '
        'pictureBox1
        '
        Me.pictureBox1.Image = My.Resources.Resources.server_running
        '
        'btnPreview
        '
        Me.btnPreview.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnPreview.Location = New System.Drawing.Point(11, 280)
        Me.btnPreview.Name = "btnPreview"
        Me.btnPreview.Size = New System.Drawing.Size(129, 23)
        Me.btnPreview.TabIndex = 35
        Me.btnPreview.Text = "Preview Attachments"
        Me.btnPreview.UseVisualStyleBackColor = True
        '
        'chkRulesUser
        '
        Me.chkRulesUser.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.chkRulesUser.AutoSize = True
        Me.chkRulesUser.Checked = True
        Me.chkRulesUser.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkRulesUser.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.chkRulesUser.Location = New System.Drawing.Point(6, 191)
        Me.chkRulesUser.Name = "chkRulesUser"
        Me.chkRulesUser.Size = New System.Drawing.Size(100, 17)
        Me.chkRulesUser.TabIndex = 34
        Me.chkRulesUser.Text = "User-Defined"
        Me.chkRulesUser.UseVisualStyleBackColor = True
        '
        'chkRulesOptimization
        '
        Me.chkRulesOptimization.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.chkRulesOptimization.AutoSize = True
        Me.chkRulesOptimization.Checked = True
        Me.chkRulesOptimization.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkRulesOptimization.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.chkRulesOptimization.Location = New System.Drawing.Point(6, 165)
        Me.chkRulesOptimization.Name = "chkRulesOptimization"
        Me.chkRulesOptimization.Size = New System.Drawing.Size(155, 17)
        Me.chkRulesOptimization.TabIndex = 33
        Me.chkRulesOptimization.Text = "Database Optimization"
        Me.chkRulesOptimization.UseVisualStyleBackColor = True
        '
        'chkRulesBackup
        '
        Me.chkRulesBackup.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.chkRulesBackup.AutoSize = True
        Me.chkRulesBackup.Checked = True
        Me.chkRulesBackup.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkRulesBackup.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.chkRulesBackup.Location = New System.Drawing.Point(6, 140)
        Me.chkRulesBackup.Name = "chkRulesBackup"
        Me.chkRulesBackup.Size = New System.Drawing.Size(124, 17)
        Me.chkRulesBackup.TabIndex = 32
        Me.chkRulesBackup.Text = "Database Backup"
        Me.chkRulesBackup.UseVisualStyleBackColor = True
        '
        'chkRulesProperties
        '
        Me.chkRulesProperties.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.chkRulesProperties.AutoSize = True
        Me.chkRulesProperties.Checked = True
        Me.chkRulesProperties.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkRulesProperties.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.chkRulesProperties.Location = New System.Drawing.Point(6, 114)
        Me.chkRulesProperties.Name = "chkRulesProperties"
        Me.chkRulesProperties.Size = New System.Drawing.Size(142, 17)
        Me.chkRulesProperties.TabIndex = 31
        Me.chkRulesProperties.Text = "Database Properties"
        Me.chkRulesProperties.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.chkIncludeSystemDatabases)
        Me.GroupBox1.Controls.Add(Me.lblDescription)
        Me.GroupBox1.Controls.Add(Me.chkRulesProperties)
        Me.GroupBox1.Controls.Add(Me.lblRemarks)
        Me.GroupBox1.Controls.Add(Me.chkRulesBackup)
        Me.GroupBox1.Controls.Add(Me.chkRulesUser)
        Me.GroupBox1.Controls.Add(Me.chkRulesOptimization)
        Me.GroupBox1.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox1.Location = New System.Drawing.Point(10, 10)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(454, 264)
        Me.GroupBox1.TabIndex = 36
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Maintenace Rule Categories"
        '
        'chkIncludeSystemDatabases
        '
        Me.chkIncludeSystemDatabases.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.chkIncludeSystemDatabases.AutoSize = True
        Me.chkIncludeSystemDatabases.Checked = True
        Me.chkIncludeSystemDatabases.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkIncludeSystemDatabases.Location = New System.Drawing.Point(6, 241)
        Me.chkIncludeSystemDatabases.Name = "chkIncludeSystemDatabases"
        Me.chkIncludeSystemDatabases.Size = New System.Drawing.Size(229, 17)
        Me.chkIncludeSystemDatabases.TabIndex = 37
        Me.chkIncludeSystemDatabases.Text = "Include system databases for this operation"
        Me.chkIncludeSystemDatabases.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.chkIncludeSystemDatabases.UseVisualStyleBackColor = True
        '
        'lblDescription
        '
        Me.lblDescription.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblDescription.Location = New System.Drawing.Point(3, 16)
        Me.lblDescription.Name = "lblDescription"
        Me.lblDescription.Size = New System.Drawing.Size(448, 95)
        Me.lblDescription.TabIndex = 35
        Me.lblDescription.Text = resources.GetString("lblDescription.Text")
        '
        'lblRemarks
        '
        Me.lblRemarks.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblRemarks.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.lblRemarks.ForeColor = System.Drawing.Color.Maroon
        Me.lblRemarks.Location = New System.Drawing.Point(196, 114)
        Me.lblRemarks.Name = "lblRemarks"
        Me.lblRemarks.Size = New System.Drawing.Size(252, 121)
        Me.lblRemarks.TabIndex = 30
        '
        'ezmsAttachDefaultsDialog
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(474, 432)
        Me.DialogIcon = My.Resources.Resources.server_running
        Me.DoubleBuffered = True
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "ezmsAttachDefaultsDialog"
        Me.SubTitle = "Apply Maintenace Rules In The Following Categories"
        Me.Text = "Apply Default Maintenace Rule"
        Me.Title = "Apply Default Maintenace Rule"
        Me.pnlContent.ResumeLayout(False)
        CType(Me.pictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents btnPreview As System.Windows.Forms.Button
    Friend WithEvents chkRulesUser As System.Windows.Forms.CheckBox
    Friend WithEvents chkRulesOptimization As System.Windows.Forms.CheckBox
    Friend WithEvents chkRulesBackup As System.Windows.Forms.CheckBox
    Friend WithEvents chkRulesProperties As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents lblDescription As System.Windows.Forms.Label
    Friend WithEvents chkIncludeSystemDatabases As System.Windows.Forms.CheckBox
    Friend WithEvents lblRemarks As System.Windows.Forms.Label
End Class
