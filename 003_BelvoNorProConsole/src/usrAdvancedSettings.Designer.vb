<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class usrAdvancedSettings
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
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
        Me.grpBackupLocation = New System.Windows.Forms.GroupBox
        Me.chkBackupFolderDate = New System.Windows.Forms.CheckBox
        Me.chkBackupFolderType = New System.Windows.Forms.CheckBox
        Me.chkBackupFolderDatabase = New System.Windows.Forms.CheckBox
        Me.chkBackupFolderServer = New System.Windows.Forms.CheckBox
        Me.btnBrowseLocation = New System.Windows.Forms.Button
        Me.txtLocationManual = New System.Windows.Forms.TextBox
        Me.radLocationManual = New System.Windows.Forms.RadioButton
        Me.radLocationAutomatic = New System.Windows.Forms.RadioButton
        Me.grpBackupExpiration = New System.Windows.Forms.GroupBox
        Me.chkExpirationDeleteHistory = New System.Windows.Forms.CheckBox
        Me.chkExpirationDeletePhysical = New System.Windows.Forms.CheckBox
        Me.chkInheritDefaultSettings = New System.Windows.Forms.CheckBox
        Me.grpBackupLocation.SuspendLayout()
        Me.grpBackupExpiration.SuspendLayout()
        Me.SuspendLayout()
        '
        'grpBackupLocation
        '
        Me.grpBackupLocation.Controls.Add(Me.chkBackupFolderDate)
        Me.grpBackupLocation.Controls.Add(Me.chkBackupFolderType)
        Me.grpBackupLocation.Controls.Add(Me.chkBackupFolderDatabase)
        Me.grpBackupLocation.Controls.Add(Me.chkBackupFolderServer)
        Me.grpBackupLocation.Controls.Add(Me.btnBrowseLocation)
        Me.grpBackupLocation.Controls.Add(Me.txtLocationManual)
        Me.grpBackupLocation.Controls.Add(Me.radLocationManual)
        Me.grpBackupLocation.Controls.Add(Me.radLocationAutomatic)
        Me.grpBackupLocation.Dock = System.Windows.Forms.DockStyle.Top
        Me.grpBackupLocation.Location = New System.Drawing.Point(5, 22)
        Me.grpBackupLocation.Name = "grpBackupLocation"
        Me.grpBackupLocation.Size = New System.Drawing.Size(390, 167)
        Me.grpBackupLocation.TabIndex = 1
        Me.grpBackupLocation.TabStop = False
        Me.grpBackupLocation.Text = "Default Backup Location"
        '
        'chkBackupFolderDate
        '
        Me.chkBackupFolderDate.AutoSize = True
        Me.chkBackupFolderDate.Location = New System.Drawing.Point(6, 143)
        Me.chkBackupFolderDate.Name = "chkBackupFolderDate"
        Me.chkBackupFolderDate.Size = New System.Drawing.Size(241, 17)
        Me.chkBackupFolderDate.TabIndex = 7
        Me.chkBackupFolderDate.Text = "Seperate backup folders for the backup date"
        Me.chkBackupFolderDate.UseVisualStyleBackColor = True
        '
        'chkBackupFolderType
        '
        Me.chkBackupFolderType.AutoSize = True
        Me.chkBackupFolderType.Location = New System.Drawing.Point(6, 124)
        Me.chkBackupFolderType.Name = "chkBackupFolderType"
        Me.chkBackupFolderType.Size = New System.Drawing.Size(241, 17)
        Me.chkBackupFolderType.TabIndex = 6
        Me.chkBackupFolderType.Text = "Seperate backup folders for the backup type"
        Me.chkBackupFolderType.UseVisualStyleBackColor = True
        '
        'chkBackupFolderDatabase
        '
        Me.chkBackupFolderDatabase.AutoSize = True
        Me.chkBackupFolderDatabase.Location = New System.Drawing.Point(6, 105)
        Me.chkBackupFolderDatabase.Name = "chkBackupFolderDatabase"
        Me.chkBackupFolderDatabase.Size = New System.Drawing.Size(257, 17)
        Me.chkBackupFolderDatabase.TabIndex = 5
        Me.chkBackupFolderDatabase.Text = "Seperate backup folders for the Database name"
        Me.chkBackupFolderDatabase.UseVisualStyleBackColor = True
        '
        'chkBackupFolderServer
        '
        Me.chkBackupFolderServer.AutoSize = True
        Me.chkBackupFolderServer.Location = New System.Drawing.Point(6, 86)
        Me.chkBackupFolderServer.Name = "chkBackupFolderServer"
        Me.chkBackupFolderServer.Size = New System.Drawing.Size(265, 17)
        Me.chkBackupFolderServer.TabIndex = 4
        Me.chkBackupFolderServer.Text = "Seperate backup folders for the SQL Server name"
        Me.chkBackupFolderServer.UseVisualStyleBackColor = True
        '
        'btnBrowseLocation
        '
        Me.btnBrowseLocation.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnBrowseLocation.Location = New System.Drawing.Point(317, 59)
        Me.btnBrowseLocation.Name = "btnBrowseLocation"
        Me.btnBrowseLocation.Size = New System.Drawing.Size(67, 21)
        Me.btnBrowseLocation.TabIndex = 3
        Me.btnBrowseLocation.Text = "Browse"
        Me.btnBrowseLocation.UseVisualStyleBackColor = True
        '
        'txtLocationManual
        '
        Me.txtLocationManual.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtLocationManual.Location = New System.Drawing.Point(19, 59)
        Me.txtLocationManual.Name = "txtLocationManual"
        Me.txtLocationManual.Size = New System.Drawing.Size(292, 21)
        Me.txtLocationManual.TabIndex = 2
        '
        'radLocationManual
        '
        Me.radLocationManual.AutoSize = True
        Me.radLocationManual.Location = New System.Drawing.Point(6, 39)
        Me.radLocationManual.Name = "radLocationManual"
        Me.radLocationManual.Size = New System.Drawing.Size(150, 17)
        Me.radLocationManual.TabIndex = 1
        Me.radLocationManual.Text = "Specify a manual location:"
        Me.radLocationManual.UseVisualStyleBackColor = True
        '
        'radLocationAutomatic
        '
        Me.radLocationAutomatic.AutoSize = True
        Me.radLocationAutomatic.Checked = True
        Me.radLocationAutomatic.Location = New System.Drawing.Point(6, 20)
        Me.radLocationAutomatic.Name = "radLocationAutomatic"
        Me.radLocationAutomatic.Size = New System.Drawing.Size(214, 17)
        Me.radLocationAutomatic.TabIndex = 0
        Me.radLocationAutomatic.TabStop = True
        Me.radLocationAutomatic.Text = "Use SQL Server default backup location"
        Me.radLocationAutomatic.UseVisualStyleBackColor = True
        '
        'grpBackupExpiration
        '
        Me.grpBackupExpiration.Controls.Add(Me.chkExpirationDeleteHistory)
        Me.grpBackupExpiration.Controls.Add(Me.chkExpirationDeletePhysical)
        Me.grpBackupExpiration.Dock = System.Windows.Forms.DockStyle.Top
        Me.grpBackupExpiration.Location = New System.Drawing.Point(5, 189)
        Me.grpBackupExpiration.Name = "grpBackupExpiration"
        Me.grpBackupExpiration.Size = New System.Drawing.Size(390, 62)
        Me.grpBackupExpiration.TabIndex = 2
        Me.grpBackupExpiration.TabStop = False
        Me.grpBackupExpiration.Text = "Backup File Expiration"
        '
        'chkExpirationDeleteHistory
        '
        Me.chkExpirationDeleteHistory.AutoSize = True
        Me.chkExpirationDeleteHistory.Location = New System.Drawing.Point(6, 39)
        Me.chkExpirationDeleteHistory.Name = "chkExpirationDeleteHistory"
        Me.chkExpirationDeleteHistory.Size = New System.Drawing.Size(363, 17)
        Me.chkExpirationDeleteHistory.TabIndex = 1
        Me.chkExpirationDeleteHistory.Text = "When a backup file expires delete the backup file history from the SQL"
        Me.chkExpirationDeleteHistory.UseVisualStyleBackColor = True
        '
        'chkExpirationDeletePhysical
        '
        Me.chkExpirationDeletePhysical.AutoSize = True
        Me.chkExpirationDeletePhysical.Location = New System.Drawing.Point(6, 20)
        Me.chkExpirationDeletePhysical.Name = "chkExpirationDeletePhysical"
        Me.chkExpirationDeletePhysical.Size = New System.Drawing.Size(302, 17)
        Me.chkExpirationDeletePhysical.TabIndex = 0
        Me.chkExpirationDeletePhysical.Text = "When a backup file expires delete the physical backup file"
        Me.chkExpirationDeletePhysical.UseVisualStyleBackColor = True
        '
        'chkInheritDefaultSettings
        '
        Me.chkInheritDefaultSettings.AutoSize = True
        Me.chkInheritDefaultSettings.Dock = System.Windows.Forms.DockStyle.Top
        Me.chkInheritDefaultSettings.Location = New System.Drawing.Point(5, 5)
        Me.chkInheritDefaultSettings.Name = "chkInheritDefaultSettings"
        Me.chkInheritDefaultSettings.Size = New System.Drawing.Size(390, 17)
        Me.chkInheritDefaultSettings.TabIndex = 0
        Me.chkInheritDefaultSettings.Text = "Use backup default settings"
        Me.chkInheritDefaultSettings.UseVisualStyleBackColor = True
        '
        'usrAdvancedSettings
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoScroll = True
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.Controls.Add(Me.grpBackupExpiration)
        Me.Controls.Add(Me.grpBackupLocation)
        Me.Controls.Add(Me.chkInheritDefaultSettings)
        Me.DoubleBuffered = True
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Name = "usrAdvancedSettings"
        Me.Padding = New System.Windows.Forms.Padding(5)
        Me.Size = New System.Drawing.Size(400, 257)
        Me.grpBackupLocation.ResumeLayout(False)
        Me.grpBackupLocation.PerformLayout()
        Me.grpBackupExpiration.ResumeLayout(False)
        Me.grpBackupExpiration.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents grpBackupLocation As System.Windows.Forms.GroupBox
    Friend WithEvents txtLocationManual As System.Windows.Forms.TextBox
    Friend WithEvents radLocationManual As System.Windows.Forms.RadioButton
    Friend WithEvents radLocationAutomatic As System.Windows.Forms.RadioButton
    Friend WithEvents btnBrowseLocation As System.Windows.Forms.Button
    Friend WithEvents chkBackupFolderServer As System.Windows.Forms.CheckBox
    Friend WithEvents chkBackupFolderDate As System.Windows.Forms.CheckBox
    Friend WithEvents chkBackupFolderType As System.Windows.Forms.CheckBox
    Friend WithEvents chkBackupFolderDatabase As System.Windows.Forms.CheckBox
    Friend WithEvents grpBackupExpiration As System.Windows.Forms.GroupBox
    Friend WithEvents chkExpirationDeletePhysical As System.Windows.Forms.CheckBox
    Friend WithEvents chkExpirationDeleteHistory As System.Windows.Forms.CheckBox
    Friend WithEvents chkInheritDefaultSettings As System.Windows.Forms.CheckBox

End Class
