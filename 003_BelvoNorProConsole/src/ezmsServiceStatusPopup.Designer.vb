<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ezmsServiceStatusPopup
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
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ezmsServiceStatusPopup))
        Me.grpControl = New System.Windows.Forms.GroupBox
        Me.picStop = New System.Windows.Forms.PictureBox
        Me.lnkStop = New System.Windows.Forms.LinkLabel
        Me.picRestart = New System.Windows.Forms.PictureBox
        Me.lnkRestart = New System.Windows.Forms.LinkLabel
        Me.picPause = New System.Windows.Forms.PictureBox
        Me.lnkPause = New System.Windows.Forms.LinkLabel
        Me.picStart = New System.Windows.Forms.PictureBox
        Me.lnkStart = New System.Windows.Forms.LinkLabel
        Me.picStatus = New System.Windows.Forms.PictureBox
        Me.imgStop = New System.Windows.Forms.ImageList(Me.components)
        Me.imgStart = New System.Windows.Forms.ImageList(Me.components)
        Me.grpDetails = New System.Windows.Forms.GroupBox
        Me.lblServiceLogon = New System.Windows.Forms.Label
        Me.lblServiceLogonTitle = New System.Windows.Forms.Label
        Me.lblStartupMode = New System.Windows.Forms.Label
        Me.lblStartupModeTitle = New System.Windows.Forms.Label
        Me.lblStatus = New System.Windows.Forms.Label
        Me.lblStatusTitle = New System.Windows.Forms.Label
        Me.txtDescription = New System.Windows.Forms.TextBox
        Me.lblServiceName = New System.Windows.Forms.Label
        Me.lblDescriptionTitle = New System.Windows.Forms.Label
        Me.lblServiceNameTitle = New System.Windows.Forms.Label
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.pnlContent.SuspendLayout()
        CType(Me.pictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpControl.SuspendLayout()
        CType(Me.picStop, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picRestart, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picPause, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picStart, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picStatus, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpDetails.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlContent
        '
        Me.pnlContent.Controls.Add(Me.grpControl)
        Me.pnlContent.Controls.Add(Me.grpDetails)
        Me.pnlContent.Size = New System.Drawing.Size(474, 247)
        '
        'pictureBox1
        '
        Me.pictureBox1.Image = CType(resources.GetObject("pictureBox1.Image"), System.Drawing.Image)
        '
        'grpControl
        '
        Me.grpControl.Controls.Add(Me.picStop)
        Me.grpControl.Controls.Add(Me.lnkStop)
        Me.grpControl.Controls.Add(Me.picRestart)
        Me.grpControl.Controls.Add(Me.lnkRestart)
        Me.grpControl.Controls.Add(Me.picPause)
        Me.grpControl.Controls.Add(Me.lnkPause)
        Me.grpControl.Controls.Add(Me.picStart)
        Me.grpControl.Controls.Add(Me.lnkStart)
        Me.grpControl.Location = New System.Drawing.Point(12, 185)
        Me.grpControl.Name = "grpControl"
        Me.grpControl.Size = New System.Drawing.Size(454, 54)
        Me.grpControl.TabIndex = 6
        Me.grpControl.TabStop = False
        Me.grpControl.Text = "Service Control"
        '
        'picStop
        '
        Me.picStop.Image = My.Resources.Resource_Reports.gear_stop
        Me.picStop.Location = New System.Drawing.Point(117, 20)
        Me.picStop.Name = "picStop"
        Me.picStop.Size = New System.Drawing.Size(24, 24)
        Me.picStop.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.picStop.TabIndex = 27
        Me.picStop.TabStop = False
        '
        'lnkStop
        '
        Me.lnkStop.AutoSize = True
        Me.lnkStop.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lnkStop.Location = New System.Drawing.Point(147, 25)
        Me.lnkStop.Name = "lnkStop"
        Me.lnkStop.Size = New System.Drawing.Size(68, 13)
        Me.lnkStop.TabIndex = 26
        Me.lnkStop.TabStop = True
        Me.lnkStop.Text = "Stop Service"
        Me.lnkStop.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'picRestart
        '
        Me.picRestart.Image = My.Resources.Resource_Reports.gear_refresh
        Me.picRestart.Location = New System.Drawing.Point(330, 20)
        Me.picRestart.Name = "picRestart"
        Me.picRestart.Size = New System.Drawing.Size(24, 24)
        Me.picRestart.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.picRestart.TabIndex = 25
        Me.picRestart.TabStop = False
        '
        'lnkRestart
        '
        Me.lnkRestart.AutoSize = True
        Me.lnkRestart.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lnkRestart.Location = New System.Drawing.Point(360, 25)
        Me.lnkRestart.Name = "lnkRestart"
        Me.lnkRestart.Size = New System.Drawing.Size(80, 13)
        Me.lnkRestart.TabIndex = 24
        Me.lnkRestart.TabStop = True
        Me.lnkRestart.Text = "Restart Service"
        Me.lnkRestart.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'picPause
        '
        Me.picPause.Image = My.Resources.Resource_Reports.gear_pause
        Me.picPause.Location = New System.Drawing.Point(221, 20)
        Me.picPause.Name = "picPause"
        Me.picPause.Size = New System.Drawing.Size(24, 24)
        Me.picPause.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.picPause.TabIndex = 23
        Me.picPause.TabStop = False
        '
        'lnkPause
        '
        Me.lnkPause.AutoSize = True
        Me.lnkPause.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lnkPause.Location = New System.Drawing.Point(250, 25)
        Me.lnkPause.Name = "lnkPause"
        Me.lnkPause.Size = New System.Drawing.Size(76, 13)
        Me.lnkPause.TabIndex = 22
        Me.lnkPause.TabStop = True
        Me.lnkPause.Text = "Pause Service"
        Me.lnkPause.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'picStart
        '
        Me.picStart.Image = My.Resources.Resource_Reports.gear_run
        Me.picStart.Location = New System.Drawing.Point(9, 19)
        Me.picStart.Name = "picStart"
        Me.picStart.Size = New System.Drawing.Size(24, 24)
        Me.picStart.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.picStart.TabIndex = 21
        Me.picStart.TabStop = False
        '
        'lnkStart
        '
        Me.lnkStart.AutoSize = True
        Me.lnkStart.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.lnkStart.Location = New System.Drawing.Point(39, 25)
        Me.lnkStart.Name = "lnkStart"
        Me.lnkStart.Size = New System.Drawing.Size(68, 13)
        Me.lnkStart.TabIndex = 20
        Me.lnkStart.TabStop = True
        Me.lnkStart.Text = "Start Service"
        '
        'picStatus
        '
        Me.picStatus.Image = My.Resources.Resources.server_running
        Me.picStatus.Location = New System.Drawing.Point(400, 17)
        Me.picStatus.Name = "picStatus"
        Me.picStatus.Size = New System.Drawing.Size(48, 48)
        Me.picStatus.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.picStatus.TabIndex = 23
        Me.picStatus.TabStop = False
        '
        'imgStop
        '
        Me.imgStop.ImageStream = CType(resources.GetObject("imgStop.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.imgStop.TransparentColor = System.Drawing.Color.Transparent
        Me.imgStop.Images.SetKeyName(0, "")
        Me.imgStop.Images.SetKeyName(1, "")
        '
        'imgStart
        '
        Me.imgStart.ImageStream = CType(resources.GetObject("imgStart.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.imgStart.TransparentColor = System.Drawing.Color.Transparent
        Me.imgStart.Images.SetKeyName(0, "")
        Me.imgStart.Images.SetKeyName(1, "")
        '
        'grpDetails
        '
        Me.grpDetails.Controls.Add(Me.lblServiceLogon)
        Me.grpDetails.Controls.Add(Me.lblServiceLogonTitle)
        Me.grpDetails.Controls.Add(Me.lblStartupMode)
        Me.grpDetails.Controls.Add(Me.lblStartupModeTitle)
        Me.grpDetails.Controls.Add(Me.lblStatus)
        Me.grpDetails.Controls.Add(Me.lblStatusTitle)
        Me.grpDetails.Controls.Add(Me.txtDescription)
        Me.grpDetails.Controls.Add(Me.picStatus)
        Me.grpDetails.Controls.Add(Me.lblServiceName)
        Me.grpDetails.Controls.Add(Me.lblDescriptionTitle)
        Me.grpDetails.Controls.Add(Me.lblServiceNameTitle)
        Me.grpDetails.Dock = System.Windows.Forms.DockStyle.Top
        Me.grpDetails.Location = New System.Drawing.Point(10, 10)
        Me.grpDetails.Name = "grpDetails"
        Me.grpDetails.Size = New System.Drawing.Size(454, 169)
        Me.grpDetails.TabIndex = 7
        Me.grpDetails.TabStop = False
        Me.grpDetails.Text = "Service Details"
        '
        'lblServiceLogon
        '
        Me.lblServiceLogon.AutoSize = True
        Me.lblServiceLogon.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.lblServiceLogon.ForeColor = System.Drawing.Color.DimGray
        Me.lblServiceLogon.Location = New System.Drawing.Point(87, 82)
        Me.lblServiceLogon.Name = "lblServiceLogon"
        Me.lblServiceLogon.Size = New System.Drawing.Size(25, 13)
        Me.lblServiceLogon.TabIndex = 27
        Me.lblServiceLogon.Text = "???"
        Me.lblServiceLogon.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblServiceLogonTitle
        '
        Me.lblServiceLogonTitle.AutoSize = True
        Me.lblServiceLogonTitle.Location = New System.Drawing.Point(7, 82)
        Me.lblServiceLogonTitle.Name = "lblServiceLogonTitle"
        Me.lblServiceLogonTitle.Size = New System.Drawing.Size(75, 13)
        Me.lblServiceLogonTitle.TabIndex = 26
        Me.lblServiceLogonTitle.Text = "Service logon:"
        '
        'lblStartupMode
        '
        Me.lblStartupMode.AutoSize = True
        Me.lblStartupMode.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.lblStartupMode.ForeColor = System.Drawing.Color.DimGray
        Me.lblStartupMode.Location = New System.Drawing.Point(87, 39)
        Me.lblStartupMode.Name = "lblStartupMode"
        Me.lblStartupMode.Size = New System.Drawing.Size(81, 13)
        Me.lblStartupMode.TabIndex = 25
        Me.lblStartupMode.Text = "StartupMode"
        Me.lblStartupMode.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblStartupModeTitle
        '
        Me.lblStartupModeTitle.AutoSize = True
        Me.lblStartupModeTitle.Location = New System.Drawing.Point(6, 39)
        Me.lblStartupModeTitle.Name = "lblStartupModeTitle"
        Me.lblStartupModeTitle.Size = New System.Drawing.Size(73, 13)
        Me.lblStartupModeTitle.TabIndex = 24
        Me.lblStartupModeTitle.Text = "Startup mode:"
        '
        'lblStatus
        '
        Me.lblStatus.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.lblStatus.Location = New System.Drawing.Point(87, 61)
        Me.lblStatus.Name = "lblStatus"
        Me.lblStatus.Size = New System.Drawing.Size(307, 35)
        Me.lblStatus.TabIndex = 16
        Me.lblStatus.Text = "???"
        '
        'lblStatusTitle
        '
        Me.lblStatusTitle.AutoSize = True
        Me.lblStatusTitle.Location = New System.Drawing.Point(6, 61)
        Me.lblStatusTitle.Name = "lblStatusTitle"
        Me.lblStatusTitle.Size = New System.Drawing.Size(40, 13)
        Me.lblStatusTitle.TabIndex = 15
        Me.lblStatusTitle.Text = "Status:"
        '
        'txtDescription
        '
        Me.txtDescription.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.txtDescription.Location = New System.Drawing.Point(9, 119)
        Me.txtDescription.Multiline = True
        Me.txtDescription.Name = "txtDescription"
        Me.txtDescription.ReadOnly = True
        Me.txtDescription.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtDescription.Size = New System.Drawing.Size(439, 38)
        Me.txtDescription.TabIndex = 14
        '
        'lblServiceName
        '
        Me.lblServiceName.AutoSize = True
        Me.lblServiceName.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.lblServiceName.Location = New System.Drawing.Point(87, 17)
        Me.lblServiceName.Name = "lblServiceName"
        Me.lblServiceName.Size = New System.Drawing.Size(87, 13)
        Me.lblServiceName.TabIndex = 13
        Me.lblServiceName.Text = "SERVICE NAME"
        Me.lblServiceName.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblDescriptionTitle
        '
        Me.lblDescriptionTitle.AutoSize = True
        Me.lblDescriptionTitle.Location = New System.Drawing.Point(6, 103)
        Me.lblDescriptionTitle.Name = "lblDescriptionTitle"
        Me.lblDescriptionTitle.Size = New System.Drawing.Size(63, 13)
        Me.lblDescriptionTitle.TabIndex = 1
        Me.lblDescriptionTitle.Text = "Description:"
        '
        'lblServiceNameTitle
        '
        Me.lblServiceNameTitle.AutoSize = True
        Me.lblServiceNameTitle.Location = New System.Drawing.Point(6, 17)
        Me.lblServiceNameTitle.Name = "lblServiceNameTitle"
        Me.lblServiceNameTitle.Size = New System.Drawing.Size(75, 13)
        Me.lblServiceNameTitle.TabIndex = 0
        Me.lblServiceNameTitle.Text = "Service name:"
        '
        'Timer1
        '
        Me.Timer1.Enabled = True
        Me.Timer1.Interval = 500
        '
        'ezmsServiceStatusPopup
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(474, 367)
        Me.DialogIcon = CType(resources.GetObject("$this.DialogIcon"), System.Drawing.Image)
        Me.DoubleBuffered = True
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "ezmsServiceStatusPopup"
        Me.SubTitle = "Manage Service On Selected Server"
        Me.Text = "Service Control"
        Me.Title = "Service Control"
        Me.pnlContent.ResumeLayout(False)
        CType(Me.pictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpControl.ResumeLayout(False)
        Me.grpControl.PerformLayout()
        CType(Me.picStop, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picRestart, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picPause, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picStart, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picStatus, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpDetails.ResumeLayout(False)
        Me.grpDetails.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents grpControl As System.Windows.Forms.GroupBox
    Friend WithEvents grpDetails As System.Windows.Forms.GroupBox
    Friend WithEvents lblStatus As System.Windows.Forms.Label
    Friend WithEvents lblStatusTitle As System.Windows.Forms.Label
    Friend WithEvents txtDescription As System.Windows.Forms.TextBox
    Friend WithEvents lblServiceName As System.Windows.Forms.Label
    Friend WithEvents lblDescriptionTitle As System.Windows.Forms.Label
    Friend WithEvents lblServiceNameTitle As System.Windows.Forms.Label
    Friend WithEvents imgStart As System.Windows.Forms.ImageList
    Friend WithEvents imgStop As System.Windows.Forms.ImageList
    Friend WithEvents picStop As System.Windows.Forms.PictureBox
    Friend WithEvents lnkStop As System.Windows.Forms.LinkLabel
    Friend WithEvents picRestart As System.Windows.Forms.PictureBox
    Friend WithEvents lnkRestart As System.Windows.Forms.LinkLabel
    Friend WithEvents picPause As System.Windows.Forms.PictureBox
    Friend WithEvents lnkPause As System.Windows.Forms.LinkLabel
    Friend WithEvents picStart As System.Windows.Forms.PictureBox
    Friend WithEvents lnkStart As System.Windows.Forms.LinkLabel
    Friend WithEvents picStatus As System.Windows.Forms.PictureBox
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents lblStartupMode As System.Windows.Forms.Label
    Friend WithEvents lblStartupModeTitle As System.Windows.Forms.Label
    Friend WithEvents lblServiceLogon As System.Windows.Forms.Label
    Friend WithEvents lblServiceLogonTitle As System.Windows.Forms.Label
End Class
