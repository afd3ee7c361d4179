<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ezmsIndexOptimDialog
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ezmsIndexOptimDialog))
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.lblScanDensityPercent = New System.Windows.Forms.Label
        Me.lblUseSimpleDesc = New System.Windows.Forms.Label
        Me.lblScanDensityDesc = New System.Windows.Forms.Label
        Me.numScanDensity = New System.Windows.Forms.NumericUpDown
        Me.lblScanDensityTitle = New System.Windows.Forms.Label
        Me.radRebuild = New System.Windows.Forms.RadioButton
        Me.radDefrag = New System.Windows.Forms.RadioButton
        Me.pnlRebuildOptions = New System.Windows.Forms.Panel
        Me.lblPercent = New System.Windows.Forms.Label
        Me.numFillFactor = New System.Windows.Forms.NumericUpDown
        Me.radFillSpecific = New System.Windows.Forms.RadioButton
        Me.radFillOriginal = New System.Windows.Forms.RadioButton
        Me.chkSimpleRecovery = New System.Windows.Forms.CheckBox
        Me.chkImmediateShrink = New System.Windows.Forms.CheckBox
        Me.lblImmediateShrinkDesc = New System.Windows.Forms.Label
        Me.pnlContent.SuspendLayout()
        CType(Me.pictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox1.SuspendLayout()
        CType(Me.numScanDensity, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlRebuildOptions.SuspendLayout()
        CType(Me.numFillFactor, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'pnlContent
        '
        Me.pnlContent.Controls.Add(Me.GroupBox1)
        Me.pnlContent.Size = New System.Drawing.Size(474, 260)
        '
        'pictureBox1
        '
        Me.pictureBox1.Image = CType(resources.GetObject("pictureBox1.Image"), System.Drawing.Image)
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.lblImmediateShrinkDesc)
        Me.GroupBox1.Controls.Add(Me.chkImmediateShrink)
        Me.GroupBox1.Controls.Add(Me.lblScanDensityPercent)
        Me.GroupBox1.Controls.Add(Me.lblUseSimpleDesc)
        Me.GroupBox1.Controls.Add(Me.lblScanDensityDesc)
        Me.GroupBox1.Controls.Add(Me.numScanDensity)
        Me.GroupBox1.Controls.Add(Me.lblScanDensityTitle)
        Me.GroupBox1.Controls.Add(Me.radRebuild)
        Me.GroupBox1.Controls.Add(Me.radDefrag)
        Me.GroupBox1.Controls.Add(Me.pnlRebuildOptions)
        Me.GroupBox1.Controls.Add(Me.chkSimpleRecovery)
        Me.GroupBox1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBox1.Location = New System.Drawing.Point(10, 10)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(454, 240)
        Me.GroupBox1.TabIndex = 29
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Optimization Options"
        '
        'lblScanDensityPercent
        '
        Me.lblScanDensityPercent.AutoSize = True
        Me.lblScanDensityPercent.Location = New System.Drawing.Point(219, 21)
        Me.lblScanDensityPercent.Name = "lblScanDensityPercent"
        Me.lblScanDensityPercent.Size = New System.Drawing.Size(21, 13)
        Me.lblScanDensityPercent.TabIndex = 29
        Me.lblScanDensityPercent.Text = "(%)"
        '
        'lblUseSimpleDesc
        '
        Me.lblUseSimpleDesc.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.lblUseSimpleDesc.ForeColor = System.Drawing.Color.Gray
        Me.lblUseSimpleDesc.Location = New System.Drawing.Point(3, 152)
        Me.lblUseSimpleDesc.Name = "lblUseSimpleDesc"
        Me.lblUseSimpleDesc.Size = New System.Drawing.Size(443, 30)
        Me.lblUseSimpleDesc.TabIndex = 28
        Me.lblUseSimpleDesc.Text = "For FULL recovery model databases, you may use this option to temporarily change " & _
            "the recovery model to SIMPLE (to avoid writing the index optimizations in the lo" & _
            "g file)"
        '
        'lblScanDensityDesc
        '
        Me.lblScanDensityDesc.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.lblScanDensityDesc.ForeColor = System.Drawing.Color.Gray
        Me.lblScanDensityDesc.Location = New System.Drawing.Point(3, 42)
        Me.lblScanDensityDesc.Name = "lblScanDensityDesc"
        Me.lblScanDensityDesc.Size = New System.Drawing.Size(443, 38)
        Me.lblScanDensityDesc.TabIndex = 27
        Me.lblScanDensityDesc.Text = resources.GetString("lblScanDensityDesc.Text")
        '
        'numScanDensity
        '
        Me.numScanDensity.Location = New System.Drawing.Point(170, 19)
        Me.numScanDensity.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.numScanDensity.Name = "numScanDensity"
        Me.numScanDensity.Size = New System.Drawing.Size(43, 20)
        Me.numScanDensity.TabIndex = 26
        Me.numScanDensity.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.numScanDensity.Value = New Decimal(New Integer() {85, 0, 0, 0})
        '
        'lblScanDensityTitle
        '
        Me.lblScanDensityTitle.AutoSize = True
        Me.lblScanDensityTitle.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.lblScanDensityTitle.Location = New System.Drawing.Point(6, 21)
        Me.lblScanDensityTitle.Name = "lblScanDensityTitle"
        Me.lblScanDensityTitle.Size = New System.Drawing.Size(158, 13)
        Me.lblScanDensityTitle.TabIndex = 25
        Me.lblScanDensityTitle.Text = "Index scan density margin:"
        '
        'radRebuild
        '
        Me.radRebuild.AutoSize = True
        Me.radRebuild.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.radRebuild.Location = New System.Drawing.Point(9, 106)
        Me.radRebuild.Name = "radRebuild"
        Me.radRebuild.Size = New System.Drawing.Size(120, 17)
        Me.radRebuild.TabIndex = 22
        Me.radRebuild.Text = "Defrag && Rebuild"
        Me.radRebuild.UseVisualStyleBackColor = True
        '
        'radDefrag
        '
        Me.radDefrag.AutoSize = True
        Me.radDefrag.Checked = True
        Me.radDefrag.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.radDefrag.Location = New System.Drawing.Point(9, 83)
        Me.radDefrag.Name = "radDefrag"
        Me.radDefrag.Size = New System.Drawing.Size(91, 17)
        Me.radDefrag.TabIndex = 21
        Me.radDefrag.TabStop = True
        Me.radDefrag.Text = "Defrag Only"
        Me.radDefrag.UseVisualStyleBackColor = True
        '
        'pnlRebuildOptions
        '
        Me.pnlRebuildOptions.Controls.Add(Me.numFillFactor)
        Me.pnlRebuildOptions.Controls.Add(Me.radFillSpecific)
        Me.pnlRebuildOptions.Controls.Add(Me.radFillOriginal)
        Me.pnlRebuildOptions.Controls.Add(Me.lblPercent)
        Me.pnlRebuildOptions.Location = New System.Drawing.Point(135, 103)
        Me.pnlRebuildOptions.Name = "pnlRebuildOptions"
        Me.pnlRebuildOptions.Size = New System.Drawing.Size(311, 26)
        Me.pnlRebuildOptions.TabIndex = 23
        '
        'lblPercent
        '
        Me.lblPercent.AutoSize = True
        Me.lblPercent.Location = New System.Drawing.Point(286, 5)
        Me.lblPercent.Name = "lblPercent"
        Me.lblPercent.Size = New System.Drawing.Size(21, 13)
        Me.lblPercent.TabIndex = 3
        Me.lblPercent.Text = "(%)"
        '
        'numFillFactor
        '
        Me.numFillFactor.Location = New System.Drawing.Point(245, 3)
        Me.numFillFactor.Name = "numFillFactor"
        Me.numFillFactor.Size = New System.Drawing.Size(43, 20)
        Me.numFillFactor.TabIndex = 2
        Me.numFillFactor.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.numFillFactor.Value = New Decimal(New Integer() {70, 0, 0, 0})
        '
        'radFillSpecific
        '
        Me.radFillSpecific.AutoSize = True
        Me.radFillSpecific.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.radFillSpecific.Location = New System.Drawing.Point(131, 3)
        Me.radFillSpecific.Name = "radFillSpecific"
        Me.radFillSpecific.Size = New System.Drawing.Size(108, 17)
        Me.radFillSpecific.TabIndex = 1
        Me.radFillSpecific.Text = "Specific fill factor:"
        Me.radFillSpecific.UseVisualStyleBackColor = True
        '
        'radFillOriginal
        '
        Me.radFillOriginal.AutoSize = True
        Me.radFillOriginal.Checked = True
        Me.radFillOriginal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.radFillOriginal.Location = New System.Drawing.Point(3, 3)
        Me.radFillOriginal.Name = "radFillOriginal"
        Me.radFillOriginal.Size = New System.Drawing.Size(122, 17)
        Me.radFillOriginal.TabIndex = 0
        Me.radFillOriginal.TabStop = True
        Me.radFillOriginal.Text = "Use original fill factor"
        Me.radFillOriginal.UseVisualStyleBackColor = True
        '
        'chkSimpleRecovery
        '
        Me.chkSimpleRecovery.AutoSize = True
        Me.chkSimpleRecovery.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.chkSimpleRecovery.Location = New System.Drawing.Point(9, 135)
        Me.chkSimpleRecovery.Name = "chkSimpleRecovery"
        Me.chkSimpleRecovery.Size = New System.Drawing.Size(250, 17)
        Me.chkSimpleRecovery.TabIndex = 24
        Me.chkSimpleRecovery.Text = "Use SIMPLE recovery for this operation"
        Me.chkSimpleRecovery.UseVisualStyleBackColor = True
        '
        'chkImmediateShrink
        '
        Me.chkImmediateShrink.AutoSize = True
        Me.chkImmediateShrink.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.chkImmediateShrink.Location = New System.Drawing.Point(9, 185)
        Me.chkImmediateShrink.Name = "chkImmediateShrink"
        Me.chkImmediateShrink.Size = New System.Drawing.Size(395, 17)
        Me.chkImmediateShrink.TabIndex = 30
        Me.chkImmediateShrink.Text = "Perform an immediate log SHRINK when this operation completes"
        Me.chkImmediateShrink.UseVisualStyleBackColor = True
        '
        'lblImmediateShrinkDesc
        '
        Me.lblImmediateShrinkDesc.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.lblImmediateShrinkDesc.ForeColor = System.Drawing.Color.Gray
        Me.lblImmediateShrinkDesc.Location = New System.Drawing.Point(3, 205)
        Me.lblImmediateShrinkDesc.Name = "lblImmediateShrinkDesc"
        Me.lblImmediateShrinkDesc.Size = New System.Drawing.Size(443, 30)
        Me.lblImmediateShrinkDesc.TabIndex = 31
        Me.lblImmediateShrinkDesc.Text = "Immediately execute a log shrink operation when index optimization is completed (" & _
            "this will reduce cumulated log size that was added during the optimization operat" & _
            "ion)"
        '
        'ezmsIndexOptimDialog
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(474, 380)
        Me.DialogIcon = CType(resources.GetObject("$this.DialogIcon"), System.Drawing.Image)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "ezmsIndexOptimDialog"
        Me.ShowInTaskbar = False
        Me.SubTitle = "Index Optimization Settings"
        Me.Text = "Immediate Index Optimization"
        Me.Title = "Immediate Index Optimization"
        Me.pnlContent.ResumeLayout(False)
        CType(Me.pictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        CType(Me.numScanDensity, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlRebuildOptions.ResumeLayout(False)
        Me.pnlRebuildOptions.PerformLayout()
        CType(Me.numFillFactor, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents lblScanDensityPercent As System.Windows.Forms.Label
    Friend WithEvents lblUseSimpleDesc As System.Windows.Forms.Label
    Friend WithEvents lblScanDensityDesc As System.Windows.Forms.Label
    Friend WithEvents numScanDensity As System.Windows.Forms.NumericUpDown
    Friend WithEvents lblScanDensityTitle As System.Windows.Forms.Label
    Friend WithEvents radRebuild As System.Windows.Forms.RadioButton
    Friend WithEvents radDefrag As System.Windows.Forms.RadioButton
    Friend WithEvents pnlRebuildOptions As System.Windows.Forms.Panel
    Friend WithEvents lblPercent As System.Windows.Forms.Label
    Friend WithEvents numFillFactor As System.Windows.Forms.NumericUpDown
    Friend WithEvents radFillSpecific As System.Windows.Forms.RadioButton
    Friend WithEvents radFillOriginal As System.Windows.Forms.RadioButton
    Friend WithEvents chkSimpleRecovery As System.Windows.Forms.CheckBox
    Friend WithEvents lblImmediateShrinkDesc As System.Windows.Forms.Label
    Friend WithEvents chkImmediateShrink As System.Windows.Forms.CheckBox
End Class
