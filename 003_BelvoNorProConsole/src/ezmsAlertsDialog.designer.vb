<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ezmsAlertsDialog
    Inherits BelvoNor.Pro.Console.ezmsPopupDialogClose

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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ezmsAlertsDialog))
        Me.usrAlerts = New BelvoNor.Pro.Console.usrMcAlerts()
        Me.pnlContent.SuspendLayout()
        CType(Me.pictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'pnlContent
        '
        Me.pnlContent.Controls.Add(Me.usrAlerts)
        Me.pnlContent.Size = New System.Drawing.Size(577, 301)
        '
        'pictureBox1
        '
        Me.pictureBox1.Image = CType(resources.GetObject("pictureBox1.Image"), System.Drawing.Image)
        '
        'usrAlerts
        '
        Me.usrAlerts.BackColor = System.Drawing.SystemColors.Control
        Me.usrAlerts.Dock = System.Windows.Forms.DockStyle.Fill
        Me.usrAlerts.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.usrAlerts.Location = New System.Drawing.Point(10, 10)
        Me.usrAlerts.Name = "usrAlerts"
        Me.usrAlerts.Size = New System.Drawing.Size(557, 281)
        Me.usrAlerts.TabIndex = 1
        '
        'ezmsAlertsDialog
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.ClientSize = New System.Drawing.Size(577, 421)
        Me.DialogIcon = CType(resources.GetObject("$this.DialogIcon"), System.Drawing.Image)
        Me.DoubleBuffered = True
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Sizable
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "ezmsAlertsDialog"
        Me.SubTitle = "Below is the list of alerts currently active on the selected"
        Me.Text = "Active Alerts"
        Me.Title = "Active Alerts"
        Me.pnlContent.ResumeLayout(False)
        CType(Me.pictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents usrAlerts As BelvoNor.Pro.Console.usrMcAlerts
End Class
