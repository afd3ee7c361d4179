<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ezmsAttachDatabaseDialog
    Inherits BelvoNor.Pro.Console.ezmsPopupDialogOkCancel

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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ezmsAttachDatabaseDialog))
        Me.grpAttach = New System.Windows.Forms.GroupBox()
        Me.btnVerify = New System.Windows.Forms.Button()
        Me.cmbDatabaseOwner = New System.Windows.Forms.ComboBox()
        Me.lblDatabaseOwnerTitle = New System.Windows.Forms.Label()
        Me.txtAttachAs = New System.Windows.Forms.TextBox()
        Me.lblAttachAsTitle = New System.Windows.Forms.Label()
        Me.btnAttachBrowse = New System.Windows.Forms.Button()
        Me.txtAttachFile = New System.Windows.Forms.TextBox()
        Me.lblAttachFileTitle = New System.Windows.Forms.Label()
        Me.pnlContent.SuspendLayout()
        CType(Me.pictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpAttach.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlContent
        '
        Me.pnlContent.Controls.Add(Me.grpAttach)
        Me.pnlContent.Size = New System.Drawing.Size(479, 156)
        '
        'pictureBox1
        '
        Me.pictureBox1.Image = My.Resources.Resources.application_server_add
        '
        'grpAttach
        '
        Me.grpAttach.Controls.Add(Me.btnVerify)
        Me.grpAttach.Controls.Add(Me.cmbDatabaseOwner)
        Me.grpAttach.Controls.Add(Me.lblDatabaseOwnerTitle)
        Me.grpAttach.Controls.Add(Me.txtAttachAs)
        Me.grpAttach.Controls.Add(Me.lblAttachAsTitle)
        Me.grpAttach.Controls.Add(Me.btnAttachBrowse)
        Me.grpAttach.Controls.Add(Me.txtAttachFile)
        Me.grpAttach.Controls.Add(Me.lblAttachFileTitle)
        Me.grpAttach.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grpAttach.Location = New System.Drawing.Point(10, 10)
        Me.grpAttach.Name = "grpAttach"
        Me.grpAttach.Size = New System.Drawing.Size(459, 136)
        Me.grpAttach.TabIndex = 1
        Me.grpAttach.TabStop = False
        Me.grpAttach.Text = "Attach Database Settings"
        '
        'btnVerify
        '
        Me.btnVerify.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnVerify.Location = New System.Drawing.Point(315, 107)
        Me.btnVerify.Name = "btnVerify"
        Me.btnVerify.Size = New System.Drawing.Size(138, 23)
        Me.btnVerify.TabIndex = 9
        Me.btnVerify.Text = "Verify Database File"
        Me.btnVerify.UseVisualStyleBackColor = True
        '
        'cmbDatabaseOwner
        '
        Me.cmbDatabaseOwner.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmbDatabaseOwner.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbDatabaseOwner.FormattingEnabled = True
        Me.cmbDatabaseOwner.Location = New System.Drawing.Point(139, 79)
        Me.cmbDatabaseOwner.Name = "cmbDatabaseOwner"
        Me.cmbDatabaseOwner.Size = New System.Drawing.Size(314, 21)
        Me.cmbDatabaseOwner.TabIndex = 15
        '
        'lblDatabaseOwnerTitle
        '
        Me.lblDatabaseOwnerTitle.AutoSize = True
        Me.lblDatabaseOwnerTitle.Location = New System.Drawing.Point(6, 82)
        Me.lblDatabaseOwnerTitle.Name = "lblDatabaseOwnerTitle"
        Me.lblDatabaseOwnerTitle.Size = New System.Drawing.Size(124, 13)
        Me.lblDatabaseOwnerTitle.TabIndex = 14
        Me.lblDatabaseOwnerTitle.Text = "Specify database owner:"
        '
        'txtAttachAs
        '
        Me.txtAttachAs.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtAttachAs.Location = New System.Drawing.Point(139, 56)
        Me.txtAttachAs.Name = "txtAttachAs"
        Me.txtAttachAs.Size = New System.Drawing.Size(314, 20)
        Me.txtAttachAs.TabIndex = 13
        '
        'lblAttachAsTitle
        '
        Me.lblAttachAsTitle.AutoSize = True
        Me.lblAttachAsTitle.Location = New System.Drawing.Point(6, 59)
        Me.lblAttachAsTitle.Name = "lblAttachAsTitle"
        Me.lblAttachAsTitle.Size = New System.Drawing.Size(102, 13)
        Me.lblAttachAsTitle.TabIndex = 12
        Me.lblAttachAsTitle.Text = "Attach as database:"
        '
        'btnAttachBrowse
        '
        Me.btnAttachBrowse.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnAttachBrowse.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnAttachBrowse.Location = New System.Drawing.Point(388, 33)
        Me.btnAttachBrowse.Name = "btnAttachBrowse"
        Me.btnAttachBrowse.Size = New System.Drawing.Size(65, 21)
        Me.btnAttachBrowse.TabIndex = 11
        Me.btnAttachBrowse.Text = "Browse"
        Me.btnAttachBrowse.UseVisualStyleBackColor = True
        '
        'txtAttachFile
        '
        Me.txtAttachFile.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtAttachFile.Location = New System.Drawing.Point(6, 33)
        Me.txtAttachFile.Name = "txtAttachFile"
        Me.txtAttachFile.Size = New System.Drawing.Size(376, 20)
        Me.txtAttachFile.TabIndex = 10
        '
        'lblAttachFileTitle
        '
        Me.lblAttachFileTitle.AutoSize = True
        Me.lblAttachFileTitle.Location = New System.Drawing.Point(6, 17)
        Me.lblAttachFileTitle.Name = "lblAttachFileTitle"
        Me.lblAttachFileTitle.Size = New System.Drawing.Size(179, 13)
        Me.lblAttachFileTitle.TabIndex = 9
        Me.lblAttachFileTitle.Text = "Data file (mdf) of database to attach:"
        '
        'ezmsAttachDatabaseDialog
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(479, 276)
        Me.DialogIcon = My.Resources.Resources.application_server_add
        Me.DoubleBuffered = True
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "ezmsAttachDatabaseDialog"
        Me.SubTitle = "Attach database to server settings"
        Me.Text = "Attach database to server"
        Me.Title = "Attach database to server"
        Me.pnlContent.ResumeLayout(False)
        CType(Me.pictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpAttach.ResumeLayout(False)
        Me.grpAttach.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents grpAttach As System.Windows.Forms.GroupBox
    Friend WithEvents cmbDatabaseOwner As System.Windows.Forms.ComboBox
    Friend WithEvents lblDatabaseOwnerTitle As System.Windows.Forms.Label
    Friend WithEvents txtAttachAs As System.Windows.Forms.TextBox
    Friend WithEvents lblAttachAsTitle As System.Windows.Forms.Label
    Friend WithEvents btnAttachBrowse As System.Windows.Forms.Button
    Friend WithEvents txtAttachFile As System.Windows.Forms.TextBox
    Friend WithEvents lblAttachFileTitle As System.Windows.Forms.Label
    Friend WithEvents btnVerify As System.Windows.Forms.Button
End Class
