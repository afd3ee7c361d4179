<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class usrRuleLineCategory
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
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
        Me.pnlCategoryTitle = New System.Windows.Forms.Panel
        Me.lblCategorySeperator = New System.Windows.Forms.Label
        Me.lblCategoryTitle = New System.Windows.Forms.Label
        Me.pnlContent = New System.Windows.Forms.Panel
        Me.pnlCategoryTitle.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlCategoryTitle
        '
        Me.pnlCategoryTitle.Controls.Add(Me.lblCategorySeperator)
        Me.pnlCategoryTitle.Controls.Add(Me.lblCategoryTitle)
        Me.pnlCategoryTitle.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlCategoryTitle.Location = New System.Drawing.Point(0, 0)
        Me.pnlCategoryTitle.Name = "pnlCategoryTitle"
        Me.pnlCategoryTitle.Size = New System.Drawing.Size(452, 23)
        Me.pnlCategoryTitle.TabIndex = 0
        '
        'lblCategorySeperator
        '
        Me.lblCategorySeperator.BackColor = System.Drawing.Color.Gray
        Me.lblCategorySeperator.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.lblCategorySeperator.Location = New System.Drawing.Point(0, 22)
        Me.lblCategorySeperator.Name = "lblCategorySeperator"
        Me.lblCategorySeperator.Size = New System.Drawing.Size(452, 1)
        Me.lblCategorySeperator.TabIndex = 2
        '
        'lblCategoryTitle
        '
        Me.lblCategoryTitle.BackColor = System.Drawing.Color.FromArgb(CType(CType(139, Byte), Integer), CType(CType(178, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.lblCategoryTitle.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblCategoryTitle.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.lblCategoryTitle.ForeColor = System.Drawing.Color.DarkSlateBlue
        Me.lblCategoryTitle.Location = New System.Drawing.Point(0, 0)
        Me.lblCategoryTitle.Name = "lblCategoryTitle"
        Me.lblCategoryTitle.Padding = New System.Windows.Forms.Padding(5, 0, 0, 0)
        Me.lblCategoryTitle.Size = New System.Drawing.Size(452, 23)
        Me.lblCategoryTitle.TabIndex = 1
        Me.lblCategoryTitle.Text = "CATEGORY"
        Me.lblCategoryTitle.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'pnlContent
        '
        Me.pnlContent.AutoScroll = True
        Me.pnlContent.AutoSize = True
        Me.pnlContent.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlContent.Location = New System.Drawing.Point(0, 23)
        Me.pnlContent.Name = "pnlContent"
        Me.pnlContent.Size = New System.Drawing.Size(452, 0)
        Me.pnlContent.TabIndex = 1
        '
        'usrRuleLineCategory
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoScroll = True
        Me.AutoSize = True
        Me.BackColor = System.Drawing.Color.WhiteSmoke
        Me.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Controls.Add(Me.pnlContent)
        Me.Controls.Add(Me.pnlCategoryTitle)
        Me.DoubleBuffered = True
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.Name = "usrRuleLineCategory"
        Me.Size = New System.Drawing.Size(452, 23)
        Me.pnlCategoryTitle.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents pnlCategoryTitle As System.Windows.Forms.Panel
    Friend WithEvents lblCategorySeperator As System.Windows.Forms.Label
    Friend WithEvents lblCategoryTitle As System.Windows.Forms.Label
    Friend WithEvents pnlContent As System.Windows.Forms.Panel

End Class
