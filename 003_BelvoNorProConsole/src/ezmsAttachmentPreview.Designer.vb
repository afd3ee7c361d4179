<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ezmsAttachmentPreview
    Inherits ezmsPopupDialogClose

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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ezmsAttachmentPreview))
        Me.lstAttach = New ListView()
        Me.clmStatus = New ColumnHeader()
        Me.clmServer = New ColumnHeader()
        Me.clmDatabase = New ColumnHeader()
        Me.clmRules = New ColumnHeader()
        Me.clmCategory = New ColumnHeader()
        Me.pnlContent.SuspendLayout()
        CType(Me.pictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'pnlContent
        '
        Me.pnlContent.Controls.Add(Me.lstAttach)
        '
        'pictureBox1
        '
        Me.pictureBox1.Image = CType(resources.GetObject("pictureBox1.Image"), System.Drawing.Image)
        '
        'lstAttach
        '
        Me.lstAttach.Columns.AddRange(New Global.System.Windows.Forms.ColumnHeader() {Me.clmStatus, Me.clmServer, Me.clmDatabase, Me.clmRules, Me.clmCategory})
        Me.lstAttach.Dock = Global.System.Windows.Forms.DockStyle.Fill
        Me.lstAttach.FullRowSelect = True
        Me.lstAttach.GridLines = True
        Me.lstAttach.HeaderStyle = Global.System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.lstAttach.Location = New System.Drawing.Point(10, 10)
        Me.lstAttach.Name = "lstAttach"
        Me.lstAttach.Size = New System.Drawing.Size(459, 244)
        Me.lstAttach.TabIndex = 4
        Me.lstAttach.UseCompatibleStateImageBehavior = False
        Me.lstAttach.View = Global.System.Windows.Forms.View.Details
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
        'ezmsAttachmentPreview
        '
        Me.AutoScaleDimensions = New Global.System.Drawing.SizeF(6.0!, 13.0!)
        Me.ClientSize = New Global.System.Drawing.Size(479, 384)
        Me.DialogIcon = CType(resources.GetObject("$this.DialogIcon"), Global.System.Drawing.Image)
        Me.DoubleBuffered = True
        Me.Icon = CType(resources.GetObject("$this.Icon"), Global.System.Drawing.Icon)
        Me.Name = "ezmsAttachmentPreview"
        Me.SubTitle = "Preview default maintenance rules attachment to databases"
        Me.Text = "Preview Default Attachments"
        Me.Title = "Preview Default Attachments"
        Me.pnlContent.ResumeLayout(False)
        CType(Me.pictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

        End Sub
        Friend WithEvents lstAttach As ListView
        Friend WithEvents clmStatus As ColumnHeader
        Friend WithEvents clmServer As ColumnHeader
        Friend WithEvents clmDatabase As ColumnHeader
        Friend WithEvents clmRules As ColumnHeader
        Friend WithEvents clmCategory As ColumnHeader
    End Class
