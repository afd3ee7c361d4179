<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ezmsRebuildSelectedIndexes
    Inherits ezmsPopupDialogOkCancel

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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ezmsRebuildSelectedIndexes))
        Me.lblFillFactorManualPercent = New System.Windows.Forms.Label
        Me.numFillFactorManual = New System.Windows.Forms.NumericUpDown
        Me.radFillFactorManual = New System.Windows.Forms.RadioButton
        Me.radFillFactorOriginal = New System.Windows.Forms.RadioButton
        Me.lblFillFactorManualTitle = New System.Windows.Forms.Label
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.pnlContent.SuspendLayout()
        CType(Me.pictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numFillFactorManual, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlContent
        '
        Me.pnlContent.Controls.Add(Me.GroupBox1)
        Me.pnlContent.Size = New System.Drawing.Size(390, 113)
        '
        'pictureBox1
        '
        Me.pictureBox1.Image = CType(resources.GetObject("pictureBox1.Image"), System.Drawing.Image)
        '
        'lblFillFactorManualPercent
        '
        Me.lblFillFactorManualPercent.AutoSize = True
        Me.lblFillFactorManualPercent.Location = New System.Drawing.Point(168, 67)
        Me.lblFillFactorManualPercent.Name = "lblFillFactorManualPercent"
        Me.lblFillFactorManualPercent.Size = New System.Drawing.Size(21, 13)
        Me.lblFillFactorManualPercent.TabIndex = 3
        Me.lblFillFactorManualPercent.Text = "(%)"
        '
        'numFillFactorManual
        '
        Me.numFillFactorManual.Location = New System.Drawing.Point(119, 65)
        Me.numFillFactorManual.Name = "numFillFactorManual"
        Me.numFillFactorManual.Size = New System.Drawing.Size(43, 20)
        Me.numFillFactorManual.TabIndex = 2
        Me.numFillFactorManual.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.numFillFactorManual.Value = New Decimal(New Integer() {70, 0, 0, 0})
        '
        'radFillFactorManual
        '
        Me.radFillFactorManual.AutoSize = True
        Me.radFillFactorManual.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.radFillFactorManual.Location = New System.Drawing.Point(6, 42)
        Me.radFillFactorManual.Name = "radFillFactorManual"
        Me.radFillFactorManual.Size = New System.Drawing.Size(156, 17)
        Me.radFillFactorManual.TabIndex = 1
        Me.radFillFactorManual.Text = "Use a manual fill factor"
        Me.radFillFactorManual.UseVisualStyleBackColor = True
        '
        'radFillFactorOriginal
        '
        Me.radFillFactorOriginal.AutoSize = True
        Me.radFillFactorOriginal.Checked = True
        Me.radFillFactorOriginal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.radFillFactorOriginal.Location = New System.Drawing.Point(6, 19)
        Me.radFillFactorOriginal.Name = "radFillFactorOriginal"
        Me.radFillFactorOriginal.Size = New System.Drawing.Size(239, 17)
        Me.radFillFactorOriginal.TabIndex = 0
        Me.radFillFactorOriginal.TabStop = True
        Me.radFillFactorOriginal.Text = "Use the original fill factor of the index"
        Me.radFillFactorOriginal.UseVisualStyleBackColor = True
        '
        'lblFillFactorManualTitle
        '
        Me.lblFillFactorManualTitle.AutoSize = True
        Me.lblFillFactorManualTitle.Location = New System.Drawing.Point(26, 67)
        Me.lblFillFactorManualTitle.Name = "lblFillFactorManualTitle"
        Me.lblFillFactorManualTitle.Size = New System.Drawing.Size(87, 13)
        Me.lblFillFactorManualTitle.TabIndex = 4
        Me.lblFillFactorManualTitle.Text = "Manual fill factor:"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.radFillFactorOriginal)
        Me.GroupBox1.Controls.Add(Me.lblFillFactorManualTitle)
        Me.GroupBox1.Controls.Add(Me.radFillFactorManual)
        Me.GroupBox1.Controls.Add(Me.lblFillFactorManualPercent)
        Me.GroupBox1.Controls.Add(Me.numFillFactorManual)
        Me.GroupBox1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBox1.Location = New System.Drawing.Point(10, 10)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(370, 93)
        Me.GroupBox1.TabIndex = 5
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Rebuild Index Settings"
        '
        'ezmsRebuildSelectedIndexes
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.ClientSize = New System.Drawing.Size(390, 233)
        Me.DialogIcon = CType(resources.GetObject("$this.DialogIcon"), System.Drawing.Image)
        Me.DoubleBuffered = True
        Me.Name = "ezmsRebuildSelectedIndexes"
        Me.SubTitle = "Rebuild selected indexes"
        Me.Text = "Index Rebuild"
        Me.Title = "Index Rebuild"
        Me.pnlContent.ResumeLayout(False)
        CType(Me.pictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numFillFactorManual, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lblFillFactorManualTitle As System.Windows.Forms.Label
    Friend WithEvents lblFillFactorManualPercent As System.Windows.Forms.Label
    Friend WithEvents numFillFactorManual As System.Windows.Forms.NumericUpDown
    Friend WithEvents radFillFactorOriginal As System.Windows.Forms.RadioButton
    Friend WithEvents radFillFactorManual As System.Windows.Forms.RadioButton
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
End Class
