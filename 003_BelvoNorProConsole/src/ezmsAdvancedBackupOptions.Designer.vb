<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ezmsAdvancedBackupOptions
    Inherits ezmsPopupDialogOkCancel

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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ezmsAdvancedBackupOptions))
        Me.grpAdvancedBackupSettings = New System.Windows.Forms.GroupBox()
        Me.cmbSettings = New System.Windows.Forms.ComboBox()
        Me.lblBlockSizeTitle = New System.Windows.Forms.Label()
        Me.lblMaxTransferSizeTitle = New System.Windows.Forms.Label()
        Me.numBlockSize = New System.Windows.Forms.NumericUpDown()
        Me.numBufferCount = New System.Windows.Forms.NumericUpDown()
        Me.lblBufferCountTitle = New System.Windows.Forms.Label()
        Me.numMaxTransferSize = New System.Windows.Forms.NumericUpDown()
        Me.pnlContent.SuspendLayout()
        CType(Me.pictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpAdvancedBackupSettings.SuspendLayout()
        CType(Me.numBlockSize, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numBufferCount, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numMaxTransferSize, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'pnlContent
        '
        Me.pnlContent.Controls.Add(Me.grpAdvancedBackupSettings)
        Me.pnlContent.Size = New System.Drawing.Size(344, 142)
        '
        'pictureBox1
        '
        Me.pictureBox1.Image = CType(resources.GetObject("pictureBox1.Image"), System.Drawing.Image)
        '
        'grpAdvancedBackupSettings
        '
        Me.grpAdvancedBackupSettings.Controls.Add(Me.cmbSettings)
        Me.grpAdvancedBackupSettings.Controls.Add(Me.lblBlockSizeTitle)
        Me.grpAdvancedBackupSettings.Controls.Add(Me.lblMaxTransferSizeTitle)
        Me.grpAdvancedBackupSettings.Controls.Add(Me.numBlockSize)
        Me.grpAdvancedBackupSettings.Controls.Add(Me.numBufferCount)
        Me.grpAdvancedBackupSettings.Controls.Add(Me.lblBufferCountTitle)
        Me.grpAdvancedBackupSettings.Controls.Add(Me.numMaxTransferSize)
        Me.grpAdvancedBackupSettings.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grpAdvancedBackupSettings.Location = New System.Drawing.Point(10, 10)
        Me.grpAdvancedBackupSettings.Name = "grpAdvancedBackupSettings"
        Me.grpAdvancedBackupSettings.Size = New System.Drawing.Size(324, 122)
        Me.grpAdvancedBackupSettings.TabIndex = 39
        Me.grpAdvancedBackupSettings.TabStop = False
        Me.grpAdvancedBackupSettings.Text = "Advanced Backup Settings"
        '
        'cmbSettings
        '
        Me.cmbSettings.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbSettings.FormattingEnabled = True
        Me.cmbSettings.Items.AddRange(New Object() {"Default SQL Server settings (don't use advanced settings)", "Recommended values for storage/custom hardware", "Recommended values for standard hardware", "Custom settings..."})
        Me.cmbSettings.Location = New System.Drawing.Point(9, 19)
        Me.cmbSettings.Name = "cmbSettings"
        Me.cmbSettings.Size = New System.Drawing.Size(306, 21)
        Me.cmbSettings.TabIndex = 41
        '
        'lblBlockSizeTitle
        '
        Me.lblBlockSizeTitle.AutoSize = True
        Me.lblBlockSizeTitle.Location = New System.Drawing.Point(7, 48)
        Me.lblBlockSizeTitle.Name = "lblBlockSizeTitle"
        Me.lblBlockSizeTitle.Size = New System.Drawing.Size(58, 13)
        Me.lblBlockSizeTitle.TabIndex = 35
        Me.lblBlockSizeTitle.Text = "Block size:"
        '
        'lblMaxTransferSizeTitle
        '
        Me.lblMaxTransferSizeTitle.AutoSize = True
        Me.lblMaxTransferSizeTitle.Location = New System.Drawing.Point(7, 94)
        Me.lblMaxTransferSizeTitle.Name = "lblMaxTransferSizeTitle"
        Me.lblMaxTransferSizeTitle.Size = New System.Drawing.Size(89, 13)
        Me.lblMaxTransferSizeTitle.TabIndex = 37
        Me.lblMaxTransferSizeTitle.Text = "Max transfer size:"
        '
        'numBlockSize
        '
        Me.numBlockSize.Increment = New Decimal(New Integer() {512, 0, 0, 0})
        Me.numBlockSize.Location = New System.Drawing.Point(102, 46)
        Me.numBlockSize.Maximum = New Decimal(New Integer() {65536, 0, 0, 0})
        Me.numBlockSize.Name = "numBlockSize"
        Me.numBlockSize.Size = New System.Drawing.Size(87, 20)
        Me.numBlockSize.TabIndex = 31
        Me.numBlockSize.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.numBlockSize.ThousandsSeparator = True
        Me.numBlockSize.Value = New Decimal(New Integer() {4096, 0, 0, 0})
        '
        'numBufferCount
        '
        Me.numBufferCount.Location = New System.Drawing.Point(102, 69)
        Me.numBufferCount.Maximum = New Decimal(New Integer() {255, 0, 0, 0})
        Me.numBufferCount.Name = "numBufferCount"
        Me.numBufferCount.Size = New System.Drawing.Size(87, 20)
        Me.numBufferCount.TabIndex = 32
        Me.numBufferCount.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.numBufferCount.Value = New Decimal(New Integer() {20, 0, 0, 0})
        '
        'lblBufferCountTitle
        '
        Me.lblBufferCountTitle.AutoSize = True
        Me.lblBufferCountTitle.Location = New System.Drawing.Point(7, 71)
        Me.lblBufferCountTitle.Name = "lblBufferCountTitle"
        Me.lblBufferCountTitle.Size = New System.Drawing.Size(68, 13)
        Me.lblBufferCountTitle.TabIndex = 36
        Me.lblBufferCountTitle.Text = "Buffer count:"
        '
        'numMaxTransferSize
        '
        Me.numMaxTransferSize.Increment = New Decimal(New Integer() {512, 0, 0, 0})
        Me.numMaxTransferSize.Location = New System.Drawing.Point(102, 92)
        Me.numMaxTransferSize.Maximum = New Decimal(New Integer() {4194304, 0, 0, 0})
        Me.numMaxTransferSize.Name = "numMaxTransferSize"
        Me.numMaxTransferSize.Size = New System.Drawing.Size(87, 20)
        Me.numMaxTransferSize.TabIndex = 33
        Me.numMaxTransferSize.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.numMaxTransferSize.ThousandsSeparator = True
        Me.numMaxTransferSize.Value = New Decimal(New Integer() {65536, 0, 0, 0})
        '
        'ezmsAdvancedBackupOptions
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(344, 262)
        Me.DialogIcon = CType(resources.GetObject("$this.DialogIcon"), System.Drawing.Image)
        Me.DoubleBuffered = True
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "ezmsAdvancedBackupOptions"
        Me.SubTitle = "Set your advanced backup options"
        Me.Text = "Advanced Backup Options"
        Me.Title = "Advanced Backup Options"
        Me.pnlContent.ResumeLayout(False)
        CType(Me.pictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpAdvancedBackupSettings.ResumeLayout(False)
        Me.grpAdvancedBackupSettings.PerformLayout()
        CType(Me.numBlockSize, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numBufferCount, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numMaxTransferSize, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents grpAdvancedBackupSettings As System.Windows.Forms.GroupBox
    Friend WithEvents lblBlockSizeTitle As System.Windows.Forms.Label
    Friend WithEvents lblMaxTransferSizeTitle As System.Windows.Forms.Label
    Friend WithEvents numBlockSize As System.Windows.Forms.NumericUpDown
    Friend WithEvents numBufferCount As System.Windows.Forms.NumericUpDown
    Friend WithEvents lblBufferCountTitle As System.Windows.Forms.Label
    Friend WithEvents numMaxTransferSize As System.Windows.Forms.NumericUpDown
    Friend WithEvents cmbSettings As System.Windows.Forms.ComboBox

End Class
