Imports BelvoNor.Engine.Base
Imports BelvoNor.Engine.Pro

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ezmsAbout
    Inherits BelvoNor.Pro.Console.ezmsPopupDialogClose

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ezmsAbout))
        Me.Label6 = New System.Windows.Forms.Label
        Me.lnkDalroVo = New System.Windows.Forms.LinkLabel
        Me.lblAllRights = New System.Windows.Forms.Label
        Me.lblVersion = New System.Windows.Forms.Label
        Me.lblSQLManage = New System.Windows.Forms.Label
        Me.PictureBox2 = New System.Windows.Forms.PictureBox
        Me.txtLicense = New System.Windows.Forms.TextBox
        Me.lblDllVersionTitle = New System.Windows.Forms.Label
        Me.lblDllVersion = New System.Windows.Forms.Label
        Me.pnlContent.SuspendLayout()
        CType(Me.pictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'pnlContent
        '
        Me.pnlContent.Controls.Add(Me.lblDllVersion)
        Me.pnlContent.Controls.Add(Me.lblDllVersionTitle)
        Me.pnlContent.Controls.Add(Me.Label6)
        Me.pnlContent.Controls.Add(Me.lnkDalroVo)
        Me.pnlContent.Controls.Add(Me.lblAllRights)
        Me.pnlContent.Controls.Add(Me.lblVersion)
        Me.pnlContent.Controls.Add(Me.lblSQLManage)
        Me.pnlContent.Controls.Add(Me.PictureBox2)
        Me.pnlContent.Controls.Add(Me.txtLicense)
        Me.pnlContent.Size = New System.Drawing.Size(474, 264)
        '
        'pictureBox1
        '
        Me.pictureBox1.Image = CType(resources.GetObject("pictureBox1.Image"), System.Drawing.Image)
        '
        'Label6
        '
        Me.Label6.BackColor = System.Drawing.Color.Transparent
        Me.Label6.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.Label6.Location = New System.Drawing.Point(15, 75)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(144, 16)
        Me.Label6.TabIndex = 26
        Me.Label6.Text = "LICENSE AGREEMENT:"
        '
        'lnkDalroVo
        '
        Me.lnkDalroVo.ActiveLinkColor = System.Drawing.Color.Blue
        Me.lnkDalroVo.AutoSize = True
        Me.lnkDalroVo.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.lnkDalroVo.LinkBehavior = System.Windows.Forms.LinkBehavior.HoverUnderline
        Me.lnkDalroVo.Location = New System.Drawing.Point(14, 58)
        Me.lnkDalroVo.Name = "lnkDalroVo"
        Me.lnkDalroVo.Size = New System.Drawing.Size(145, 13)
        Me.lnkDalroVo.TabIndex = 24
        Me.lnkDalroVo.TabStop = True
        Me.lnkDalroVo.Text = "http://www.garsanix.example"
        Me.lnkDalroVo.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lnkDalroVo.VisitedLinkColor = System.Drawing.Color.Blue
        '
        'lblAllRights
        '
        Me.lblAllRights.AutoSize = True
        Me.lblAllRights.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.lblAllRights.Location = New System.Drawing.Point(14, 45)
        Me.lblAllRights.Name = "lblAllRights"
        Me.lblAllRights.Size = New System.Drawing.Size(167, 13)
        Me.lblAllRights.TabIndex = 21
        Me.lblAllRights.Text = "dalroVo © All Rights Reserverd."
        Me.lblAllRights.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblVersion
        '
        Me.lblVersion.AutoSize = True
        Me.lblVersion.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.lblVersion.ForeColor = System.Drawing.Color.DarkGreen
        Me.lblVersion.Location = New System.Drawing.Point(83, 10)
        Me.lblVersion.Name = "lblVersion"
        Me.lblVersion.Size = New System.Drawing.Size(0, 13)
        Me.lblVersion.TabIndex = 22
        Me.lblVersion.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblSQLManage
        '
        Me.lblSQLManage.AutoSize = True
        Me.lblSQLManage.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.lblSQLManage.Location = New System.Drawing.Point(13, 10)
        Me.lblSQLManage.Name = "lblSQLManage"
        Me.lblSQLManage.Size = New System.Drawing.Size(52, 13)
        Me.lblSQLManage.TabIndex = 20
        Me.lblSQLManage.Text = "Version:"
        Me.lblSQLManage.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'PictureBox2
        '
        Me.PictureBox2.Image = CType(resources.GetObject("PictureBox2.Image"), System.Drawing.Image)
        Me.PictureBox2.Location = New System.Drawing.Point(293, 2)
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.Size = New System.Drawing.Size(178, 74)
        Me.PictureBox2.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.PictureBox2.TabIndex = 23
        Me.PictureBox2.TabStop = False
        '
        'txtLicense
        '
        Me.txtLicense.BackColor = System.Drawing.Color.White
        Me.txtLicense.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.txtLicense.Location = New System.Drawing.Point(17, 94)
        Me.txtLicense.Multiline = True
        Me.txtLicense.Name = "txtLicense"
        Me.txtLicense.ReadOnly = True
        Me.txtLicense.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtLicense.Size = New System.Drawing.Size(444, 157)
        Me.txtLicense.TabIndex = 25
        '
        'lblDllVersionTitle
        '
        Me.lblDllVersionTitle.AutoSize = True
        Me.lblDllVersionTitle.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.lblDllVersionTitle.ForeColor = System.Drawing.Color.Gray
        Me.lblDllVersionTitle.Location = New System.Drawing.Point(13, 25)
        Me.lblDllVersionTitle.Name = "lblDllVersionTitle"
        Me.lblDllVersionTitle.Size = New System.Drawing.Size(112, 13)
        Me.lblDllVersionTitle.TabIndex = 27
        Me.lblDllVersionTitle.Text = "Required DLL Version:"
        Me.lblDllVersionTitle.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblDllVersion
        '
        Me.lblDllVersion.AutoSize = True
        Me.lblDllVersion.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.lblDllVersion.ForeColor = System.Drawing.Color.Gray
        Me.lblDllVersion.Location = New System.Drawing.Point(131, 25)
        Me.lblDllVersion.Name = "lblDllVersion"
        Me.lblDllVersion.Size = New System.Drawing.Size(0, 13)
        Me.lblDllVersion.TabIndex = 28
        Me.lblDllVersion.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ezmsAbout
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.ClientSize = New System.Drawing.Size(474, 384)
        Me.DialogIcon = CType(resources.GetObject("$this.DialogIcon"), System.Drawing.Image)
        Me.DoubleBuffered = True
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "ezmsAbout"
        Me.SubTitle = "About BelvoNor Pro"
        Me.Text = "About BelvoNor Pro"
        Me.Title = "About BelvoNor Pro"
        Me.pnlContent.ResumeLayout(False)
        Me.pnlContent.PerformLayout()
        CType(Me.pictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents lnkDalroVo As System.Windows.Forms.LinkLabel
    Friend WithEvents lblAllRights As System.Windows.Forms.Label
    Friend WithEvents lblVersion As System.Windows.Forms.Label
    Friend WithEvents lblSQLManage As System.Windows.Forms.Label
    Friend WithEvents PictureBox2 As System.Windows.Forms.PictureBox
    Friend WithEvents txtLicense As System.Windows.Forms.TextBox
    Friend WithEvents lblDllVersion As System.Windows.Forms.Label
    Friend WithEvents lblDllVersionTitle As System.Windows.Forms.Label
End Class
