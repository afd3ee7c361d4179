<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ezmsNotificationRuleNew
    Inherits ezmsInputBox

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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ezmsNotificationRuleNew))
        Me.lblNewRuleName = New System.Windows.Forms.Label()
        Me.txtNewRuleName = New System.Windows.Forms.TextBox()
        Me.pnlContent.SuspendLayout()
        CType(Me.pictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'pnlContent
        '
        Me.pnlContent.Controls.Add(Me.txtNewRuleName)
        Me.pnlContent.Controls.Add(Me.lblNewRuleName)
        Me.pnlContent.Size = New System.Drawing.Size(331, 68)
        '
        'pictureBox1
        '
        Me.pictureBox1.Image = CType(resources.GetObject("pictureBox1.Image"), System.Drawing.Image)
        '
        'lblNewRuleName
        '
        Me.lblNewRuleName.AutoSize = True
        Me.lblNewRuleName.Location = New System.Drawing.Point(13, 10)
        Me.lblNewRuleName.Name = "lblNewRuleName"
        Me.lblNewRuleName.Size = New System.Drawing.Size(140, 13)
        Me.lblNewRuleName.TabIndex = 0
        Me.lblNewRuleName.Text = "New notification suite name:"
        '
        'txtNewRuleName
        '
        Me.txtNewRuleName.Location = New System.Drawing.Point(16, 26)
        Me.txtNewRuleName.Name = "txtNewRuleName"
        Me.txtNewRuleName.Size = New System.Drawing.Size(299, 20)
        Me.txtNewRuleName.TabIndex = 1
        '
        'ezmsNotificationRuleNew
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.ClientSize = New System.Drawing.Size(331, 188)
        Me.DialogIcon = CType(resources.GetObject("$this.DialogIcon"), System.Drawing.Image)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "ezmsNotificationRuleNew"
        Me.SubTitle = "Please supply a name for your new notification suite"
        Me.Text = "New Notification Suite"
        Me.Title = "New Notification Suite"
        Me.pnlContent.ResumeLayout(False)
        Me.pnlContent.PerformLayout()
        CType(Me.pictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents txtNewRuleName As System.Windows.Forms.TextBox
    Friend WithEvents lblNewRuleName As System.Windows.Forms.Label

End Class
