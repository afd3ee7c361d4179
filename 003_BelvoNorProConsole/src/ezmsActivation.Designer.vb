<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
<Global.System.Diagnostics.CodeAnalysis.SuppressMessage("Microsoft.Naming", "CA1726")> _
Partial Class ezmsActivation
    Inherits BelvoNor.Pro.Console.ezmsPopupDialogClose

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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ezmsActivation))
        Me.btnExport = New System.Windows.Forms.Button
        Me.dgActivation = New System.Windows.Forms.DataGridView
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.btnImportActivation = New System.Windows.Forms.Button
        Me.picLoading = New System.Windows.Forms.PictureBox
        Me.pnlContent.SuspendLayout()
        CType(Me.pictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgActivation, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        CType(Me.picLoading, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'pnlContent
        '
        Me.pnlContent.Controls.Add(Me.dgActivation)
        Me.pnlContent.Controls.Add(Me.Panel1)
        Me.pnlContent.Padding = New System.Windows.Forms.Padding(5)
        Me.pnlContent.Size = New System.Drawing.Size(474, 266)
        '
        'pictureBox1
        '
        Me.pictureBox1.Image = CType(resources.GetObject("pictureBox1.Image"), System.Drawing.Image)
        '
        'btnExport
        '
        Me.btnExport.Location = New System.Drawing.Point(0, 3)
        Me.btnExport.Name = "btnExport"
        Me.btnExport.Size = New System.Drawing.Size(184, 23)
        Me.btnExport.TabIndex = 7
        Me.btnExport.Text = "Export Activation Details To File"
        Me.btnExport.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnExport.UseVisualStyleBackColor = True
        '
        'dgActivation
        '
        Me.dgActivation.AllowUserToAddRows = False
        Me.dgActivation.AllowUserToDeleteRows = False
        Me.dgActivation.AllowUserToOrderColumns = True
        Me.dgActivation.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.dgActivation.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgActivation.Location = New System.Drawing.Point(5, 5)
        Me.dgActivation.Name = "dgActivation"
        Me.dgActivation.RowHeadersVisible = False
        Me.dgActivation.ShowEditingIcon = False
        Me.dgActivation.ShowRowErrors = False
        Me.dgActivation.Size = New System.Drawing.Size(464, 202)
        Me.dgActivation.TabIndex = 6
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.picLoading)
        Me.Panel1.Controls.Add(Me.btnImportActivation)
        Me.Panel1.Controls.Add(Me.btnExport)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel1.Location = New System.Drawing.Point(5, 207)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(464, 54)
        Me.Panel1.TabIndex = 9
        '
        'btnImportActivation
        '
        Me.btnImportActivation.Location = New System.Drawing.Point(0, 28)
        Me.btnImportActivation.Name = "btnImportActivation"
        Me.btnImportActivation.Size = New System.Drawing.Size(184, 23)
        Me.btnImportActivation.TabIndex = 9
        Me.btnImportActivation.Text = "Import Activation Details From File"
        Me.btnImportActivation.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnImportActivation.UseVisualStyleBackColor = True
        '
        'picLoading
        '
        Me.picLoading.BackColor = System.Drawing.Color.Transparent
        Me.picLoading.Image = CType(resources.GetObject("picLoading.Image"), System.Drawing.Image)
        Me.picLoading.Location = New System.Drawing.Point(190, 3)
        Me.picLoading.Name = "picLoading"
        Me.picLoading.Size = New System.Drawing.Size(48, 48)
        Me.picLoading.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.picLoading.TabIndex = 27
        Me.picLoading.TabStop = False
        Me.picLoading.Visible = False
        '
        'ezmsActivation
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.ClientSize = New System.Drawing.Size(474, 386)
        Me.DialogIcon = CType(resources.GetObject("$this.DialogIcon"), System.Drawing.Image)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Sizable
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "ezmsActivation"
        Me.SubTitle = "View and apply activation key to your managed servers"
        Me.Text = "BelvoNor Pro Activation"
        Me.Title = "BelvoNor Pro Activation"
        Me.pnlContent.ResumeLayout(False)
        CType(Me.pictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgActivation, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        CType(Me.picLoading, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents btnExport As System.Windows.Forms.Button
    Friend WithEvents dgActivation As System.Windows.Forms.DataGridView
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents btnImportActivation As System.Windows.Forms.Button
    Friend WithEvents picLoading As System.Windows.Forms.PictureBox
End Class
