<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ezmsRemoveServer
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ezmsRemoveServer))
        Me.Label6 = New System.Windows.Forms.Label
        Me.chkDetachRules = New System.Windows.Forms.CheckBox
        Me.chkRemoveSQLManage = New System.Windows.Forms.CheckBox
        Me.radDisconnect = New System.Windows.Forms.RadioButton
        Me.radRemove = New System.Windows.Forms.RadioButton
        Me.pnlContent.SuspendLayout()
        CType(Me.pictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'pnlContent
        '
        Me.pnlContent.Controls.Add(Me.radRemove)
        Me.pnlContent.Controls.Add(Me.radDisconnect)
        Me.pnlContent.Controls.Add(Me.chkDetachRules)
        Me.pnlContent.Controls.Add(Me.chkRemoveSQLManage)
        Me.pnlContent.Controls.Add(Me.Label6)
        Me.pnlContent.Size = New System.Drawing.Size(474, 185)
        '
        'pictureBox1
        '
        Me.pictureBox1.Image = CType(resources.GetObject("pictureBox1.Image"), System.Drawing.Image)
        '
        'Label6
        '
        Me.Label6.Dock = System.Windows.Forms.DockStyle.Top
        Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.Label6.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label6.Location = New System.Drawing.Point(10, 10)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(454, 76)
        Me.Label6.TabIndex = 4
        Me.Label6.Text = resources.GetString("Label6.Text")
        '
        'chkDetachRules
        '
        Me.chkDetachRules.AutoSize = True
        Me.chkDetachRules.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.chkDetachRules.Location = New System.Drawing.Point(30, 158)
        Me.chkDetachRules.Name = "chkDetachRules"
        Me.chkDetachRules.Size = New System.Drawing.Size(243, 17)
        Me.chkDetachRules.TabIndex = 7
        Me.chkDetachRules.Text = "Remove maintenance rules from all databases"
        Me.chkDetachRules.UseVisualStyleBackColor = True
        '
        'chkRemoveSQLManage
        '
        Me.chkRemoveSQLManage.AutoSize = True
        Me.chkRemoveSQLManage.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.chkRemoveSQLManage.Location = New System.Drawing.Point(30, 135)
        Me.chkRemoveSQLManage.Name = "chkRemoveSQLManage"
        Me.chkRemoveSQLManage.Size = New System.Drawing.Size(176, 17)
        Me.chkRemoveSQLManage.TabIndex = 5
        Me.chkRemoveSQLManage.Text = "Remove all  settings from server"
        Me.chkRemoveSQLManage.UseVisualStyleBackColor = True
        '
        'radDisconnect
        '
        Me.radDisconnect.AutoSize = True
        Me.radDisconnect.Checked = True
        Me.radDisconnect.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.radDisconnect.Location = New System.Drawing.Point(12, 89)
        Me.radDisconnect.Name = "radDisconnect"
        Me.radDisconnect.Size = New System.Drawing.Size(355, 17)
        Me.radDisconnect.TabIndex = 8
        Me.radDisconnect.TabStop = True
        Me.radDisconnect.Text = "Only disconnect the server from the AlneTro repository"
        Me.radDisconnect.UseVisualStyleBackColor = True
        '
        'radRemove
        '
        Me.radRemove.AutoSize = True
        Me.radRemove.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.radRemove.Location = New System.Drawing.Point(13, 112)
        Me.radRemove.Name = "radRemove"
        Me.radRemove.Size = New System.Drawing.Size(339, 17)
        Me.radRemove.TabIndex = 9
        Me.radRemove.Text = "Remove the server from the AlneTro repository and:"
        Me.radRemove.UseVisualStyleBackColor = True
        '
        'ezmsRemoveServer
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.ClientSize = New System.Drawing.Size(474, 305)
        Me.DialogIcon = CType(resources.GetObject("$this.DialogIcon"), System.Drawing.Image)
        Me.DoubleBuffered = True
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "ezmsRemoveServer"
        Me.SubTitle = "Remove SQL Server from the  repository"
        Me.Text = "Remove SQL Server"
        Me.Title = "Remove SQL Server"
        Me.pnlContent.ResumeLayout(False)
        Me.pnlContent.PerformLayout()
        CType(Me.pictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents chkDetachRules As System.Windows.Forms.CheckBox
    Friend WithEvents chkRemoveSQLManage As System.Windows.Forms.CheckBox
    Friend WithEvents radRemove As System.Windows.Forms.RadioButton
    Friend WithEvents radDisconnect As System.Windows.Forms.RadioButton

End Class
