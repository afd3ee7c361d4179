<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmServerSettings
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmServerSettings))
        Me.treeSettings = New System.Windows.Forms.TreeView()
        Me.imgTreeObjects = New System.Windows.Forms.ImageList(Me.components)
        Me.btnClose = New System.Windows.Forms.Button()
        Me.pnlMain = New System.Windows.Forms.Panel()
        Me.pnlRight = New System.Windows.Forms.Panel()
        Me.pnlContent = New System.Windows.Forms.Panel()
        Me.lblActionTitle = New System.Windows.Forms.Label()
        Me.lblSeperator = New System.Windows.Forms.Label()
        Me.Splitter1 = New System.Windows.Forms.Splitter()
        Me.pnlTree = New System.Windows.Forms.Panel()
        Me.btnSaveSettings = New System.Windows.Forms.Button()
        Me.btnRestoreDefaults = New System.Windows.Forms.Button()
        Me.pnlMain.SuspendLayout()
        Me.pnlRight.SuspendLayout()
        Me.pnlTree.SuspendLayout()
        Me.SuspendLayout()
        '
        'treeSettings
        '
        Me.treeSettings.Dock = System.Windows.Forms.DockStyle.Fill
        Me.treeSettings.HideSelection = False
        Me.treeSettings.HotTracking = True
        Me.treeSettings.ImageIndex = 0
        Me.treeSettings.ImageList = Me.imgTreeObjects
        Me.treeSettings.Location = New System.Drawing.Point(0, 0)
        Me.treeSettings.Name = "treeSettings"
        Me.treeSettings.PathSeparator = ";"
        Me.treeSettings.SelectedImageIndex = 0
        Me.treeSettings.Size = New System.Drawing.Size(196, 431)
        Me.treeSettings.TabIndex = 0
        '
        'imgTreeObjects
        '
        Me.imgTreeObjects.ImageStream = CType(resources.GetObject("imgTreeObjects.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.imgTreeObjects.TransparentColor = System.Drawing.Color.Transparent
        Me.imgTreeObjects.Images.SetKeyName(0, "default")
        Me.imgTreeObjects.Images.SetKeyName(1, "server")
        Me.imgTreeObjects.Images.SetKeyName(2, "servers")
        Me.imgTreeObjects.Images.SetKeyName(3, "ftp")
        Me.imgTreeObjects.Images.SetKeyName(4, "smtp")
        Me.imgTreeObjects.Images.SetKeyName(5, "group")
        Me.imgTreeObjects.Images.SetKeyName(6, "backup")
        Me.imgTreeObjects.Images.SetKeyName(7, "agent")
        Me.imgTreeObjects.Images.SetKeyName(8, "disk.gif")
        Me.imgTreeObjects.Images.SetKeyName(9, "server_linked")
        Me.imgTreeObjects.Images.SetKeyName(10, "tsm")
        Me.imgTreeObjects.Images.SetKeyName(11, "note")
        Me.imgTreeObjects.Images.SetKeyName(12, "lock.png")
        '
        'btnClose
        '
        Me.btnClose.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnClose.Location = New System.Drawing.Point(4, 445)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(75, 23)
        Me.btnClose.TabIndex = 3
        Me.btnClose.Text = "Close"
        Me.btnClose.UseVisualStyleBackColor = True
        '
        'pnlMain
        '
        Me.pnlMain.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlMain.Controls.Add(Me.pnlRight)
        Me.pnlMain.Controls.Add(Me.Splitter1)
        Me.pnlMain.Controls.Add(Me.pnlTree)
        Me.pnlMain.Location = New System.Drawing.Point(4, 4)
        Me.pnlMain.Name = "pnlMain"
        Me.pnlMain.Size = New System.Drawing.Size(645, 435)
        Me.pnlMain.TabIndex = 6
        '
        'pnlRight
        '
        Me.pnlRight.BackColor = System.Drawing.SystemColors.Control
        Me.pnlRight.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pnlRight.Controls.Add(Me.pnlContent)
        Me.pnlRight.Controls.Add(Me.lblActionTitle)
        Me.pnlRight.Controls.Add(Me.lblSeperator)
        Me.pnlRight.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlRight.Location = New System.Drawing.Point(203, 0)
        Me.pnlRight.Name = "pnlRight"
        Me.pnlRight.Size = New System.Drawing.Size(442, 435)
        Me.pnlRight.TabIndex = 7
        '
        'pnlContent
        '
        Me.pnlContent.AutoScroll = True
        Me.pnlContent.BackColor = System.Drawing.SystemColors.Control
        Me.pnlContent.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlContent.Location = New System.Drawing.Point(0, 22)
        Me.pnlContent.Name = "pnlContent"
        Me.pnlContent.Size = New System.Drawing.Size(438, 408)
        Me.pnlContent.TabIndex = 11
        '
        'lblActionTitle
        '
        Me.lblActionTitle.BackColor = System.Drawing.Color.FromArgb(CType(CType(139, Byte), Integer), CType(CType(178, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.lblActionTitle.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblActionTitle.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblActionTitle.ForeColor = System.Drawing.Color.DarkSlateBlue
        Me.lblActionTitle.Location = New System.Drawing.Point(0, 0)
        Me.lblActionTitle.Name = "lblActionTitle"
        Me.lblActionTitle.Size = New System.Drawing.Size(438, 22)
        Me.lblActionTitle.TabIndex = 12
        Me.lblActionTitle.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblSeperator
        '
        Me.lblSeperator.BackColor = System.Drawing.SystemColors.ControlDark
        Me.lblSeperator.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.lblSeperator.Location = New System.Drawing.Point(0, 430)
        Me.lblSeperator.Name = "lblSeperator"
        Me.lblSeperator.Size = New System.Drawing.Size(438, 1)
        Me.lblSeperator.TabIndex = 10
        '
        'Splitter1
        '
        Me.Splitter1.Cursor = System.Windows.Forms.Cursors.SizeWE
        Me.Splitter1.Location = New System.Drawing.Point(200, 0)
        Me.Splitter1.Name = "Splitter1"
        Me.Splitter1.Size = New System.Drawing.Size(3, 435)
        Me.Splitter1.TabIndex = 8
        Me.Splitter1.TabStop = False
        '
        'pnlTree
        '
        Me.pnlTree.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pnlTree.Controls.Add(Me.treeSettings)
        Me.pnlTree.Dock = System.Windows.Forms.DockStyle.Left
        Me.pnlTree.Location = New System.Drawing.Point(0, 0)
        Me.pnlTree.Name = "pnlTree"
        Me.pnlTree.Size = New System.Drawing.Size(200, 435)
        Me.pnlTree.TabIndex = 0
        '
        'btnSaveSettings
        '
        Me.btnSaveSettings.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnSaveSettings.Location = New System.Drawing.Point(540, 445)
        Me.btnSaveSettings.Name = "btnSaveSettings"
        Me.btnSaveSettings.Size = New System.Drawing.Size(109, 23)
        Me.btnSaveSettings.TabIndex = 7
        Me.btnSaveSettings.Text = "Save Settings"
        Me.btnSaveSettings.UseVisualStyleBackColor = True
        '
        'btnRestoreDefaults
        '
        Me.btnRestoreDefaults.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnRestoreDefaults.Location = New System.Drawing.Point(425, 445)
        Me.btnRestoreDefaults.Name = "btnRestoreDefaults"
        Me.btnRestoreDefaults.Size = New System.Drawing.Size(109, 23)
        Me.btnRestoreDefaults.TabIndex = 8
        Me.btnRestoreDefaults.Text = "Restore Defaults"
        Me.btnRestoreDefaults.UseVisualStyleBackColor = True
        '
        'frmServerSettings
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnClose
        Me.ClientSize = New System.Drawing.Size(653, 472)
        Me.Controls.Add(Me.btnRestoreDefaults)
        Me.Controls.Add(Me.btnSaveSettings)
        Me.Controls.Add(Me.pnlMain)
        Me.Controls.Add(Me.btnClose)
        Me.DoubleBuffered = True
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.SizableToolWindow
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(620, 400)
        Me.Name = "frmServerSettings"
        Me.Padding = New System.Windows.Forms.Padding(4)
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = " AlneTro SQL Pro Global Settings"
        Me.pnlMain.ResumeLayout(False)
        Me.pnlRight.ResumeLayout(False)
        Me.pnlTree.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents treeSettings As System.Windows.Forms.TreeView
    Friend WithEvents btnClose As System.Windows.Forms.Button
    Friend WithEvents pnlMain As System.Windows.Forms.Panel
    Friend WithEvents pnlTree As System.Windows.Forms.Panel
    Friend WithEvents pnlRight As System.Windows.Forms.Panel
    Friend WithEvents Splitter1 As System.Windows.Forms.Splitter
    Friend WithEvents pnlContent As System.Windows.Forms.Panel
    Friend WithEvents lblSeperator As System.Windows.Forms.Label
    Friend WithEvents imgTreeObjects As System.Windows.Forms.ImageList
    Friend WithEvents lblActionTitle As System.Windows.Forms.Label
    Friend WithEvents btnSaveSettings As System.Windows.Forms.Button
    Friend WithEvents btnRestoreDefaults As System.Windows.Forms.Button
End Class
