Partial Class frmUserLastCommand
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmUserLastCommand))
        Me.grpDetails = New System.Windows.Forms.GroupBox
        Me.lblHost = New System.Windows.Forms.Label
        Me.lblSpid = New System.Windows.Forms.Label
        Me.lblUserName = New System.Windows.Forms.Label
        Me.lblHostTitle = New System.Windows.Forms.Label
        Me.lblUserNameTitle = New System.Windows.Forms.Label
        Me.lblSpidTitle = New System.Windows.Forms.Label
        Me.grpCommand = New System.Windows.Forms.GroupBox
        Me.txtCommand = New System.Windows.Forms.TextBox
        Me.btnOK = New System.Windows.Forms.Button
        Me.btnRefresh = New System.Windows.Forms.Button
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.grpDetails.SuspendLayout()
        Me.grpCommand.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'grpDetails
        '
        Me.grpDetails.Controls.Add(Me.lblHost)
        Me.grpDetails.Controls.Add(Me.lblSpid)
        Me.grpDetails.Controls.Add(Me.lblUserName)
        Me.grpDetails.Controls.Add(Me.lblHostTitle)
        Me.grpDetails.Controls.Add(Me.lblUserNameTitle)
        Me.grpDetails.Controls.Add(Me.lblSpidTitle)
        Me.grpDetails.Dock = System.Windows.Forms.DockStyle.Top
        Me.grpDetails.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.grpDetails.Location = New System.Drawing.Point(3, 3)
        Me.grpDetails.Name = "grpDetails"
        Me.grpDetails.Size = New System.Drawing.Size(238, 84)
        Me.grpDetails.TabIndex = 0
        Me.grpDetails.TabStop = False
        Me.grpDetails.Text = "Execution Details"
        '
        'lblHost
        '
        Me.lblHost.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.lblHost.Location = New System.Drawing.Point(76, 60)
        Me.lblHost.Name = "lblHost"
        Me.lblHost.Size = New System.Drawing.Size(128, 20)
        Me.lblHost.TabIndex = 5
        Me.lblHost.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblSpid
        '
        Me.lblSpid.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.lblSpid.Location = New System.Drawing.Point(76, 20)
        Me.lblSpid.Name = "lblSpid"
        Me.lblSpid.Size = New System.Drawing.Size(128, 20)
        Me.lblSpid.TabIndex = 4
        Me.lblSpid.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblUserName
        '
        Me.lblUserName.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.lblUserName.Location = New System.Drawing.Point(76, 40)
        Me.lblUserName.Name = "lblUserName"
        Me.lblUserName.Size = New System.Drawing.Size(128, 20)
        Me.lblUserName.TabIndex = 3
        Me.lblUserName.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblHostTitle
        '
        Me.lblHostTitle.Location = New System.Drawing.Point(8, 60)
        Me.lblHostTitle.Name = "lblHostTitle"
        Me.lblHostTitle.Size = New System.Drawing.Size(40, 20)
        Me.lblHostTitle.TabIndex = 2
        Me.lblHostTitle.Text = "Host:"
        Me.lblHostTitle.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblUserNameTitle
        '
        Me.lblUserNameTitle.Location = New System.Drawing.Point(8, 40)
        Me.lblUserNameTitle.Name = "lblUserNameTitle"
        Me.lblUserNameTitle.Size = New System.Drawing.Size(68, 20)
        Me.lblUserNameTitle.TabIndex = 1
        Me.lblUserNameTitle.Text = "User name:"
        Me.lblUserNameTitle.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblSpidTitle
        '
        Me.lblSpidTitle.Location = New System.Drawing.Point(8, 20)
        Me.lblSpidTitle.Name = "lblSpidTitle"
        Me.lblSpidTitle.Size = New System.Drawing.Size(44, 20)
        Me.lblSpidTitle.TabIndex = 0
        Me.lblSpidTitle.Text = "SPID:"
        Me.lblSpidTitle.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'grpCommand
        '
        Me.grpCommand.Controls.Add(Me.txtCommand)
        Me.grpCommand.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grpCommand.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.grpCommand.Location = New System.Drawing.Point(3, 87)
        Me.grpCommand.Name = "grpCommand"
        Me.grpCommand.Size = New System.Drawing.Size(238, 116)
        Me.grpCommand.TabIndex = 1
        Me.grpCommand.TabStop = False
        Me.grpCommand.Text = "Command"
        '
        'txtCommand
        '
        Me.txtCommand.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtCommand.Location = New System.Drawing.Point(3, 17)
        Me.txtCommand.Multiline = True
        Me.txtCommand.Name = "txtCommand"
        Me.txtCommand.ReadOnly = True
        Me.txtCommand.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.txtCommand.Size = New System.Drawing.Size(232, 96)
        Me.txtCommand.TabIndex = 0
        '
        'btnOK
        '
        Me.btnOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnOK.BackColor = System.Drawing.SystemColors.Control
        Me.btnOK.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnOK.Location = New System.Drawing.Point(0, 3)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(75, 23)
        Me.btnOK.TabIndex = 2
        Me.btnOK.Text = "OK"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'btnRefresh
        '
        Me.btnRefresh.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnRefresh.BackColor = System.Drawing.SystemColors.Control
        Me.btnRefresh.Location = New System.Drawing.Point(163, 3)
        Me.btnRefresh.Name = "btnRefresh"
        Me.btnRefresh.Size = New System.Drawing.Size(75, 23)
        Me.btnRefresh.TabIndex = 3
        Me.btnRefresh.Text = "Refresh"
        Me.btnRefresh.UseVisualStyleBackColor = True
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.btnRefresh)
        Me.Panel1.Controls.Add(Me.btnOK)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel1.Location = New System.Drawing.Point(3, 203)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(238, 26)
        Me.Panel1.TabIndex = 4
        '
        'frmUserLastCommand
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.BackColor = System.Drawing.Color.WhiteSmoke
        Me.CancelButton = Me.btnOK
        Me.ClientSize = New System.Drawing.Size(244, 232)
        Me.Controls.Add(Me.grpCommand)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.grpDetails)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.SizableToolWindow
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmUserLastCommand"
        Me.Padding = New System.Windows.Forms.Padding(3)
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = " Last TSQL Command"
        Me.grpDetails.ResumeLayout(False)
        Me.grpCommand.ResumeLayout(False)
        Me.grpCommand.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents btnRefresh As System.Windows.Forms.Button
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents grpDetails As System.Windows.Forms.GroupBox
    Friend WithEvents lblSpidTitle As System.Windows.Forms.Label
    Friend WithEvents lblUserNameTitle As System.Windows.Forms.Label
    Friend WithEvents lblHostTitle As System.Windows.Forms.Label
    Friend WithEvents grpCommand As System.Windows.Forms.GroupBox
    Friend WithEvents lblUserName As System.Windows.Forms.Label
    Friend WithEvents lblSpid As System.Windows.Forms.Label
    Friend WithEvents lblHost As System.Windows.Forms.Label
    Friend WithEvents txtCommand As System.Windows.Forms.TextBox
    Friend WithEvents btnOK As System.Windows.Forms.Button
End Class
