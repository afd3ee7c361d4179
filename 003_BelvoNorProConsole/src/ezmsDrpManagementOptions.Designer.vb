<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ezmsDrpManagementOptions
    Inherits BelvoNor.Pro.Console.ezmsPopupDialogOkCancel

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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ezmsDrpManagementOptions))
        Me.grpDrpSyncStatus = New System.Windows.Forms.GroupBox
        Me.numSyncError = New System.Windows.Forms.NumericUpDown
        Me.lblSyncErrorTitle = New System.Windows.Forms.Label
        Me.lblSyncOkTitle = New System.Windows.Forms.Label
        Me.numSyncOk = New System.Windows.Forms.NumericUpDown
        Me.pnlContent.SuspendLayout()
        CType(Me.pictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpDrpSyncStatus.SuspendLayout()
        CType(Me.numSyncError, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numSyncOk, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'pnlContent
        '
        Me.pnlContent.Controls.Add(Me.grpDrpSyncStatus)
        Me.pnlContent.Padding = New System.Windows.Forms.Padding(5)
        Me.pnlContent.Size = New System.Drawing.Size(386, 78)
        '
        'pictureBox1
        '
        Me.pictureBox1.Image = CType(resources.GetObject("pictureBox1.Image"), System.Drawing.Image)
        '
        'grpDrpSyncStatus
        '
        Me.grpDrpSyncStatus.Controls.Add(Me.numSyncError)
        Me.grpDrpSyncStatus.Controls.Add(Me.lblSyncErrorTitle)
        Me.grpDrpSyncStatus.Controls.Add(Me.lblSyncOkTitle)
        Me.grpDrpSyncStatus.Controls.Add(Me.numSyncOk)
        Me.grpDrpSyncStatus.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grpDrpSyncStatus.Location = New System.Drawing.Point(5, 5)
        Me.grpDrpSyncStatus.Name = "grpDrpSyncStatus"
        Me.grpDrpSyncStatus.Size = New System.Drawing.Size(376, 68)
        Me.grpDrpSyncStatus.TabIndex = 0
        Me.grpDrpSyncStatus.TabStop = False
        Me.grpDrpSyncStatus.Text = "Synchronization Display Options"
        '
        'numSyncError
        '
        Me.numSyncError.Location = New System.Drawing.Point(315, 42)
        Me.numSyncError.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.numSyncError.Name = "numSyncError"
        Me.numSyncError.Size = New System.Drawing.Size(49, 20)
        Me.numSyncError.TabIndex = 5
        Me.numSyncError.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.numSyncError.Value = New Decimal(New Integer() {50, 0, 0, 0})
        '
        'lblSyncErrorTitle
        '
        Me.lblSyncErrorTitle.AutoSize = True
        Me.lblSyncErrorTitle.Location = New System.Drawing.Point(7, 44)
        Me.lblSyncErrorTitle.Name = "lblSyncErrorTitle"
        Me.lblSyncErrorTitle.Size = New System.Drawing.Size(274, 13)
        Me.lblSyncErrorTitle.TabIndex = 4
        Me.lblSyncErrorTitle.Text = "Synchronization status is at ERROR when sync is under:"
        '
        'lblSyncOkTitle
        '
        Me.lblSyncOkTitle.AutoSize = True
        Me.lblSyncOkTitle.Location = New System.Drawing.Point(7, 21)
        Me.lblSyncOkTitle.Name = "lblSyncOkTitle"
        Me.lblSyncOkTitle.Size = New System.Drawing.Size(241, 13)
        Me.lblSyncOkTitle.TabIndex = 1
        Me.lblSyncOkTitle.Text = "Synchronization status is OK when sync is above:"
        '
        'numSyncOk
        '
        Me.numSyncOk.Location = New System.Drawing.Point(315, 19)
        Me.numSyncOk.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.numSyncOk.Name = "numSyncOk"
        Me.numSyncOk.Size = New System.Drawing.Size(49, 20)
        Me.numSyncOk.TabIndex = 0
        Me.numSyncOk.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.numSyncOk.Value = New Decimal(New Integer() {85, 0, 0, 0})
        '
        'ezmsDrpManagementOptions
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.ClientSize = New System.Drawing.Size(386, 198)
        Me.DialogIcon = CType(resources.GetObject("$this.DialogIcon"), System.Drawing.Image)
        Me.Name = "ezmsDrpManagementOptions"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.SubTitle = "Set the display options for DRP synchronization"
        Me.Text = "DRP Options"
        Me.Title = "DRP Options"
        Me.pnlContent.ResumeLayout(False)
        CType(Me.pictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpDrpSyncStatus.ResumeLayout(False)
        Me.grpDrpSyncStatus.PerformLayout()
        CType(Me.numSyncError, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numSyncOk, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents grpDrpSyncStatus As System.Windows.Forms.GroupBox
    Friend WithEvents numSyncError As System.Windows.Forms.NumericUpDown
    Friend WithEvents lblSyncErrorTitle As System.Windows.Forms.Label
    Friend WithEvents lblSyncOkTitle As System.Windows.Forms.Label
    Friend WithEvents numSyncOk As System.Windows.Forms.NumericUpDown

End Class
