<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ezmsDbShrinkDialog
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ezmsDbShrinkDialog))
        Me.lblMB = New System.Windows.Forms.Label
        Me.numLogSize = New System.Windows.Forms.NumericUpDown
        Me.lblLogSize = New System.Windows.Forms.Label
        Me.lblPercent = New System.Windows.Forms.Label
        Me.numDatabaseSize = New System.Windows.Forms.NumericUpDown
        Me.lblDatabaseSize = New System.Windows.Forms.Label
        Me.chkDatabase = New System.Windows.Forms.CheckBox
        Me.chkLog = New System.Windows.Forms.CheckBox
        Me.lblRemarks = New System.Windows.Forms.Label
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.pnlContent.SuspendLayout()
        CType(Me.pictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numLogSize, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numDatabaseSize, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlContent
        '
        Me.pnlContent.Controls.Add(Me.GroupBox1)
        Me.pnlContent.Size = New System.Drawing.Size(474, 182)
        '
        'pictureBox1
        '
        Me.pictureBox1.Image = CType(resources.GetObject("pictureBox1.Image"), System.Drawing.Image)
        '
        'lblMB
        '
        Me.lblMB.AutoSize = True
        Me.lblMB.Location = New System.Drawing.Point(228, 92)
        Me.lblMB.Name = "lblMB"
        Me.lblMB.Size = New System.Drawing.Size(29, 13)
        Me.lblMB.TabIndex = 17
        Me.lblMB.Text = "(MB)"
        '
        'numLogSize
        '
        Me.numLogSize.Location = New System.Drawing.Point(168, 90)
        Me.numLogSize.Maximum = New Decimal(New Integer() {9999, 0, 0, 0})
        Me.numLogSize.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.numLogSize.Name = "numLogSize"
        Me.numLogSize.Size = New System.Drawing.Size(54, 20)
        Me.numLogSize.TabIndex = 16
        Me.numLogSize.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.numLogSize.ThousandsSeparator = True
        Me.numLogSize.Value = New Decimal(New Integer() {2, 0, 0, 0})
        '
        'lblLogSize
        '
        Me.lblLogSize.AutoSize = True
        Me.lblLogSize.Location = New System.Drawing.Point(3, 92)
        Me.lblLogSize.Name = "lblLogSize"
        Me.lblLogSize.Size = New System.Drawing.Size(155, 13)
        Me.lblLogSize.TabIndex = 15
        Me.lblLogSize.Text = "Desired log file size after shrink:"
        '
        'lblPercent
        '
        Me.lblPercent.AutoSize = True
        Me.lblPercent.Location = New System.Drawing.Point(214, 39)
        Me.lblPercent.Name = "lblPercent"
        Me.lblPercent.Size = New System.Drawing.Size(21, 13)
        Me.lblPercent.TabIndex = 14
        Me.lblPercent.Text = "(%)"
        '
        'numDatabaseSize
        '
        Me.numDatabaseSize.Location = New System.Drawing.Point(168, 37)
        Me.numDatabaseSize.Name = "numDatabaseSize"
        Me.numDatabaseSize.Size = New System.Drawing.Size(40, 20)
        Me.numDatabaseSize.TabIndex = 13
        Me.numDatabaseSize.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.numDatabaseSize.Value = New Decimal(New Integer() {20, 0, 0, 0})
        '
        'lblDatabaseSize
        '
        Me.lblDatabaseSize.AutoSize = True
        Me.lblDatabaseSize.Location = New System.Drawing.Point(3, 39)
        Me.lblDatabaseSize.Name = "lblDatabaseSize"
        Me.lblDatabaseSize.Size = New System.Drawing.Size(154, 13)
        Me.lblDatabaseSize.TabIndex = 12
        Me.lblDatabaseSize.Text = "Desired free space after shrink:"
        '
        'chkDatabase
        '
        Me.chkDatabase.AutoSize = True
        Me.chkDatabase.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.chkDatabase.Location = New System.Drawing.Point(6, 19)
        Me.chkDatabase.Name = "chkDatabase"
        Me.chkDatabase.Size = New System.Drawing.Size(145, 17)
        Me.chkDatabase.TabIndex = 11
        Me.chkDatabase.Text = "Database Data && Log"
        Me.chkDatabase.UseVisualStyleBackColor = True
        '
        'chkLog
        '
        Me.chkLog.AutoSize = True
        Me.chkLog.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.chkLog.Location = New System.Drawing.Point(6, 72)
        Me.chkLog.Name = "chkLog"
        Me.chkLog.Size = New System.Drawing.Size(132, 17)
        Me.chkLog.TabIndex = 10
        Me.chkLog.Text = "Log File (Truncate)"
        Me.chkLog.UseVisualStyleBackColor = True
        '
        'lblRemarks
        '
        Me.lblRemarks.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.lblRemarks.ForeColor = System.Drawing.Color.Maroon
        Me.lblRemarks.Location = New System.Drawing.Point(258, 20)
        Me.lblRemarks.Name = "lblRemarks"
        Me.lblRemarks.Size = New System.Drawing.Size(193, 142)
        Me.lblRemarks.TabIndex = 21
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.chkDatabase)
        Me.GroupBox1.Controls.Add(Me.lblRemarks)
        Me.GroupBox1.Controls.Add(Me.chkLog)
        Me.GroupBox1.Controls.Add(Me.lblMB)
        Me.GroupBox1.Controls.Add(Me.lblDatabaseSize)
        Me.GroupBox1.Controls.Add(Me.numLogSize)
        Me.GroupBox1.Controls.Add(Me.numDatabaseSize)
        Me.GroupBox1.Controls.Add(Me.lblLogSize)
        Me.GroupBox1.Controls.Add(Me.lblPercent)
        Me.GroupBox1.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox1.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.GroupBox1.Location = New System.Drawing.Point(10, 10)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(454, 166)
        Me.GroupBox1.TabIndex = 22
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Shrink Options"
        '
        'ezmsDbShrinkDialog
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(474, 302)
        Me.DialogIcon = CType(resources.GetObject("$this.DialogIcon"), System.Drawing.Image)
        Me.DoubleBuffered = True
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "ezmsDbShrinkDialog"
        Me.SubTitle = "Shrink database settings"
        Me.Text = "Immediate Database Shrink"
        Me.Title = "Immediate Database Shrink"
        Me.pnlContent.ResumeLayout(False)
        CType(Me.pictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numLogSize, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numDatabaseSize, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lblMB As System.Windows.Forms.Label
    Friend WithEvents numLogSize As System.Windows.Forms.NumericUpDown
    Friend WithEvents lblLogSize As System.Windows.Forms.Label
    Friend WithEvents lblPercent As System.Windows.Forms.Label
    Friend WithEvents numDatabaseSize As System.Windows.Forms.NumericUpDown
    Friend WithEvents lblDatabaseSize As System.Windows.Forms.Label
    Friend WithEvents chkDatabase As System.Windows.Forms.CheckBox
    Friend WithEvents chkLog As System.Windows.Forms.CheckBox
    Friend WithEvents lblRemarks As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
End Class
