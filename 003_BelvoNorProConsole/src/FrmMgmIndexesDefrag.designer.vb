<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmMgmIndexesDefrag
    Inherits WeifenLuo.WinFormsUI.Docking.DockContent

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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmMgmIndexesDefrag))
        Me.usrIndexDefrag = New BelvoNor.Pro.Console.usrMcIndexOptim
        Me.lblPanelFloat = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'usrIndexDefrag
        '
        Me.usrIndexDefrag.BackColor = System.Drawing.Color.White
        Me.usrIndexDefrag.Dock = System.Windows.Forms.DockStyle.Fill
        Me.usrIndexDefrag.Location = New System.Drawing.Point(3, 3)
        Me.usrIndexDefrag.Name = "usrIndexDefrag"
        Me.usrIndexDefrag.Size = New System.Drawing.Size(544, 293)
        Me.usrIndexDefrag.TabIndex = 0
        '
        'lblPanelFloat
        '
        Me.lblPanelFloat.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblPanelFloat.BackColor = System.Drawing.Color.Transparent
        Me.lblPanelFloat.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lblPanelFloat.Image = CType(resources.GetObject("lblPanelFloat.Image"), System.Drawing.Image)
        Me.lblPanelFloat.Location = New System.Drawing.Point(540, 3)
        Me.lblPanelFloat.Name = "lblPanelFloat"
        Me.lblPanelFloat.Size = New System.Drawing.Size(7, 7)
        Me.lblPanelFloat.TabIndex = 26
        '
        'FrmMgmIndexesDefrag
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(550, 299)
        Me.Controls.Add(Me.lblPanelFloat)
        Me.Controls.Add(Me.usrIndexDefrag)
        Me.DoubleBuffered = True
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "FrmMgmIndexesDefrag"
        Me.Padding = New System.Windows.Forms.Padding(3)
        Me.TabText = "Database Indexes"
        Me.Text = "Database Indexes"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents usrIndexDefrag As usrMcIndexOptim
    Friend WithEvents lblPanelFloat As System.Windows.Forms.Label
End Class
