<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ezmsChangeServerGroup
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ezmsChangeServerGroup))
        Me.cmbAddToGroup = New System.Windows.Forms.ComboBox()
        Me.lblSelectedServerTitle = New System.Windows.Forms.Label()
        Me.txtSelectedServer = New System.Windows.Forms.TextBox()
        Me.lblAddToGroupTitle = New System.Windows.Forms.Label()
        Me.pnlContent.SuspendLayout()
        CType(Me.pictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'pnlContent
        '
        Me.pnlContent.Controls.Add(Me.lblAddToGroupTitle)
        Me.pnlContent.Controls.Add(Me.txtSelectedServer)
        Me.pnlContent.Controls.Add(Me.lblSelectedServerTitle)
        Me.pnlContent.Controls.Add(Me.cmbAddToGroup)
        Me.pnlContent.Size = New System.Drawing.Size(387, 72)
        '
        'pictureBox1
        '
        Me.pictureBox1.Image = CType(resources.GetObject("pictureBox1.Image"), System.Drawing.Image)
        '
        'cmbAddToGroup
        '
        Me.cmbAddToGroup.FormattingEnabled = True
        Me.cmbAddToGroup.Location = New System.Drawing.Point(121, 33)
        Me.cmbAddToGroup.Name = "cmbAddToGroup"
        Me.cmbAddToGroup.Size = New System.Drawing.Size(256, 21)
        Me.cmbAddToGroup.TabIndex = 25
        '
        'lblSelectedServerTitle
        '
        Me.lblSelectedServerTitle.AutoSize = True
        Me.lblSelectedServerTitle.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.lblSelectedServerTitle.Location = New System.Drawing.Point(12, 12)
        Me.lblSelectedServerTitle.Name = "lblSelectedServerTitle"
        Me.lblSelectedServerTitle.Size = New System.Drawing.Size(100, 13)
        Me.lblSelectedServerTitle.TabIndex = 27
        Me.lblSelectedServerTitle.Text = "Selected server:"
        '
        'txtSelectedServer
        '
        Me.txtSelectedServer.Location = New System.Drawing.Point(121, 9)
        Me.txtSelectedServer.Name = "txtSelectedServer"
        Me.txtSelectedServer.ReadOnly = True
        Me.txtSelectedServer.Size = New System.Drawing.Size(256, 20)
        Me.txtSelectedServer.TabIndex = 28
        '
        'lblAddToGroupTitle
        '
        Me.lblAddToGroupTitle.AutoSize = True
        Me.lblAddToGroupTitle.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.lblAddToGroupTitle.Location = New System.Drawing.Point(12, 36)
        Me.lblAddToGroupTitle.Name = "lblAddToGroupTitle"
        Me.lblAddToGroupTitle.Size = New System.Drawing.Size(84, 13)
        Me.lblAddToGroupTitle.TabIndex = 29
        Me.lblAddToGroupTitle.Text = "Add to group:"
        '
        'ezmsChangeServerGroup
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.ClientSize = New System.Drawing.Size(387, 192)
        Me.DialogIcon = CType(resources.GetObject("$this.DialogIcon"), System.Drawing.Image)
        Me.DoubleBuffered = True
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "ezmsChangeServerGroup"
        Me.SubTitle = "Attach Selected Servers To Group"
        Me.Text = "Modify Server Group"
        Me.Title = "Modify Server Group"
        Me.pnlContent.ResumeLayout(False)
        Me.pnlContent.PerformLayout()
        CType(Me.pictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents txtSelectedServer As System.Windows.Forms.TextBox
    Friend WithEvents lblSelectedServerTitle As System.Windows.Forms.Label
    Friend WithEvents cmbAddToGroup As System.Windows.Forms.ComboBox
    Friend WithEvents lblAddToGroupTitle As System.Windows.Forms.Label
End Class
