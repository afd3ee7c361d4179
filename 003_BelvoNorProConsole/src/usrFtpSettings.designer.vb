<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class usrFtpSettings
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(usrFtpSettings))
        Me.grpFtpLocations = New System.Windows.Forms.GroupBox
        Me.btnNewFtp = New System.Windows.Forms.Button
        Me.btnDeleteFtp = New System.Windows.Forms.Button
        Me.lstFtpLocations = New System.Windows.Forms.ListBox
        Me.grpFtpDetails = New System.Windows.Forms.GroupBox
        Me.txtFtpLocationName = New System.Windows.Forms.TextBox
        Me.lblFtpLocationName = New System.Windows.Forms.Label
        Me.grpFtpSettings = New System.Windows.Forms.GroupBox
        Me.btnSaveFtp = New System.Windows.Forms.Button
        Me.lblUploadFolder = New System.Windows.Forms.Label
        Me.lblFtpPassword = New System.Windows.Forms.Label
        Me.txtUploadFolder = New System.Windows.Forms.TextBox
        Me.txtFtpPassword = New System.Windows.Forms.TextBox
        Me.txtFtpUserName = New System.Windows.Forms.TextBox
        Me.lblFtpUserName = New System.Windows.Forms.Label
        Me.txtFtpServer = New System.Windows.Forms.TextBox
        Me.lblFtpServer = New System.Windows.Forms.Label
        Me.grpFtpTest = New System.Windows.Forms.GroupBox
        Me.btnTestFtp = New System.Windows.Forms.Button
        Me.btnTestFileUploadBrowse = New System.Windows.Forms.Button
        Me.txtTextFileUpload = New System.Windows.Forms.TextBox
        Me.lblTestFileUpload = New System.Windows.Forms.Label
        Me.grpFtpLocations.SuspendLayout()
        Me.grpFtpDetails.SuspendLayout()
        Me.grpFtpSettings.SuspendLayout()
        Me.grpFtpTest.SuspendLayout()
        Me.SuspendLayout()
        '
        'grpFtpLocations
        '
        Me.grpFtpLocations.Controls.Add(Me.btnNewFtp)
        Me.grpFtpLocations.Controls.Add(Me.btnDeleteFtp)
        Me.grpFtpLocations.Controls.Add(Me.lstFtpLocations)
        Me.grpFtpLocations.Dock = System.Windows.Forms.DockStyle.Top
        Me.grpFtpLocations.Location = New System.Drawing.Point(5, 5)
        Me.grpFtpLocations.Name = "grpFtpLocations"
        Me.grpFtpLocations.Size = New System.Drawing.Size(390, 110)
        Me.grpFtpLocations.TabIndex = 0
        Me.grpFtpLocations.TabStop = False
        Me.grpFtpLocations.Text = "FTP Locations"
        '
        'btnNewFtp
        '
        Me.btnNewFtp.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnNewFtp.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnNewFtp.Location = New System.Drawing.Point(321, 20)
        Me.btnNewFtp.Name = "btnNewFtp"
        Me.btnNewFtp.Size = New System.Drawing.Size(62, 21)
        Me.btnNewFtp.TabIndex = 1
        Me.btnNewFtp.Text = "New"
        Me.btnNewFtp.UseVisualStyleBackColor = True
        '
        'btnDeleteFtp
        '
        Me.btnDeleteFtp.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnDeleteFtp.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnDeleteFtp.Location = New System.Drawing.Point(321, 47)
        Me.btnDeleteFtp.Name = "btnDeleteFtp"
        Me.btnDeleteFtp.Size = New System.Drawing.Size(62, 21)
        Me.btnDeleteFtp.TabIndex = 2
        Me.btnDeleteFtp.Text = "Delete"
        Me.btnDeleteFtp.UseVisualStyleBackColor = True
        '
        'lstFtpLocations
        '
        Me.lstFtpLocations.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lstFtpLocations.FormattingEnabled = True
        Me.lstFtpLocations.Location = New System.Drawing.Point(6, 20)
        Me.lstFtpLocations.Name = "lstFtpLocations"
        Me.lstFtpLocations.ScrollAlwaysVisible = True
        Me.lstFtpLocations.Size = New System.Drawing.Size(309, 82)
        Me.lstFtpLocations.TabIndex = 0
        '
        'grpFtpDetails
        '
        Me.grpFtpDetails.Controls.Add(Me.txtFtpLocationName)
        Me.grpFtpDetails.Controls.Add(Me.lblFtpLocationName)
        Me.grpFtpDetails.Dock = System.Windows.Forms.DockStyle.Top
        Me.grpFtpDetails.Location = New System.Drawing.Point(5, 115)
        Me.grpFtpDetails.Name = "grpFtpDetails"
        Me.grpFtpDetails.Size = New System.Drawing.Size(390, 44)
        Me.grpFtpDetails.TabIndex = 1
        Me.grpFtpDetails.TabStop = False
        Me.grpFtpDetails.Text = "FTP Location Details"
        '
        'txtFtpLocationName
        '
        Me.txtFtpLocationName.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtFtpLocationName.Location = New System.Drawing.Point(109, 16)
        Me.txtFtpLocationName.Name = "txtFtpLocationName"
        Me.txtFtpLocationName.Size = New System.Drawing.Size(275, 21)
        Me.txtFtpLocationName.TabIndex = 1
        '
        'lblFtpLocationName
        '
        Me.lblFtpLocationName.AutoSize = True
        Me.lblFtpLocationName.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFtpLocationName.Location = New System.Drawing.Point(6, 20)
        Me.lblFtpLocationName.Name = "lblFtpLocationName"
        Me.lblFtpLocationName.Size = New System.Drawing.Size(72, 13)
        Me.lblFtpLocationName.TabIndex = 0
        Me.lblFtpLocationName.Text = "FTP Location:"
        '
        'grpFtpSettings
        '
        Me.grpFtpSettings.Controls.Add(Me.btnSaveFtp)
        Me.grpFtpSettings.Controls.Add(Me.lblUploadFolder)
        Me.grpFtpSettings.Controls.Add(Me.lblFtpPassword)
        Me.grpFtpSettings.Controls.Add(Me.txtUploadFolder)
        Me.grpFtpSettings.Controls.Add(Me.txtFtpPassword)
        Me.grpFtpSettings.Controls.Add(Me.txtFtpUserName)
        Me.grpFtpSettings.Controls.Add(Me.lblFtpUserName)
        Me.grpFtpSettings.Controls.Add(Me.txtFtpServer)
        Me.grpFtpSettings.Controls.Add(Me.lblFtpServer)
        Me.grpFtpSettings.Dock = System.Windows.Forms.DockStyle.Top
        Me.grpFtpSettings.Location = New System.Drawing.Point(5, 159)
        Me.grpFtpSettings.Name = "grpFtpSettings"
        Me.grpFtpSettings.Size = New System.Drawing.Size(390, 146)
        Me.grpFtpSettings.TabIndex = 2
        Me.grpFtpSettings.TabStop = False
        Me.grpFtpSettings.Text = "FTP Settings"
        '
        'btnSaveFtp
        '
        Me.btnSaveFtp.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnSaveFtp.Location = New System.Drawing.Point(6, 117)
        Me.btnSaveFtp.Name = "btnSaveFtp"
        Me.btnSaveFtp.Size = New System.Drawing.Size(132, 23)
        Me.btnSaveFtp.TabIndex = 8
        Me.btnSaveFtp.Text = "Save FTP Settings"
        Me.btnSaveFtp.UseVisualStyleBackColor = True
        '
        'lblUploadFolder
        '
        Me.lblUploadFolder.AutoSize = True
        Me.lblUploadFolder.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblUploadFolder.Location = New System.Drawing.Point(11, 95)
        Me.lblUploadFolder.Name = "lblUploadFolder"
        Me.lblUploadFolder.Size = New System.Drawing.Size(75, 13)
        Me.lblUploadFolder.TabIndex = 6
        Me.lblUploadFolder.Text = "Upload folder:"
        '
        'lblFtpPassword
        '
        Me.lblFtpPassword.AutoSize = True
        Me.lblFtpPassword.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFtpPassword.Location = New System.Drawing.Point(11, 71)
        Me.lblFtpPassword.Name = "lblFtpPassword"
        Me.lblFtpPassword.Size = New System.Drawing.Size(57, 13)
        Me.lblFtpPassword.TabIndex = 4
        Me.lblFtpPassword.Text = "Password:"
        '
        'txtUploadFolder
        '
        Me.txtUploadFolder.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtUploadFolder.Location = New System.Drawing.Point(109, 92)
        Me.txtUploadFolder.Name = "txtUploadFolder"
        Me.txtUploadFolder.Size = New System.Drawing.Size(274, 21)
        Me.txtUploadFolder.TabIndex = 7
        '
        'txtFtpPassword
        '
        Me.txtFtpPassword.Location = New System.Drawing.Point(109, 68)
        Me.txtFtpPassword.Name = "txtFtpPassword"
        Me.txtFtpPassword.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtFtpPassword.Size = New System.Drawing.Size(186, 21)
        Me.txtFtpPassword.TabIndex = 5
        '
        'txtFtpUserName
        '
        Me.txtFtpUserName.Location = New System.Drawing.Point(109, 44)
        Me.txtFtpUserName.Name = "txtFtpUserName"
        Me.txtFtpUserName.Size = New System.Drawing.Size(186, 21)
        Me.txtFtpUserName.TabIndex = 3
        '
        'lblFtpUserName
        '
        Me.lblFtpUserName.AutoSize = True
        Me.lblFtpUserName.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFtpUserName.Location = New System.Drawing.Point(11, 47)
        Me.lblFtpUserName.Name = "lblFtpUserName"
        Me.lblFtpUserName.Size = New System.Drawing.Size(59, 13)
        Me.lblFtpUserName.TabIndex = 2
        Me.lblFtpUserName.Text = "Username:"
        '
        'txtFtpServer
        '
        Me.txtFtpServer.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtFtpServer.Location = New System.Drawing.Point(109, 20)
        Me.txtFtpServer.Name = "txtFtpServer"
        Me.txtFtpServer.Size = New System.Drawing.Size(275, 21)
        Me.txtFtpServer.TabIndex = 1
        '
        'lblFtpServer
        '
        Me.lblFtpServer.AutoSize = True
        Me.lblFtpServer.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFtpServer.Location = New System.Drawing.Point(11, 23)
        Me.lblFtpServer.Name = "lblFtpServer"
        Me.lblFtpServer.Size = New System.Drawing.Size(63, 13)
        Me.lblFtpServer.TabIndex = 0
        Me.lblFtpServer.Text = "FTP server:"
        '
        'grpFtpTest
        '
        Me.grpFtpTest.Controls.Add(Me.btnTestFtp)
        Me.grpFtpTest.Controls.Add(Me.btnTestFileUploadBrowse)
        Me.grpFtpTest.Controls.Add(Me.txtTextFileUpload)
        Me.grpFtpTest.Controls.Add(Me.lblTestFileUpload)
        Me.grpFtpTest.Dock = System.Windows.Forms.DockStyle.Top
        Me.grpFtpTest.Location = New System.Drawing.Point(5, 305)
        Me.grpFtpTest.Name = "grpFtpTest"
        Me.grpFtpTest.Size = New System.Drawing.Size(390, 75)
        Me.grpFtpTest.TabIndex = 3
        Me.grpFtpTest.TabStop = False
        Me.grpFtpTest.Text = "FTP Settings Test"
        '
        'btnTestFtp
        '
        Me.btnTestFtp.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnTestFtp.Location = New System.Drawing.Point(6, 46)
        Me.btnTestFtp.Name = "btnTestFtp"
        Me.btnTestFtp.Size = New System.Drawing.Size(132, 23)
        Me.btnTestFtp.TabIndex = 3
        Me.btnTestFtp.Text = "Test FTP Settings"
        Me.btnTestFtp.UseVisualStyleBackColor = True
        '
        'btnTestFileUploadBrowse
        '
        Me.btnTestFileUploadBrowse.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnTestFileUploadBrowse.Image = CType(resources.GetObject("btnTestFileUploadBrowse.Image"), System.Drawing.Image)
        Me.btnTestFileUploadBrowse.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnTestFileUploadBrowse.Location = New System.Drawing.Point(317, 20)
        Me.btnTestFileUploadBrowse.Name = "btnTestFileUploadBrowse"
        Me.btnTestFileUploadBrowse.Size = New System.Drawing.Size(67, 21)
        Me.btnTestFileUploadBrowse.TabIndex = 2
        Me.btnTestFileUploadBrowse.Text = "Browse"
        Me.btnTestFileUploadBrowse.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnTestFileUploadBrowse.UseVisualStyleBackColor = True
        '
        'txtTextFileUpload
        '
        Me.txtTextFileUpload.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtTextFileUpload.Location = New System.Drawing.Point(109, 20)
        Me.txtTextFileUpload.Name = "txtTextFileUpload"
        Me.txtTextFileUpload.Size = New System.Drawing.Size(202, 21)
        Me.txtTextFileUpload.TabIndex = 1
        '
        'lblTestFileUpload
        '
        Me.lblTestFileUpload.AutoSize = True
        Me.lblTestFileUpload.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTestFileUpload.Location = New System.Drawing.Point(6, 23)
        Me.lblTestFileUpload.Name = "lblTestFileUpload"
        Me.lblTestFileUpload.Size = New System.Drawing.Size(97, 13)
        Me.lblTestFileUpload.TabIndex = 0
        Me.lblTestFileUpload.Text = "Test file to upload:"
        '
        'usrFtpSettings
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.Controls.Add(Me.grpFtpTest)
        Me.Controls.Add(Me.grpFtpSettings)
        Me.Controls.Add(Me.grpFtpDetails)
        Me.Controls.Add(Me.grpFtpLocations)
        Me.DoubleBuffered = True
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Name = "usrFtpSettings"
        Me.Padding = New System.Windows.Forms.Padding(5)
        Me.Size = New System.Drawing.Size(400, 386)
        Me.grpFtpLocations.ResumeLayout(False)
        Me.grpFtpDetails.ResumeLayout(False)
        Me.grpFtpDetails.PerformLayout()
        Me.grpFtpSettings.ResumeLayout(False)
        Me.grpFtpSettings.PerformLayout()
        Me.grpFtpTest.ResumeLayout(False)
        Me.grpFtpTest.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents grpFtpLocations As System.Windows.Forms.GroupBox
    Friend WithEvents btnNewFtp As System.Windows.Forms.Button
    Friend WithEvents btnDeleteFtp As System.Windows.Forms.Button
    Friend WithEvents lstFtpLocations As System.Windows.Forms.ListBox
    Friend WithEvents grpFtpDetails As System.Windows.Forms.GroupBox
    Friend WithEvents txtFtpLocationName As System.Windows.Forms.TextBox
    Friend WithEvents lblFtpLocationName As System.Windows.Forms.Label
    Friend WithEvents grpFtpSettings As System.Windows.Forms.GroupBox
    Friend WithEvents lblUploadFolder As System.Windows.Forms.Label
    Friend WithEvents lblFtpPassword As System.Windows.Forms.Label
    Friend WithEvents txtUploadFolder As System.Windows.Forms.TextBox
    Friend WithEvents txtFtpPassword As System.Windows.Forms.TextBox
    Friend WithEvents txtFtpUserName As System.Windows.Forms.TextBox
    Friend WithEvents lblFtpUserName As System.Windows.Forms.Label
    Friend WithEvents txtFtpServer As System.Windows.Forms.TextBox
    Friend WithEvents lblFtpServer As System.Windows.Forms.Label
    Friend WithEvents grpFtpTest As System.Windows.Forms.GroupBox
    Friend WithEvents btnTestFileUploadBrowse As System.Windows.Forms.Button
    Friend WithEvents txtTextFileUpload As System.Windows.Forms.TextBox
    Friend WithEvents lblTestFileUpload As System.Windows.Forms.Label
    Friend WithEvents btnTestFtp As System.Windows.Forms.Button
    Friend WithEvents btnSaveFtp As System.Windows.Forms.Button

End Class
