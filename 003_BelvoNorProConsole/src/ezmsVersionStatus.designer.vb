<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ezmsVersionStatus
    Inherits BelvoNor.Pro.Console.ezmsPopupDialogClose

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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ezmsVersionStatus))
        Me.grpInformation = New System.Windows.Forms.GroupBox
        Me.lstInformation = New System.Windows.Forms.ListView
        Me.clmInfoStatus = New System.Windows.Forms.ColumnHeader
        Me.clmInfoVar = New System.Windows.Forms.ColumnHeader
        Me.clmInfoValue = New System.Windows.Forms.ColumnHeader
        Me.grpFileInformation = New System.Windows.Forms.GroupBox
        Me.btnExport = New System.Windows.Forms.Button
        Me.lstFileInformation = New System.Windows.Forms.ListView
        Me.clmFileStatus = New System.Windows.Forms.ColumnHeader
        Me.clmFileApplication = New System.Windows.Forms.ColumnHeader
        Me.clmFileName = New System.Windows.Forms.ColumnHeader
        Me.clmFileVersion = New System.Windows.Forms.ColumnHeader
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.lblConsoleInstallationPath = New System.Windows.Forms.Label
        Me.txtConsoleInstallationPath = New System.Windows.Forms.TextBox
        Me.pnlContent.SuspendLayout()
        CType(Me.pictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpInformation.SuspendLayout()
        Me.grpFileInformation.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlContent
        '
        Me.pnlContent.Controls.Add(Me.grpFileInformation)
        Me.pnlContent.Controls.Add(Me.grpInformation)
        Me.pnlContent.Size = New System.Drawing.Size(501, 431)
        '
        'pictureBox1
        '
        Me.pictureBox1.Image = My.Resources.Resources.server_view
        '
        'grpInformation
        '
        Me.grpInformation.Controls.Add(Me.lstInformation)
        Me.grpInformation.Dock = System.Windows.Forms.DockStyle.Top
        Me.grpInformation.Location = New System.Drawing.Point(10, 10)
        Me.grpInformation.Name = "grpInformation"
        Me.grpInformation.Size = New System.Drawing.Size(481, 234)
        Me.grpInformation.TabIndex = 5
        Me.grpInformation.TabStop = False
        Me.grpInformation.Text = "Server Information"
        '
        'lstInformation
        '
        Me.lstInformation.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.clmInfoStatus, Me.clmInfoVar, Me.clmInfoValue})
        Me.lstInformation.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lstInformation.FullRowSelect = True
        Me.lstInformation.GridLines = True
        Me.lstInformation.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.lstInformation.Location = New System.Drawing.Point(3, 16)
        Me.lstInformation.Name = "lstInformation"
        Me.lstInformation.Size = New System.Drawing.Size(475, 215)
        Me.lstInformation.TabIndex = 2
        Me.lstInformation.UseCompatibleStateImageBehavior = False
        Me.lstInformation.View = System.Windows.Forms.View.Details
        '
        'clmInfoStatus
        '
        Me.clmInfoStatus.Text = ""
        Me.clmInfoStatus.Width = 0
        '
        'clmInfoVar
        '
        Me.clmInfoVar.Text = "Variable"
        Me.clmInfoVar.Width = 353
        '
        'clmInfoValue
        '
        Me.clmInfoValue.Text = "Value"
        Me.clmInfoValue.Width = 196
        '
        'grpFileInformation
        '
        Me.grpFileInformation.Controls.Add(Me.btnExport)
        Me.grpFileInformation.Controls.Add(Me.lstFileInformation)
        Me.grpFileInformation.Controls.Add(Me.Panel2)
        Me.grpFileInformation.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grpFileInformation.Location = New System.Drawing.Point(10, 244)
        Me.grpFileInformation.Name = "grpFileInformation"
        Me.grpFileInformation.Size = New System.Drawing.Size(481, 177)
        Me.grpFileInformation.TabIndex = 6
        Me.grpFileInformation.TabStop = False
        Me.grpFileInformation.Text = "Files Information"
        '
        'btnExport
        '
        Me.btnExport.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnExport.Location = New System.Drawing.Point(358, 151)
        Me.btnExport.Name = "btnExport"
        Me.btnExport.Size = New System.Drawing.Size(120, 23)
        Me.btnExport.TabIndex = 7
        Me.btnExport.Text = "Export Information"
        Me.btnExport.UseVisualStyleBackColor = True
        '
        'lstFileInformation
        '
        Me.lstFileInformation.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.clmFileStatus, Me.clmFileApplication, Me.clmFileName, Me.clmFileVersion})
        Me.lstFileInformation.Dock = System.Windows.Forms.DockStyle.Top
        Me.lstFileInformation.FullRowSelect = True
        Me.lstFileInformation.GridLines = True
        Me.lstFileInformation.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.lstFileInformation.Location = New System.Drawing.Point(3, 50)
        Me.lstFileInformation.Name = "lstFileInformation"
        Me.lstFileInformation.Size = New System.Drawing.Size(475, 95)
        Me.lstFileInformation.TabIndex = 1
        Me.lstFileInformation.UseCompatibleStateImageBehavior = False
        Me.lstFileInformation.View = System.Windows.Forms.View.Details
        '
        'clmFileStatus
        '
        Me.clmFileStatus.Text = ""
        Me.clmFileStatus.Width = 0
        '
        'clmFileApplication
        '
        Me.clmFileApplication.Text = "Application"
        Me.clmFileApplication.Width = 68
        '
        'clmFileName
        '
        Me.clmFileName.Text = "File Name"
        Me.clmFileName.Width = 288
        '
        'clmFileVersion
        '
        Me.clmFileVersion.Text = "Version"
        Me.clmFileVersion.Width = 194
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.lblConsoleInstallationPath)
        Me.Panel2.Controls.Add(Me.txtConsoleInstallationPath)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel2.Location = New System.Drawing.Point(3, 16)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(475, 34)
        Me.Panel2.TabIndex = 13
        '
        'lblConsoleInstallationPath
        '
        Me.lblConsoleInstallationPath.AutoSize = True
        Me.lblConsoleInstallationPath.Location = New System.Drawing.Point(3, 9)
        Me.lblConsoleInstallationPath.Name = "lblConsoleInstallationPath"
        Me.lblConsoleInstallationPath.Size = New System.Drawing.Size(124, 13)
        Me.lblConsoleInstallationPath.TabIndex = 11
        Me.lblConsoleInstallationPath.Text = "Console installation path:"
        '
        'txtConsoleInstallationPath
        '
        Me.txtConsoleInstallationPath.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtConsoleInstallationPath.Location = New System.Drawing.Point(137, 6)
        Me.txtConsoleInstallationPath.Name = "txtConsoleInstallationPath"
        Me.txtConsoleInstallationPath.ReadOnly = True
        Me.txtConsoleInstallationPath.Size = New System.Drawing.Size(335, 20)
        Me.txtConsoleInstallationPath.TabIndex = 10
        '
        'ezmsVersionStatus
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(501, 551)
        Me.DialogIcon = My.Resources.Resources.server_view
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "ezmsVersionStatus"
        Me.SubTitle = "Display  version information"
        Me.Text = "Version Status"
        Me.Title = "Version Status"
        Me.pnlContent.ResumeLayout(False)
        CType(Me.pictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpInformation.ResumeLayout(False)
        Me.grpFileInformation.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents grpInformation As System.Windows.Forms.GroupBox
    Friend WithEvents lstInformation As System.Windows.Forms.ListView
    Friend WithEvents clmInfoStatus As System.Windows.Forms.ColumnHeader
    Friend WithEvents clmInfoVar As System.Windows.Forms.ColumnHeader
    Friend WithEvents clmInfoValue As System.Windows.Forms.ColumnHeader
    Friend WithEvents grpFileInformation As System.Windows.Forms.GroupBox
    Friend WithEvents lstFileInformation As System.Windows.Forms.ListView
    Friend WithEvents clmFileStatus As System.Windows.Forms.ColumnHeader
    Friend WithEvents clmFileApplication As System.Windows.Forms.ColumnHeader
    Friend WithEvents clmFileName As System.Windows.Forms.ColumnHeader
    Friend WithEvents clmFileVersion As System.Windows.Forms.ColumnHeader
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents lblConsoleInstallationPath As System.Windows.Forms.Label
    Friend WithEvents txtConsoleInstallationPath As System.Windows.Forms.TextBox
    Friend WithEvents btnExport As System.Windows.Forms.Button
End Class
