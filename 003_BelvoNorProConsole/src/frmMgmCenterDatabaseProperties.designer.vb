<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMgmCenterDatabaseProperties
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
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMgmCenterDatabaseProperties))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.prpProperties = New System.Windows.Forms.PropertyGrid
        Me.grpProperties = New System.Windows.Forms.GroupBox
        Me.lblPanelFloat = New System.Windows.Forms.Label
        Me.grpProperties.SuspendLayout()
        Me.SuspendLayout()
        '
        'prpProperties
        '
        Me.prpProperties.Dock = System.Windows.Forms.DockStyle.Fill
        Me.prpProperties.Location = New System.Drawing.Point(3, 16)
        Me.prpProperties.Name = "prpProperties"
        Me.prpProperties.Size = New System.Drawing.Size(493, 269)
        Me.prpProperties.TabIndex = 18
        Me.prpProperties.ToolbarVisible = False
        '
        'grpProperties
        '
        Me.grpProperties.Controls.Add(Me.lblPanelFloat)
        Me.grpProperties.Controls.Add(Me.prpProperties)
        Me.grpProperties.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grpProperties.Location = New System.Drawing.Point(3, 3)
        Me.grpProperties.Name = "grpProperties"
        Me.grpProperties.Size = New System.Drawing.Size(499, 288)
        Me.grpProperties.TabIndex = 19
        Me.grpProperties.TabStop = False
        Me.grpProperties.Text = "Database Properties"
        '
        'lblPanelFloat
        '
        Me.lblPanelFloat.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblPanelFloat.BackColor = System.Drawing.Color.Transparent
        Me.lblPanelFloat.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lblPanelFloat.Image = CType(resources.GetObject("lblPanelFloat.Image"), System.Drawing.Image)
        Me.lblPanelFloat.Location = New System.Drawing.Point(492, 0)
        Me.lblPanelFloat.Name = "lblPanelFloat"
        Me.lblPanelFloat.Size = New System.Drawing.Size(7, 7)
        Me.lblPanelFloat.TabIndex = 24
        '
        'frmMgmCenterDatabaseProperties
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Inherit
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(505, 294)
        Me.Controls.Add(Me.grpProperties)
        Me.DoubleBuffered = True
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmMgmCenterDatabaseProperties"
        Me.Padding = New System.Windows.Forms.Padding(3)
        Me.TabText = "Database Properties"
        Me.Text = "Database Properties"
        Me.grpProperties.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents prpProperties As System.Windows.Forms.PropertyGrid
    Friend WithEvents grpProperties As System.Windows.Forms.GroupBox
    Friend WithEvents lblPanelFloat As System.Windows.Forms.Label
End Class
