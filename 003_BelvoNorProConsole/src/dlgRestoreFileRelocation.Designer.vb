<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class dlgRestoreFileRelocation
    Inherits System.Windows.Forms.Form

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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(dlgRestoreFileRelocation))
        Me.grpLocation = New System.Windows.Forms.GroupBox
        Me.btnBrowse = New System.Windows.Forms.Button
        Me.lblNewLocationTitle = New System.Windows.Forms.Label
        Me.lblOriginalLocationTitle = New System.Windows.Forms.Label
        Me.lblErrDesc = New System.Windows.Forms.Label
        Me.txtNewLocation = New System.Windows.Forms.TextBox
        Me.txtOriginalLocation = New System.Windows.Forms.TextBox
        Me.btnOk = New System.Windows.Forms.Button
        Me.btnAbort = New System.Windows.Forms.Button
        Me.grpLocation.SuspendLayout()
        Me.SuspendLayout()
        '
        'grpLocation
        '
        Me.grpLocation.Controls.Add(Me.btnBrowse)
        Me.grpLocation.Controls.Add(Me.lblNewLocationTitle)
        Me.grpLocation.Controls.Add(Me.lblOriginalLocationTitle)
        Me.grpLocation.Controls.Add(Me.lblErrDesc)
        Me.grpLocation.Controls.Add(Me.txtNewLocation)
        Me.grpLocation.Controls.Add(Me.txtOriginalLocation)
        Me.grpLocation.Dock = System.Windows.Forms.DockStyle.Top
        Me.grpLocation.Location = New System.Drawing.Point(3, 3)
        Me.grpLocation.Name = "grpLocation"
        Me.grpLocation.Size = New System.Drawing.Size(441, 175)
        Me.grpLocation.TabIndex = 0
        Me.grpLocation.TabStop = False
        Me.grpLocation.Text = "Backup File Location For Restore"
        '
        'btnBrowse
        '
        Me.btnBrowse.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnBrowse.Image = CType(resources.GetObject("btnBrowse.Image"), System.Drawing.Image)
        Me.btnBrowse.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnBrowse.Location = New System.Drawing.Point(370, 146)
        Me.btnBrowse.Name = "btnBrowse"
        Me.btnBrowse.Size = New System.Drawing.Size(65, 21)
        Me.btnBrowse.TabIndex = 1
        Me.btnBrowse.Text = "Browse"
        Me.btnBrowse.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnBrowse.UseVisualStyleBackColor = True
        '
        'lblNewLocationTitle
        '
        Me.lblNewLocationTitle.AutoSize = True
        Me.lblNewLocationTitle.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.lblNewLocationTitle.Location = New System.Drawing.Point(6, 130)
        Me.lblNewLocationTitle.Name = "lblNewLocationTitle"
        Me.lblNewLocationTitle.Size = New System.Drawing.Size(215, 13)
        Me.lblNewLocationTitle.TabIndex = 4
        Me.lblNewLocationTitle.Text = "Use the following backup file instead:"
        '
        'lblOriginalLocationTitle
        '
        Me.lblOriginalLocationTitle.AutoSize = True
        Me.lblOriginalLocationTitle.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.lblOriginalLocationTitle.Location = New System.Drawing.Point(6, 81)
        Me.lblOriginalLocationTitle.Name = "lblOriginalLocationTitle"
        Me.lblOriginalLocationTitle.Size = New System.Drawing.Size(248, 13)
        Me.lblOriginalLocationTitle.TabIndex = 3
        Me.lblOriginalLocationTitle.Text = "Original name && location of the backup file:"
        '
        'lblErrDesc
        '
        Me.lblErrDesc.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblErrDesc.ForeColor = System.Drawing.Color.DarkRed
        Me.lblErrDesc.Location = New System.Drawing.Point(3, 17)
        Me.lblErrDesc.Name = "lblErrDesc"
        Me.lblErrDesc.Size = New System.Drawing.Size(435, 53)
        Me.lblErrDesc.TabIndex = 2
        Me.lblErrDesc.Text = resources.GetString("lblErrDesc.Text")
        '
        'txtNewLocation
        '
        Me.txtNewLocation.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtNewLocation.Location = New System.Drawing.Point(6, 146)
        Me.txtNewLocation.Name = "txtNewLocation"
        Me.txtNewLocation.Size = New System.Drawing.Size(358, 21)
        Me.txtNewLocation.TabIndex = 0
        '
        'txtOriginalLocation
        '
        Me.txtOriginalLocation.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtOriginalLocation.Location = New System.Drawing.Point(6, 97)
        Me.txtOriginalLocation.Name = "txtOriginalLocation"
        Me.txtOriginalLocation.ReadOnly = True
        Me.txtOriginalLocation.Size = New System.Drawing.Size(429, 21)
        Me.txtOriginalLocation.TabIndex = 2
        '
        'btnOk
        '
        Me.btnOk.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnOk.Location = New System.Drawing.Point(3, 184)
        Me.btnOk.Name = "btnOk"
        Me.btnOk.Size = New System.Drawing.Size(75, 23)
        Me.btnOk.TabIndex = 1
        Me.btnOk.Text = "OK"
        Me.btnOk.UseVisualStyleBackColor = True
        '
        'btnAbort
        '
        Me.btnAbort.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnAbort.Location = New System.Drawing.Point(84, 184)
        Me.btnAbort.Name = "btnAbort"
        Me.btnAbort.Size = New System.Drawing.Size(93, 23)
        Me.btnAbort.TabIndex = 2
        Me.btnAbort.Text = "Abort Restore"
        Me.btnAbort.UseVisualStyleBackColor = True
        '
        'dlgRestoreFileRelocation
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.WhiteSmoke
        Me.ControlBox = False
        Me.Controls.Add(Me.btnAbort)
        Me.Controls.Add(Me.btnOk)
        Me.Controls.Add(Me.grpLocation)
        Me.DoubleBuffered = True
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "dlgRestoreFileRelocation"
        Me.Padding = New System.Windows.Forms.Padding(3)
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = " Backup File Location For Database Restore"
        Me.ClientSize = New System.Drawing.Size(447, 213)
        Me.grpLocation.ResumeLayout(False)
        Me.grpLocation.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents grpLocation As System.Windows.Forms.GroupBox
    Friend WithEvents lblErrDesc As System.Windows.Forms.Label
    Friend WithEvents txtNewLocation As System.Windows.Forms.TextBox
    Friend WithEvents txtOriginalLocation As System.Windows.Forms.TextBox
    Friend WithEvents lblNewLocationTitle As System.Windows.Forms.Label
    Friend WithEvents lblOriginalLocationTitle As System.Windows.Forms.Label
    Friend WithEvents btnBrowse As System.Windows.Forms.Button
    Friend WithEvents btnOk As System.Windows.Forms.Button
    Friend WithEvents btnAbort As System.Windows.Forms.Button
End Class
