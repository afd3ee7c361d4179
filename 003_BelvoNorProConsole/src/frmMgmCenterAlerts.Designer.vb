<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMgmCenterAlerts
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMgmCenterAlerts))
        Me.UsrMcAlerts1 = New BelvoNor.Pro.Console.usrMcAlerts
        Me.lblPanelFloat = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'UsrMcAlerts1
        '
        Me.UsrMcAlerts1.BackColor = System.Drawing.Color.White
        Me.UsrMcAlerts1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.UsrMcAlerts1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.UsrMcAlerts1.Location = New System.Drawing.Point(3, 3)
        Me.UsrMcAlerts1.Name = "UsrMcAlerts1"
        Me.UsrMcAlerts1.Size = New System.Drawing.Size(528, 276)
        Me.UsrMcAlerts1.TabIndex = 1
        '
        'lblPanelFloat
        '
        Me.lblPanelFloat.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblPanelFloat.BackColor = System.Drawing.Color.Transparent
        Me.lblPanelFloat.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lblPanelFloat.Image = CType(resources.GetObject("lblPanelFloat.Image"), System.Drawing.Image)
        Me.lblPanelFloat.Location = New System.Drawing.Point(524, 3)
        Me.lblPanelFloat.Name = "lblPanelFloat"
        Me.lblPanelFloat.Size = New System.Drawing.Size(7, 7)
        Me.lblPanelFloat.TabIndex = 24
        '
        'frmMgmCenterAlerts
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Inherit
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(534, 282)
        Me.Controls.Add(Me.lblPanelFloat)
        Me.Controls.Add(Me.UsrMcAlerts1)
        Me.DoubleBuffered = True
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmMgmCenterAlerts"
        Me.Padding = New System.Windows.Forms.Padding(3)
        Me.TabText = "Active Alerts"
        Me.Text = "Active Alerts"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents UsrMcAlerts1 As BelvoNor.Pro.Console.usrMcAlerts
    Friend WithEvents lblPanelFloat As System.Windows.Forms.Label
End Class
