<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class usrRuleLine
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(usrRuleLine))
        Me.lblSeperator = New System.Windows.Forms.Label()
        Me.chkRuleName = New System.Windows.Forms.CheckBox()
        Me.lblRuleDescription = New System.Windows.Forms.Label()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.lblRuleEdit = New System.Windows.Forms.Label()
        Me.lblAttached = New System.Windows.Forms.Label()
        Me.lblSchedule = New System.Windows.Forms.Label()
        Me.lblDelete = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'lblSeperator
        '
        Me.lblSeperator.BackColor = System.Drawing.Color.Gray
        Me.lblSeperator.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.lblSeperator.Location = New System.Drawing.Point(0, 22)
        Me.lblSeperator.Name = "lblSeperator"
        Me.lblSeperator.Size = New System.Drawing.Size(498, 1)
        Me.lblSeperator.TabIndex = 0
        '
        'chkRuleName
        '
        Me.chkRuleName.AutoSize = True
        Me.chkRuleName.Dock = System.Windows.Forms.DockStyle.Left
        Me.chkRuleName.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.chkRuleName.Location = New System.Drawing.Point(0, 0)
        Me.chkRuleName.Name = "chkRuleName"
        Me.chkRuleName.Padding = New System.Windows.Forms.Padding(5, 3, 0, 0)
        Me.chkRuleName.Size = New System.Drawing.Size(93, 22)
        Me.chkRuleName.TabIndex = 1
        Me.chkRuleName.Text = "RULE NAME"
        Me.chkRuleName.UseVisualStyleBackColor = True
        '
        'lblRuleDescription
        '
        Me.lblRuleDescription.AutoEllipsis = True
        Me.lblRuleDescription.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblRuleDescription.ForeColor = System.Drawing.Color.Gray
        Me.lblRuleDescription.Location = New System.Drawing.Point(93, 0)
        Me.lblRuleDescription.Name = "lblRuleDescription"
        Me.lblRuleDescription.Padding = New System.Windows.Forms.Padding(0, 4, 0, 0)
        Me.lblRuleDescription.Size = New System.Drawing.Size(325, 22)
        Me.lblRuleDescription.TabIndex = 2
        Me.lblRuleDescription.Text = "(Rule Descripiton)"
        '
        'ToolTip1
        '
        Me.ToolTip1.AutoPopDelay = 30000
        Me.ToolTip1.InitialDelay = 500
        Me.ToolTip1.ReshowDelay = 100
        Me.ToolTip1.UseFading = False
        '
        'lblRuleEdit
        '
        Me.lblRuleEdit.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lblRuleEdit.Dock = System.Windows.Forms.DockStyle.Right
        Me.lblRuleEdit.Image = CType(resources.GetObject("lblRuleEdit.Image"), System.Drawing.Image)
        Me.lblRuleEdit.Location = New System.Drawing.Point(458, 0)
        Me.lblRuleEdit.Name = "lblRuleEdit"
        Me.lblRuleEdit.Size = New System.Drawing.Size(20, 22)
        Me.lblRuleEdit.TabIndex = 6
        Me.ToolTip1.SetToolTip(Me.lblRuleEdit, "Edit this rule")
        '
        'lblAttached
        '
        Me.lblAttached.Cursor = System.Windows.Forms.Cursors.Help
        Me.lblAttached.Dock = System.Windows.Forms.DockStyle.Right
        Me.lblAttached.Image = CType(resources.GetObject("lblAttached.Image"), System.Drawing.Image)
        Me.lblAttached.Location = New System.Drawing.Point(438, 0)
        Me.lblAttached.Name = "lblAttached"
        Me.lblAttached.Size = New System.Drawing.Size(20, 22)
        Me.lblAttached.TabIndex = 3
        Me.ToolTip1.SetToolTip(Me.lblAttached, "Click to show currently attached databases to this rule")
        '
        'lblSchedule
        '
        Me.lblSchedule.Cursor = System.Windows.Forms.Cursors.Help
        Me.lblSchedule.Dock = System.Windows.Forms.DockStyle.Right
        Me.lblSchedule.Image = CType(resources.GetObject("lblSchedule.Image"), System.Drawing.Image)
        Me.lblSchedule.Location = New System.Drawing.Point(418, 0)
        Me.lblSchedule.Name = "lblSchedule"
        Me.lblSchedule.Size = New System.Drawing.Size(20, 22)
        Me.lblSchedule.TabIndex = 4
        '
        'lblDelete
        '
        Me.lblDelete.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lblDelete.Dock = System.Windows.Forms.DockStyle.Right
        Me.lblDelete.Image = CType(resources.GetObject("lblDelete.Image"), System.Drawing.Image)
        Me.lblDelete.Location = New System.Drawing.Point(478, 0)
        Me.lblDelete.Name = "lblDelete"
        Me.lblDelete.Size = New System.Drawing.Size(20, 22)
        Me.lblDelete.TabIndex = 7
        '
        'usrRuleLine
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.WhiteSmoke
        Me.Controls.Add(Me.lblRuleDescription)
        Me.Controls.Add(Me.chkRuleName)
        Me.Controls.Add(Me.lblSchedule)
        Me.Controls.Add(Me.lblAttached)
        Me.Controls.Add(Me.lblRuleEdit)
        Me.Controls.Add(Me.lblDelete)
        Me.Controls.Add(Me.lblSeperator)
        Me.DoubleBuffered = True
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.Name = "usrRuleLine"
        Me.Size = New System.Drawing.Size(498, 23)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblSeperator As System.Windows.Forms.Label
    Friend WithEvents chkRuleName As System.Windows.Forms.CheckBox
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents lblAttached As System.Windows.Forms.Label
    Friend WithEvents lblRuleDescription As System.Windows.Forms.Label
    Friend WithEvents lblSchedule As System.Windows.Forms.Label
    Friend WithEvents lblRuleEdit As System.Windows.Forms.Label
    Friend WithEvents lblDelete As System.Windows.Forms.Label

End Class
