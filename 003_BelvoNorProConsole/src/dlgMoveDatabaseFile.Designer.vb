<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class dlgMoveDatabaseFile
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(dlgMoveDatabaseFile))
        Me.btnMoveFile = New System.Windows.Forms.Button
        Me.btnCancel = New System.Windows.Forms.Button
        Me.grpMoveFileSettings = New System.Windows.Forms.GroupBox
        Me.btnBrowse = New System.Windows.Forms.Button
        Me.lblNewLocation = New System.Windows.Forms.Label
        Me.lblCurrentLocation = New System.Windows.Forms.Label
        Me.txtNewLocation = New System.Windows.Forms.TextBox
        Me.txtCurrentLocation = New System.Windows.Forms.TextBox
        Me.grpMoveFileSettings.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnMoveFile
        '
        Me.btnMoveFile.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnMoveFile.Location = New System.Drawing.Point(3, 84)
        Me.btnMoveFile.Name = "btnMoveFile"
        Me.btnMoveFile.Size = New System.Drawing.Size(75, 23)
        Me.btnMoveFile.TabIndex = 0
        Me.btnMoveFile.Text = "Move File"
        Me.btnMoveFile.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(316, 84)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 1
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'grpMoveFileSettings
        '
        Me.grpMoveFileSettings.Controls.Add(Me.btnBrowse)
        Me.grpMoveFileSettings.Controls.Add(Me.lblNewLocation)
        Me.grpMoveFileSettings.Controls.Add(Me.lblCurrentLocation)
        Me.grpMoveFileSettings.Controls.Add(Me.txtNewLocation)
        Me.grpMoveFileSettings.Controls.Add(Me.txtCurrentLocation)
        Me.grpMoveFileSettings.Dock = System.Windows.Forms.DockStyle.Top
        Me.grpMoveFileSettings.Location = New System.Drawing.Point(3, 3)
        Me.grpMoveFileSettings.Name = "grpMoveFileSettings"
        Me.grpMoveFileSettings.Size = New System.Drawing.Size(388, 77)
        Me.grpMoveFileSettings.TabIndex = 2
        Me.grpMoveFileSettings.TabStop = False
        Me.grpMoveFileSettings.Text = "Move Database File Settings"
        '
        'btnBrowse
        '
        Me.btnBrowse.Image = CType(resources.GetObject("btnBrowse.Image"), System.Drawing.Image)
        Me.btnBrowse.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnBrowse.Location = New System.Drawing.Point(318, 44)
        Me.btnBrowse.Name = "btnBrowse"
        Me.btnBrowse.Size = New System.Drawing.Size(65, 21)
        Me.btnBrowse.TabIndex = 4
        Me.btnBrowse.Text = "Browse"
        Me.btnBrowse.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnBrowse.UseVisualStyleBackColor = True
        '
        'lblNewLocation
        '
        Me.lblNewLocation.AutoSize = True
        Me.lblNewLocation.Location = New System.Drawing.Point(6, 47)
        Me.lblNewLocation.Name = "lblNewLocation"
        Me.lblNewLocation.Size = New System.Drawing.Size(113, 13)
        Me.lblNewLocation.TabIndex = 3
        Me.lblNewLocation.Text = "Move to new location:"
        '
        'lblCurrentLocation
        '
        Me.lblCurrentLocation.AutoSize = True
        Me.lblCurrentLocation.Location = New System.Drawing.Point(6, 23)
        Me.lblCurrentLocation.Name = "lblCurrentLocation"
        Me.lblCurrentLocation.Size = New System.Drawing.Size(105, 13)
        Me.lblCurrentLocation.TabIndex = 2
        Me.lblCurrentLocation.Text = "Current file location:"
        '
        'txtNewLocation
        '
        Me.txtNewLocation.Location = New System.Drawing.Point(125, 44)
        Me.txtNewLocation.Name = "txtNewLocation"
        Me.txtNewLocation.Size = New System.Drawing.Size(187, 21)
        Me.txtNewLocation.TabIndex = 1
        '
        'txtCurrentLocation
        '
        Me.txtCurrentLocation.Location = New System.Drawing.Point(125, 20)
        Me.txtCurrentLocation.Name = "txtCurrentLocation"
        Me.txtCurrentLocation.ReadOnly = True
        Me.txtCurrentLocation.Size = New System.Drawing.Size(258, 21)
        Me.txtCurrentLocation.TabIndex = 0
        '
        'dlgMoveDatabaseFile
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.AliceBlue
        Me.CancelButton = Me.btnCancel
        Me.ControlBox = False
        Me.Controls.Add(Me.grpMoveFileSettings)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnMoveFile)
        Me.DoubleBuffered = True
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "dlgMoveDatabaseFile"
        Me.Padding = New System.Windows.Forms.Padding(3)
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Move Database File"
        Me.ClientSize = New System.Drawing.Size(394, 110)
        Me.grpMoveFileSettings.ResumeLayout(False)
        Me.grpMoveFileSettings.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents btnMoveFile As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents grpMoveFileSettings As System.Windows.Forms.GroupBox
    Friend WithEvents lblNewLocation As System.Windows.Forms.Label
    Friend WithEvents lblCurrentLocation As System.Windows.Forms.Label
    Friend WithEvents txtNewLocation As System.Windows.Forms.TextBox
    Friend WithEvents txtCurrentLocation As System.Windows.Forms.TextBox
    Friend WithEvents btnBrowse As System.Windows.Forms.Button
End Class
