<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ezmsSecurityProfileBox
    Inherits BelvoNor.Pro.Console.ezmsInputBox

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.txtSecurityProfileName = New System.Windows.Forms.TextBox
        Me.lblSecName = New System.Windows.Forms.Label
        Me.pnlContent.SuspendLayout()
        CType(Me.pictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        'pnlContent
        Me.pnlContent.Controls.Add(Me.lblSecName)
        Me.pnlContent.Controls.Add(Me.txtSecurityProfileName)
        Me.pnlContent.Size = New System.Drawing.Size(394, 83)
        'pictureBox1
        Me.pictureBox1.Image = My.Resources.Resources.key1
        'txtSecurityProfileName
        Me.txtSecurityProfileName.Location = New System.Drawing.Point(130, 13)
        Me.txtSecurityProfileName.Name = "txtSecurityProfileName"
        Me.txtSecurityProfileName.Size = New System.Drawing.Size(251, 20)
        Me.txtSecurityProfileName.TabIndex = 2
        'lblSecName
        Me.lblSecName.AutoSize = True
        Me.lblSecName.Location = New System.Drawing.Point(13, 16)
        Me.lblSecName.Name = "lblSecName"
        Me.lblSecName.Size = New System.Drawing.Size(111, 13)
        Me.lblSecName.TabIndex = 3
        Me.lblSecName.Text = "Security Profile Name:"
        'ezmsSecurityProfileBox
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(394, 203)
        Me.DialogIcon = My.Resources.Resources.key1
        Me.Name = "ezmsSecurityProfileBox"
        Me.SubTitle = "Supply the new security profile name"
        Me.Text = "New Security Profile"
        Me.Title = "New Security Profile"
        Me.pnlContent.ResumeLayout(False)
        Me.pnlContent.PerformLayout()
        CType(Me.pictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents txtSecurityProfileName As System.Windows.Forms.TextBox
    Friend WithEvents lblSecName As System.Windows.Forms.Label

End Class
