<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ezmsNotifySystemDbChk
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ezmsNotifySystemDbChk))
        Me.chkIncludeSystemDatabase = New System.Windows.Forms.CheckBox
        Me.grpMessage = New System.Windows.Forms.GroupBox
        Me.lblMessage = New System.Windows.Forms.Label
        Me.pnlContent.SuspendLayout()
        CType(Me.pictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpMessage.SuspendLayout()
        Me.SuspendLayout()
        'pnlContent
        Me.pnlContent.Controls.Add(Me.grpMessage)
        Me.pnlContent.Controls.Add(Me.chkIncludeSystemDatabase)
        Me.pnlContent.Size = New System.Drawing.Size(474, 129)
        'pictureBox1
        Me.pictureBox1.Image = My.Resources.Resources.message
        'chkIncludeSystemDatabase
        Me.chkIncludeSystemDatabase.AutoSize = True
        Me.chkIncludeSystemDatabase.Location = New System.Drawing.Point(13, 106)
        Me.chkIncludeSystemDatabase.Name = "chkIncludeSystemDatabase"
        Me.chkIncludeSystemDatabase.Size = New System.Drawing.Size(229, 17)
        Me.chkIncludeSystemDatabase.TabIndex = 0
        Me.chkIncludeSystemDatabase.Text = "Include system databases for this operation"
        Me.chkIncludeSystemDatabase.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.chkIncludeSystemDatabase.UseVisualStyleBackColor = True
        'grpMessage
        Me.grpMessage.Controls.Add(Me.lblMessage)
        Me.grpMessage.Location = New System.Drawing.Point(12, 6)
        Me.grpMessage.Name = "grpMessage"
        Me.grpMessage.Size = New System.Drawing.Size(452, 94)
        Me.grpMessage.TabIndex = 1
        Me.grpMessage.TabStop = False
        Me.grpMessage.Text = "Note"
        'lblMessage
        Me.lblMessage.AllowDrop = True
        Me.lblMessage.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblMessage.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.lblMessage.Location = New System.Drawing.Point(3, 16)
        Me.lblMessage.Name = "lblMessage"
        Me.lblMessage.Size = New System.Drawing.Size(446, 75)
        Me.lblMessage.TabIndex = 0
        'ezmsNotifySystemDbChk
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(474, 249)
        Me.DialogIcon = My.Resources.Resources.message
        Me.DoubleBuffered = True
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "ezmsNotifySystemDbChk"
        Me.SubTitle = "Information"
        Me.Text = "Message"
        Me.pnlContent.ResumeLayout(False)
        Me.pnlContent.PerformLayout()
        CType(Me.pictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpMessage.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents chkIncludeSystemDatabase As System.Windows.Forms.CheckBox
    Friend WithEvents grpMessage As System.Windows.Forms.GroupBox
    Friend WithEvents lblMessage As System.Windows.Forms.Label
End Class
