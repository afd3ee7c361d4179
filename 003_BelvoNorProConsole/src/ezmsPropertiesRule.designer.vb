<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ezmsPropertiesRule
    Inherits ezmsWizardDialog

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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ezmsPropertiesRule))
        Me.TabSelectProperties = New System.Windows.Forms.TabPage
        Me.gridProperties = New System.Windows.Forms.PropertyGrid
        Me.TabRuleName = New System.Windows.Forms.TabPage
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.txtRuleName = New System.Windows.Forms.TextBox
        Me.txtSuffix = New System.Windows.Forms.TextBox
        Me.lblRuleNameTitle = New System.Windows.Forms.Label
        Me.lblSuffix = New System.Windows.Forms.Label
        Me.tabControl1.SuspendLayout()
        CType(Me.pictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabSelectProperties.SuspendLayout()
        Me.TabRuleName.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'tabControl1
        '
        Me.tabControl1.Controls.Add(Me.TabSelectProperties)
        Me.tabControl1.Controls.Add(Me.TabRuleName)
        '
        'pictureBox1
        '
        Me.pictureBox1.Image = CType(resources.GetObject("pictureBox1.Image"), System.Drawing.Image)
        '
        'TabSelectProperties
        '
        Me.TabSelectProperties.Controls.Add(Me.gridProperties)
        Me.TabSelectProperties.Location = New System.Drawing.Point(4, 25)
        Me.TabSelectProperties.Name = "TabSelectProperties"
        Me.TabSelectProperties.Padding = New System.Windows.Forms.Padding(3)
        Me.TabSelectProperties.Size = New System.Drawing.Size(466, 252)
        Me.TabSelectProperties.TabIndex = 1
        Me.TabSelectProperties.Text = "Select Properties"
        Me.TabSelectProperties.UseVisualStyleBackColor = True
        '
        'gridProperties
        '
        Me.gridProperties.Location = New System.Drawing.Point(6, 6)
        Me.gridProperties.Name = "gridProperties"
        Me.gridProperties.Size = New System.Drawing.Size(452, 240)
        Me.gridProperties.TabIndex = 3
        Me.gridProperties.ToolbarVisible = False
        '
        'TabRuleName
        '
        Me.TabRuleName.Controls.Add(Me.GroupBox1)
        Me.TabRuleName.Location = New System.Drawing.Point(4, 25)
        Me.TabRuleName.Name = "TabRuleName"
        Me.TabRuleName.Padding = New System.Windows.Forms.Padding(3)
        Me.TabRuleName.Size = New System.Drawing.Size(466, 252)
        Me.TabRuleName.TabIndex = 2
        Me.TabRuleName.Text = "Rule Name"
        Me.TabRuleName.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.txtRuleName)
        Me.GroupBox1.Controls.Add(Me.txtSuffix)
        Me.GroupBox1.Controls.Add(Me.lblRuleNameTitle)
        Me.GroupBox1.Controls.Add(Me.lblSuffix)
        Me.GroupBox1.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox1.Location = New System.Drawing.Point(3, 3)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(460, 78)
        Me.GroupBox1.TabIndex = 13
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Summary"
        '
        'txtRuleName
        '
        Me.txtRuleName.Location = New System.Drawing.Point(73, 19)
        Me.txtRuleName.Name = "txtRuleName"
        Me.txtRuleName.Size = New System.Drawing.Size(289, 20)
        Me.txtRuleName.TabIndex = 7
        '
        'txtSuffix
        '
        Me.txtSuffix.Enabled = False
        Me.txtSuffix.Location = New System.Drawing.Point(73, 45)
        Me.txtSuffix.Name = "txtSuffix"
        Me.txtSuffix.Size = New System.Drawing.Size(289, 20)
        Me.txtSuffix.TabIndex = 8
        '
        'lblRuleNameTitle
        '
        Me.lblRuleNameTitle.AutoSize = True
        Me.lblRuleNameTitle.Location = New System.Drawing.Point(6, 22)
        Me.lblRuleNameTitle.Name = "lblRuleNameTitle"
        Me.lblRuleNameTitle.Size = New System.Drawing.Size(61, 13)
        Me.lblRuleNameTitle.TabIndex = 9
        Me.lblRuleNameTitle.Text = "Rule name:"
        '
        'lblSuffix
        '
        Me.lblSuffix.AutoSize = True
        Me.lblSuffix.Location = New System.Drawing.Point(6, 48)
        Me.lblSuffix.Name = "lblSuffix"
        Me.lblSuffix.Size = New System.Drawing.Size(59, 13)
        Me.lblSuffix.TabIndex = 12
        Me.lblSuffix.Text = "Rule suffix:"
        '
        'ezmsPropertiesRule
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.ClientSize = New System.Drawing.Size(614, 384)
        Me.DialogIcon = CType(resources.GetObject("$this.DialogIcon"), System.Drawing.Image)
        Me.DoubleBuffered = True
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "ezmsPropertiesRule"
        Me.Title = "Database Properties Maintenance Rule"
        Me.tabControl1.ResumeLayout(False)
        CType(Me.pictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabSelectProperties.ResumeLayout(False)
        Me.TabRuleName.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TabSelectProperties As System.Windows.Forms.TabPage
    Friend WithEvents gridProperties As System.Windows.Forms.PropertyGrid
    Friend WithEvents TabRuleName As System.Windows.Forms.TabPage
    Friend WithEvents txtSuffix As System.Windows.Forms.TextBox
    Friend WithEvents lblSuffix As System.Windows.Forms.Label
    Friend WithEvents lblRuleNameTitle As System.Windows.Forms.Label
    Friend WithEvents txtRuleName As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox

End Class
