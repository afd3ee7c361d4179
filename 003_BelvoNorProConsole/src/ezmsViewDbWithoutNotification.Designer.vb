<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ezmsViewDbWithoutNotification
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ezmsViewDbWithoutNotification))
        Me.lstNoNotifiDB = New ListView
        Me.clmStatus = New System.Windows.Forms.ColumnHeader
        Me.clmServer = New System.Windows.Forms.ColumnHeader
        Me.clmDatabase = New System.Windows.Forms.ColumnHeader
        Me.pnlRefresh = New System.Windows.Forms.Panel
        Me.lblLoading = New System.Windows.Forms.Label
        Me.btnRefresh = New System.Windows.Forms.Button
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.chkTopMost = New System.Windows.Forms.CheckBox
        Me.pnlContent.SuspendLayout()
        CType(Me.pictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlRefresh.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlContent
        '
        Me.pnlContent.Controls.Add(Me.lstNoNotifiDB)
        Me.pnlContent.Controls.Add(Me.Panel1)
        Me.pnlContent.Controls.Add(Me.pnlRefresh)
        Me.pnlContent.Padding = New System.Windows.Forms.Padding(5)
        '
        'pictureBox1
        '
        Me.pictureBox1.Image = My.Resources.Resources.mail_delete
        '
        'lstNoNotifiDB
        '
        Me.lstNoNotifiDB.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.clmStatus, Me.clmServer, Me.clmDatabase})
        Me.lstNoNotifiDB.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lstNoNotifiDB.FullRowSelect = True
        Me.lstNoNotifiDB.GridLines = True
        Me.lstNoNotifiDB.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.lstNoNotifiDB.Location = New System.Drawing.Point(5, 32)
        Me.lstNoNotifiDB.Name = "lstNoNotifiDB"
        Me.lstNoNotifiDB.Size = New System.Drawing.Size(469, 207)
        Me.lstNoNotifiDB.TabIndex = 6
        Me.lstNoNotifiDB.UseCompatibleStateImageBehavior = False
        Me.lstNoNotifiDB.View = System.Windows.Forms.View.Details
        '
        'clmStatus
        '
        Me.clmStatus.Text = ""
        Me.clmStatus.Width = 0
        '
        'clmServer
        '
        Me.clmServer.Text = "Server Name"
        Me.clmServer.Width = 168
        '
        'clmDatabase
        '
        Me.clmDatabase.Text = "Database Name"
        Me.clmDatabase.Width = 214
        '
        'pnlRefresh
        '
        Me.pnlRefresh.Controls.Add(Me.lblLoading)
        Me.pnlRefresh.Controls.Add(Me.btnRefresh)
        Me.pnlRefresh.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlRefresh.Location = New System.Drawing.Point(5, 5)
        Me.pnlRefresh.Name = "pnlRefresh"
        Me.pnlRefresh.Size = New System.Drawing.Size(469, 27)
        Me.pnlRefresh.TabIndex = 7
        '
        'lblLoading
        '
        Me.lblLoading.AutoSize = True
        Me.lblLoading.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.lblLoading.ForeColor = System.Drawing.Color.Gray
        Me.lblLoading.Location = New System.Drawing.Point(135, 5)
        Me.lblLoading.Name = "lblLoading"
        Me.lblLoading.Size = New System.Drawing.Size(0, 13)
        Me.lblLoading.TabIndex = 1
        '
        'btnRefresh
        '
        Me.btnRefresh.Location = New System.Drawing.Point(0, 0)
        Me.btnRefresh.Name = "btnRefresh"
        Me.btnRefresh.Size = New System.Drawing.Size(130, 23)
        Me.btnRefresh.TabIndex = 0
        Me.btnRefresh.Text = "Refresh Database List"
        Me.btnRefresh.UseVisualStyleBackColor = True
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.chkTopMost)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel1.Location = New System.Drawing.Point(5, 239)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(469, 20)
        Me.Panel1.TabIndex = 8
        '
        'chkTopMost
        '
        Me.chkTopMost.AutoSize = True
        Me.chkTopMost.Location = New System.Drawing.Point(0, 3)
        Me.chkTopMost.Name = "chkTopMost"
        Me.chkTopMost.Size = New System.Drawing.Size(217, 17)
        Me.chkTopMost.TabIndex = 0
        Me.chkTopMost.Text = "Keep this dialog on top of other windows"
        Me.chkTopMost.UseVisualStyleBackColor = True
        '
        'ezmsViewDbWithoutNotification
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(479, 384)
        Me.DialogIcon = My.Resources.Resources.mail_delete
        Me.DoubleBuffered = True
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.SizableToolWindow
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "ezmsViewDbWithoutNotification"
        Me.SubTitle = "List of databases not attached to notification settings"
        Me.Text = "Database Without Notification"
        Me.Title = "Database Without Notification"
        Me.pnlContent.ResumeLayout(False)
        CType(Me.pictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlRefresh.ResumeLayout(False)
        Me.pnlRefresh.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lstNoNotifiDB As ListView
    Friend WithEvents clmStatus As System.Windows.Forms.ColumnHeader
    Friend WithEvents clmServer As System.Windows.Forms.ColumnHeader
    Friend WithEvents clmDatabase As System.Windows.Forms.ColumnHeader
    Friend WithEvents pnlRefresh As System.Windows.Forms.Panel
    Friend WithEvents lblLoading As System.Windows.Forms.Label
    Friend WithEvents btnRefresh As System.Windows.Forms.Button
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents chkTopMost As System.Windows.Forms.CheckBox
End Class
