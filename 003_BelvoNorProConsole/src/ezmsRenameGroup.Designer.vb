<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ezmsRenameGroup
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ezmsRenameGroup))
        Me.txtGroupName = New System.Windows.Forms.TextBox
        Me.lblGroupServer = New System.Windows.Forms.Label
        Me.pnlContent.SuspendLayout()
        CType(Me.pictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        'pnlContent
        Me.pnlContent.Controls.Add(Me.lblGroupServer)
        Me.pnlContent.Controls.Add(Me.txtGroupName)
        Me.pnlContent.Size = New System.Drawing.Size(387, 58)
        'pictureBox1
        Me.pictureBox1.Image = CType(resources.GetObject("pictureBox1.Image"), System.Drawing.Image)
        'txtGroupName
        Me.txtGroupName.Location = New System.Drawing.Point(96, 18)
        Me.txtGroupName.Name = "txtGroupName"
        Me.txtGroupName.Size = New System.Drawing.Size(285, 20)
        Me.txtGroupName.TabIndex = 0
        'lblGroupServer
        Me.lblGroupServer.AutoSize = True
        Me.lblGroupServer.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.lblGroupServer.Location = New System.Drawing.Point(6, 21)
        Me.lblGroupServer.Name = "lblGroupServer"
        Me.lblGroupServer.Size = New System.Drawing.Size(81, 13)
        Me.lblGroupServer.TabIndex = 1
        Me.lblGroupServer.Text = "Group Name:"
        'ezmsRenameGroup
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(387, 178)
        Me.DialogIcon = CType(resources.GetObject("$this.DialogIcon"), System.Drawing.Image)
        Me.DoubleBuffered = True
        Me.Name = "ezmsRenameGroup"
        Me.SubTitle = "Modify the selected server group name"
        Me.Text = "Modify Group Name"
        Me.Title = "Modify Group Name"
        Me.pnlContent.ResumeLayout(False)
        Me.pnlContent.PerformLayout()
        CType(Me.pictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lblGroupServer As System.Windows.Forms.Label
    Friend WithEvents txtGroupName As System.Windows.Forms.TextBox
End Class
