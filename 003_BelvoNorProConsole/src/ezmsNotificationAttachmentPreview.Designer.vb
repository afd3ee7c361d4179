<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class ezmsNotificationAttachmentPreview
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ezmsNotificationAttachmentPreview))
        Me.lstAttachNotification = New ListView()
        Me.clmStatus = New System.Windows.Forms.ColumnHeader()
        Me.clmServer = New System.Windows.Forms.ColumnHeader()
        Me.clmDatabase = New System.Windows.Forms.ColumnHeader()
        Me.clmRules = New System.Windows.Forms.ColumnHeader()
        Me.clmCategory = New System.Windows.Forms.ColumnHeader()
        Me.pnlContent.SuspendLayout()
        CType(Me.pictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'pnlContent
        '
        Me.pnlContent.Controls.Add(Me.lstAttachNotification)
        '
        'pictureBox1
        '
        Me.pictureBox1.Image = CType(resources.GetObject("pictureBox1.Image"), System.Drawing.Image)
        '
        'lstAttachNotification
        '
        Me.lstAttachNotification.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.clmStatus, Me.clmServer, Me.clmDatabase, Me.clmRules, Me.clmCategory})
        Me.lstAttachNotification.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lstAttachNotification.FullRowSelect = True
        Me.lstAttachNotification.GridLines = True
        Me.lstAttachNotification.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.lstAttachNotification.Location = New System.Drawing.Point(10, 10)
        Me.lstAttachNotification.Name = "lstAttachNotification"
        Me.lstAttachNotification.Size = New System.Drawing.Size(459, 244)
        Me.lstAttachNotification.TabIndex = 5
        Me.lstAttachNotification.UseCompatibleStateImageBehavior = False
        Me.lstAttachNotification.View = System.Windows.Forms.View.Details
        '
        'clmStatus
        '
        Me.clmStatus.Text = ""
        Me.clmStatus.Width = 0
        '
        'clmServer
        '
        Me.clmServer.Text = "Server Name"
        Me.clmServer.Width = 114
        '
        'clmDatabase
        '
        Me.clmDatabase.Text = "Database Name"
        Me.clmDatabase.Width = 119
        '
        'clmRules
        '
        Me.clmRules.Text = "Rules to be attached"
        Me.clmRules.Width = 138
        '
        'clmCategory
        '
        Me.clmCategory.Text = "Rule Category"
        Me.clmCategory.Width = 131
        '
        'ezmsNotificationAttachmentPreview
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(479, 384)
        Me.DialogIcon = CType(resources.GetObject("$this.DialogIcon"), System.Drawing.Image)
        Me.DoubleBuffered = True
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "ezmsNotificationAttachmentPreview"
        Me.SubTitle = "Preview notification settings attachment"
        Me.Text = "Attach Notification Preview"
        Me.Title = "Attach Notification Preview"
        Me.pnlContent.ResumeLayout(False)
        CType(Me.pictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lstAttachNotification As ListView
    Friend WithEvents clmStatus As System.Windows.Forms.ColumnHeader
    Friend WithEvents clmServer As System.Windows.Forms.ColumnHeader
    Friend WithEvents clmDatabase As System.Windows.Forms.ColumnHeader
    Friend WithEvents clmRules As System.Windows.Forms.ColumnHeader
    Friend WithEvents clmCategory As System.Windows.Forms.ColumnHeader

End Class
