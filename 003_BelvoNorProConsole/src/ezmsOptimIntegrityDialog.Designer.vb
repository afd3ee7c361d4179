<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ezmsOptimIntegrityDialog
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ezmsOptimIntegrityDialog))
        Me.radRepairDataLoss = New System.Windows.Forms.RadioButton
        Me.radRepairRebuild = New System.Windows.Forms.RadioButton
        Me.radRepairFast = New System.Windows.Forms.RadioButton
        Me.lblRepairTypeTitle = New System.Windows.Forms.Label
        Me.chkIndexes = New System.Windows.Forms.CheckBox
        Me.lblRemarks = New System.Windows.Forms.Label
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.pnlContent.SuspendLayout()
        CType(Me.pictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlContent
        '
        Me.pnlContent.Controls.Add(Me.GroupBox1)
        Me.pnlContent.Size = New System.Drawing.Size(474, 171)
        '
        'pictureBox1
        '
        Me.pictureBox1.Image = CType(resources.GetObject("pictureBox1.Image"), System.Drawing.Image)
        '
        'radRepairDataLoss
        '
        Me.radRepairDataLoss.AutoSize = True
        Me.radRepairDataLoss.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.radRepairDataLoss.Location = New System.Drawing.Point(7, 121)
        Me.radRepairDataLoss.Name = "radRepairDataLoss"
        Me.radRepairDataLoss.Size = New System.Drawing.Size(165, 17)
        Me.radRepairDataLoss.TabIndex = 30
        Me.radRepairDataLoss.Text = "Repair_Allow_Data_Loss"
        Me.radRepairDataLoss.UseVisualStyleBackColor = True
        '
        'radRepairRebuild
        '
        Me.radRepairRebuild.AutoSize = True
        Me.radRepairRebuild.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.radRepairRebuild.Location = New System.Drawing.Point(7, 98)
        Me.radRepairRebuild.Name = "radRepairRebuild"
        Me.radRepairRebuild.Size = New System.Drawing.Size(111, 17)
        Me.radRepairRebuild.TabIndex = 29
        Me.radRepairRebuild.Text = "Repair_Rebuild"
        Me.radRepairRebuild.UseVisualStyleBackColor = True
        '
        'radRepairFast
        '
        Me.radRepairFast.AutoSize = True
        Me.radRepairFast.Checked = True
        Me.radRepairFast.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.radRepairFast.Location = New System.Drawing.Point(7, 75)
        Me.radRepairFast.Name = "radRepairFast"
        Me.radRepairFast.Size = New System.Drawing.Size(93, 17)
        Me.radRepairFast.TabIndex = 28
        Me.radRepairFast.TabStop = True
        Me.radRepairFast.Text = "Repair_Fast"
        Me.radRepairFast.UseVisualStyleBackColor = True
        '
        'lblRepairTypeTitle
        '
        Me.lblRepairTypeTitle.AutoSize = True
        Me.lblRepairTypeTitle.Location = New System.Drawing.Point(4, 59)
        Me.lblRepairTypeTitle.Name = "lblRepairTypeTitle"
        Me.lblRepairTypeTitle.Size = New System.Drawing.Size(64, 13)
        Me.lblRepairTypeTitle.TabIndex = 27
        Me.lblRepairTypeTitle.Text = "Repair type:"
        '
        'chkIndexes
        '
        Me.chkIndexes.AutoSize = True
        Me.chkIndexes.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.chkIndexes.Location = New System.Drawing.Point(6, 19)
        Me.chkIndexes.Name = "chkIndexes"
        Me.chkIndexes.Size = New System.Drawing.Size(174, 17)
        Me.chkIndexes.TabIndex = 26
        Me.chkIndexes.Text = "Include Database Indexes"
        Me.chkIndexes.UseVisualStyleBackColor = True
        '
        'lblRemarks
        '
        Me.lblRemarks.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.lblRemarks.ForeColor = System.Drawing.Color.Maroon
        Me.lblRemarks.Location = New System.Drawing.Point(252, 20)
        Me.lblRemarks.Name = "lblRemarks"
        Me.lblRemarks.Size = New System.Drawing.Size(193, 115)
        Me.lblRemarks.TabIndex = 31
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.chkIndexes)
        Me.GroupBox1.Controls.Add(Me.lblRemarks)
        Me.GroupBox1.Controls.Add(Me.lblRepairTypeTitle)
        Me.GroupBox1.Controls.Add(Me.radRepairDataLoss)
        Me.GroupBox1.Controls.Add(Me.radRepairFast)
        Me.GroupBox1.Controls.Add(Me.radRepairRebuild)
        Me.GroupBox1.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox1.Location = New System.Drawing.Point(10, 10)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(454, 149)
        Me.GroupBox1.TabIndex = 32
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Integrity Options"
        '
        'ezmsOptimIntegrityDialog
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(474, 291)
        Me.DialogIcon = CType(resources.GetObject("$this.DialogIcon"), System.Drawing.Image)
        Me.DoubleBuffered = True
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "ezmsOptimIntegrityDialog"
        Me.SubTitle = "Integrity Check Settings"
        Me.Text = "Database Integrity Check "
        Me.Title = "Database Integrity Check "
        Me.pnlContent.ResumeLayout(False)
        CType(Me.pictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents radRepairDataLoss As System.Windows.Forms.RadioButton
    Friend WithEvents radRepairRebuild As System.Windows.Forms.RadioButton
    Friend WithEvents radRepairFast As System.Windows.Forms.RadioButton
    Friend WithEvents lblRepairTypeTitle As System.Windows.Forms.Label
    Friend WithEvents chkIndexes As System.Windows.Forms.CheckBox
    Friend WithEvents lblRemarks As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox

End Class
