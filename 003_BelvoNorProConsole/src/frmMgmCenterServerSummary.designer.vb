<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMgmCenterServerSummary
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMgmCenterServerSummary))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.prpServer = New System.Windows.Forms.PropertyGrid()
        Me.grpSummary = New System.Windows.Forms.GroupBox()
        Me.lblPanelFloat = New System.Windows.Forms.Label()
        Me.grpSummary.SuspendLayout()
        Me.SuspendLayout()
        '
        'prpServer
        '
        Me.prpServer.Dock = System.Windows.Forms.DockStyle.Fill
        Me.prpServer.Location = New System.Drawing.Point(3, 16)
        Me.prpServer.Name = "prpServer"
        Me.prpServer.PropertySort = System.Windows.Forms.PropertySort.NoSort
        Me.prpServer.Size = New System.Drawing.Size(359, 209)
        Me.prpServer.TabIndex = 20
        Me.prpServer.ToolbarVisible = False
        '
        'grpSummary
        '
        Me.grpSummary.Controls.Add(Me.lblPanelFloat)
        Me.grpSummary.Controls.Add(Me.prpServer)
        Me.grpSummary.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grpSummary.Location = New System.Drawing.Point(3, 3)
        Me.grpSummary.Name = "grpSummary"
        Me.grpSummary.Size = New System.Drawing.Size(365, 228)
        Me.grpSummary.TabIndex = 21
        Me.grpSummary.TabStop = False
        Me.grpSummary.Text = "Server Summary"
        '
        'lblPanelFloat
        '
        Me.lblPanelFloat.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblPanelFloat.BackColor = System.Drawing.Color.Transparent
        Me.lblPanelFloat.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lblPanelFloat.Image = CType(resources.GetObject("lblPanelFloat.Image"), System.Drawing.Image)
        Me.lblPanelFloat.Location = New System.Drawing.Point(358, 0)
        Me.lblPanelFloat.Name = "lblPanelFloat"
        Me.lblPanelFloat.Size = New System.Drawing.Size(7, 7)
        Me.lblPanelFloat.TabIndex = 25
        '
        'frmMgmCenterServerSummary
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Inherit
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(371, 234)
        Me.Controls.Add(Me.grpSummary)
        Me.DoubleBuffered = True
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmMgmCenterServerSummary"
        Me.Padding = New System.Windows.Forms.Padding(3)
        Me.TabText = "Summary"
        Me.Text = "Summary"
        Me.grpSummary.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents prpServer As System.Windows.Forms.PropertyGrid
    Friend WithEvents grpSummary As System.Windows.Forms.GroupBox
    Friend WithEvents lblPanelFloat As System.Windows.Forms.Label
End Class
