<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class dlgRestoreDecrypt
    Inherits System.Windows.Forms.Form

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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(dlgRestoreDecrypt))
        Me.lblEncryptionFile = New System.Windows.Forms.Label()
        Me.btnOk = New System.Windows.Forms.Button()
        Me.btnAbort = New System.Windows.Forms.Button()
        Me.lblErrDesc = New System.Windows.Forms.Label()
        Me.grpDecryption = New System.Windows.Forms.GroupBox()
        Me.txtEncryptionKey = New System.Windows.Forms.TextBox()
        Me.grpDecryption.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblEncryptionFile
        '
        Me.lblEncryptionFile.AutoSize = True
        Me.lblEncryptionFile.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.lblEncryptionFile.Location = New System.Drawing.Point(6, 91)
        Me.lblEncryptionFile.Name = "lblEncryptionFile"
        Me.lblEncryptionFile.Size = New System.Drawing.Size(159, 13)
        Me.lblEncryptionFile.TabIndex = 4
        Me.lblEncryptionFile.Text = "Backup file encryption key:"
        '
        'btnOk
        '
        Me.btnOk.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnOk.Location = New System.Drawing.Point(3, 142)
        Me.btnOk.Name = "btnOk"
        Me.btnOk.Size = New System.Drawing.Size(75, 23)
        Me.btnOk.TabIndex = 4
        Me.btnOk.Text = "OK"
        Me.btnOk.UseVisualStyleBackColor = True
        '
        'btnAbort
        '
        Me.btnAbort.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnAbort.Location = New System.Drawing.Point(84, 142)
        Me.btnAbort.Name = "btnAbort"
        Me.btnAbort.Size = New System.Drawing.Size(93, 23)
        Me.btnAbort.TabIndex = 5
        Me.btnAbort.Text = "Abort Restore"
        Me.btnAbort.UseVisualStyleBackColor = True
        '
        'lblErrDesc
        '
        Me.lblErrDesc.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblErrDesc.ForeColor = System.Drawing.Color.DarkRed
        Me.lblErrDesc.Location = New System.Drawing.Point(3, 17)
        Me.lblErrDesc.Name = "lblErrDesc"
        Me.lblErrDesc.Size = New System.Drawing.Size(350, 74)
        Me.lblErrDesc.TabIndex = 2
        Me.lblErrDesc.Text = resources.GetString("lblErrDesc.Text")
        '
        'grpDecryption
        '
        Me.grpDecryption.Controls.Add(Me.lblEncryptionFile)
        Me.grpDecryption.Controls.Add(Me.lblErrDesc)
        Me.grpDecryption.Controls.Add(Me.txtEncryptionKey)
        Me.grpDecryption.Dock = System.Windows.Forms.DockStyle.Top
        Me.grpDecryption.Location = New System.Drawing.Point(3, 3)
        Me.grpDecryption.Name = "grpDecryption"
        Me.grpDecryption.Size = New System.Drawing.Size(356, 134)
        Me.grpDecryption.TabIndex = 3
        Me.grpDecryption.TabStop = False
        Me.grpDecryption.Text = "Backup File Decryption For Restore"
        '
        'txtEncryptionKey
        '
        Me.txtEncryptionKey.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtEncryptionKey.Location = New System.Drawing.Point(9, 107)
        Me.txtEncryptionKey.Name = "txtEncryptionKey"
        Me.txtEncryptionKey.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtEncryptionKey.Size = New System.Drawing.Size(165, 21)
        Me.txtEncryptionKey.TabIndex = 0
        '
        'dlgRestoreDecrypt
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.WhiteSmoke
        Me.ClientSize = New System.Drawing.Size(362, 171)
        Me.Controls.Add(Me.btnOk)
        Me.Controls.Add(Me.btnAbort)
        Me.Controls.Add(Me.grpDecryption)
        Me.DoubleBuffered = True
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "dlgRestoreDecrypt"
        Me.Padding = New System.Windows.Forms.Padding(3)
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = " Backup File Decryption For Database Restore"
        Me.grpDecryption.ResumeLayout(False)
        Me.grpDecryption.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lblEncryptionFile As System.Windows.Forms.Label
    Friend WithEvents btnOk As System.Windows.Forms.Button
    Friend WithEvents btnAbort As System.Windows.Forms.Button
    Friend WithEvents lblErrDesc As System.Windows.Forms.Label
    Friend WithEvents grpDecryption As System.Windows.Forms.GroupBox
    Friend WithEvents txtEncryptionKey As System.Windows.Forms.TextBox
End Class
