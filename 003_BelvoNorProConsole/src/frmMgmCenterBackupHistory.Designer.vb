<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMgmCenterBackupHistory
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMgmCenterBackupHistory))
        Me.UsrMcDbBackup1 = New BelvoNor.Pro.Console.usrMcDbBackup()
        Me.lblPanelFloat = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'UsrMcDbBackup1
        '
        Me.UsrMcDbBackup1.BackColor = System.Drawing.Color.White
        Me.UsrMcDbBackup1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.UsrMcDbBackup1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.UsrMcDbBackup1.Location = New System.Drawing.Point(3, 3)
        Me.UsrMcDbBackup1.Name = "UsrMcDbBackup1"
        Me.UsrMcDbBackup1.Size = New System.Drawing.Size(520, 264)
        Me.UsrMcDbBackup1.TabIndex = 0
        '
        'lblPanelFloat
        '
        Me.lblPanelFloat.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblPanelFloat.BackColor = System.Drawing.Color.Transparent
        Me.lblPanelFloat.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lblPanelFloat.Image = CType(resources.GetObject("lblPanelFloat.Image"), System.Drawing.Image)
        Me.lblPanelFloat.Location = New System.Drawing.Point(515, 3)
        Me.lblPanelFloat.Name = "lblPanelFloat"
        Me.lblPanelFloat.Size = New System.Drawing.Size(7, 7)
        Me.lblPanelFloat.TabIndex = 23
        '
        'frmMgmCenterBackupHistory
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Inherit
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(526, 270)
        Me.Controls.Add(Me.lblPanelFloat)
        Me.Controls.Add(Me.UsrMcDbBackup1)
        Me.DoubleBuffered = True
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmMgmCenterBackupHistory"
        Me.Padding = New System.Windows.Forms.Padding(3)
        Me.TabText = "Backup History"
        Me.Text = "Backup History"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents UsrMcDbBackup1 As BelvoNor.Pro.Console.usrMcDbBackup
    Friend WithEvents lblPanelFloat As System.Windows.Forms.Label
End Class
