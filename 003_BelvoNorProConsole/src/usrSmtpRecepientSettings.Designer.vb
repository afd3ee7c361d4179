<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class usrSmtpRecepientSettings
	Inherits System.Windows.Forms.UserControl
	
	''' <summary>
	''' Designer variable used to keep track of non-visual components.
	''' </summary>
	Private components As System.ComponentModel.IContainer
	
	''' <summary>
	''' Disposes resources used by the control.
	''' </summary>
	''' <param name="disposing">true if managed resources should be disposed; otherwise, false.</param>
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
	
	''' <summary>
	''' This method is required for Windows Forms designer support.
	''' Do not change the method contents inside the source code editor. The Forms designer might
	''' not be able to load this method if it was changed manually.
	''' </summary>
	<System.Diagnostics.DebuggerStepThrough()> _
	Private Sub InitializeComponent()
        Me.grpRecipients = New System.Windows.Forms.GroupBox()
        Me.lstRecipients = New System.Windows.Forms.ListView()
        Me.clmStatus = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.clmRecipientName = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.clmRecipientAddr = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.txtRecipientName = New System.Windows.Forms.TextBox()
        Me.lblRecipientName = New System.Windows.Forms.Label()
        Me.btnRemoveRecipient = New System.Windows.Forms.Button()
        Me.btnAddRecipient = New System.Windows.Forms.Button()
        Me.txtRecipientEmail = New System.Windows.Forms.TextBox()
        Me.lblRecipientEmail = New System.Windows.Forms.Label()
        Me.grpSmtpGroupSelection = New System.Windows.Forms.GroupBox()
        Me.btnNewSmtpGroup = New System.Windows.Forms.Button()
        Me.btnDeleteSmtpGroup = New System.Windows.Forms.Button()
        Me.lstSmtpGroup = New System.Windows.Forms.ListBox()
        Me.grpSmtpGroupDetails = New System.Windows.Forms.GroupBox()
        Me.txtSmtpGroupName = New System.Windows.Forms.TextBox()
        Me.lblSmtpGroupName = New System.Windows.Forms.Label()
        Me.grpRecipients.SuspendLayout()
        Me.grpSmtpGroupSelection.SuspendLayout()
        Me.grpSmtpGroupDetails.SuspendLayout()
        Me.SuspendLayout()
        '
        'grpRecipients
        '
        Me.grpRecipients.Controls.Add(Me.lstRecipients)
        Me.grpRecipients.Controls.Add(Me.txtRecipientName)
        Me.grpRecipients.Controls.Add(Me.lblRecipientName)
        Me.grpRecipients.Controls.Add(Me.btnRemoveRecipient)
        Me.grpRecipients.Controls.Add(Me.btnAddRecipient)
        Me.grpRecipients.Controls.Add(Me.txtRecipientEmail)
        Me.grpRecipients.Controls.Add(Me.lblRecipientEmail)
        Me.grpRecipients.Dock = System.Windows.Forms.DockStyle.Top
        Me.grpRecipients.Location = New System.Drawing.Point(5, 156)
        Me.grpRecipients.Name = "grpRecipients"
        Me.grpRecipients.Size = New System.Drawing.Size(390, 174)
        Me.grpRecipients.TabIndex = 2
        Me.grpRecipients.TabStop = false
        Me.grpRecipients.Text = "SMTP Group Members"
        '
        'lstRecipients
        '
        Me.lstRecipients.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top  _
                    Or System.Windows.Forms.AnchorStyles.Left)  _
                    Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
        Me.lstRecipients.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.clmStatus, Me.clmRecipientName, Me.clmRecipientAddr})
        Me.lstRecipients.FullRowSelect = true
        Me.lstRecipients.GridLines = true
        Me.lstRecipients.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.None
        Me.lstRecipients.Location = New System.Drawing.Point(6, 68)
        Me.lstRecipients.Name = "lstRecipients"
        Me.lstRecipients.Size = New System.Drawing.Size(306, 98)
        Me.lstRecipients.TabIndex = 6
        Me.lstRecipients.UseCompatibleStateImageBehavior = false
        Me.lstRecipients.View = System.Windows.Forms.View.Details
        '
        'clmStatus
        '
        Me.clmStatus.Width = 0
        '
        'clmRecipientName
        '
        Me.clmRecipientName.Text = "Recipient Name"
        '
        'clmRecipientAddr
        '
        Me.clmRecipientAddr.Text = "Recipient Address"
        '
        'txtRecipientName
        '
        Me.txtRecipientName.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top  _
                    Or System.Windows.Forms.AnchorStyles.Left)  _
                    Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
        Me.txtRecipientName.Location = New System.Drawing.Point(110, 17)
        Me.txtRecipientName.Name = "txtRecipientName"
        Me.txtRecipientName.Size = New System.Drawing.Size(202, 21)
        Me.txtRecipientName.TabIndex = 1
        '
        'lblRecipientName
        '
        Me.lblRecipientName.AutoSize = true
        Me.lblRecipientName.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177,Byte))
        Me.lblRecipientName.Location = New System.Drawing.Point(6, 20)
        Me.lblRecipientName.Name = "lblRecipientName"
        Me.lblRecipientName.Size = New System.Drawing.Size(84, 13)
        Me.lblRecipientName.TabIndex = 0
        Me.lblRecipientName.Text = "Recipient name:"
        '
        'btnRemoveRecipient
        '
        Me.btnRemoveRecipient.Anchor = CType((System.Windows.Forms.AnchorStyles.Top  _
                    Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
        Me.btnRemoveRecipient.Location = New System.Drawing.Point(318, 68)
        Me.btnRemoveRecipient.Name = "btnRemoveRecipient"
        Me.btnRemoveRecipient.Size = New System.Drawing.Size(66, 21)
        Me.btnRemoveRecipient.TabIndex = 5
        Me.btnRemoveRecipient.Text = "Remove"
        Me.btnRemoveRecipient.UseVisualStyleBackColor = true
        '
        'btnAddRecipient
        '
        Me.btnAddRecipient.Anchor = CType((System.Windows.Forms.AnchorStyles.Top  _
                    Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
        Me.btnAddRecipient.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnAddRecipient.Location = New System.Drawing.Point(318, 41)
        Me.btnAddRecipient.Name = "btnAddRecipient"
        Me.btnAddRecipient.Size = New System.Drawing.Size(66, 21)
        Me.btnAddRecipient.TabIndex = 4
        Me.btnAddRecipient.Text = "Add"
        Me.btnAddRecipient.UseVisualStyleBackColor = true
        '
        'txtRecipientEmail
        '
        Me.txtRecipientEmail.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top  _
                    Or System.Windows.Forms.AnchorStyles.Left)  _
                    Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
        Me.txtRecipientEmail.Location = New System.Drawing.Point(110, 41)
        Me.txtRecipientEmail.Name = "txtRecipientEmail"
        Me.txtRecipientEmail.Size = New System.Drawing.Size(202, 21)
        Me.txtRecipientEmail.TabIndex = 3
        '
        'lblRecipientEmail
        '
        Me.lblRecipientEmail.AutoSize = true
        Me.lblRecipientEmail.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177,Byte))
        Me.lblRecipientEmail.Location = New System.Drawing.Point(6, 45)
        Me.lblRecipientEmail.Name = "lblRecipientEmail"
        Me.lblRecipientEmail.Size = New System.Drawing.Size(80, 13)
        Me.lblRecipientEmail.TabIndex = 2
        Me.lblRecipientEmail.Text = "E-mail address:"
        '
        'grpSmtpGroupSelection
        '
        Me.grpSmtpGroupSelection.Controls.Add(Me.btnNewSmtpGroup)
        Me.grpSmtpGroupSelection.Controls.Add(Me.btnDeleteSmtpGroup)
        Me.grpSmtpGroupSelection.Controls.Add(Me.lstSmtpGroup)
        Me.grpSmtpGroupSelection.Dock = System.Windows.Forms.DockStyle.Top
        Me.grpSmtpGroupSelection.Location = New System.Drawing.Point(5, 5)
        Me.grpSmtpGroupSelection.Name = "grpSmtpGroupSelection"
        Me.grpSmtpGroupSelection.Size = New System.Drawing.Size(390, 107)
        Me.grpSmtpGroupSelection.TabIndex = 0
        Me.grpSmtpGroupSelection.TabStop = false
        Me.grpSmtpGroupSelection.Text = "SMTP Groups"
        '
        'btnNewSmtpGroup
        '
        Me.btnNewSmtpGroup.Anchor = CType((System.Windows.Forms.AnchorStyles.Top  _
                    Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
        Me.btnNewSmtpGroup.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnNewSmtpGroup.Location = New System.Drawing.Point(318, 16)
        Me.btnNewSmtpGroup.Name = "btnNewSmtpGroup"
        Me.btnNewSmtpGroup.Size = New System.Drawing.Size(66, 21)
        Me.btnNewSmtpGroup.TabIndex = 1
        Me.btnNewSmtpGroup.Text = "New"
        Me.btnNewSmtpGroup.UseVisualStyleBackColor = true
        '
        'btnDeleteSmtpGroup
        '
        Me.btnDeleteSmtpGroup.Anchor = CType((System.Windows.Forms.AnchorStyles.Top  _
                    Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
        Me.btnDeleteSmtpGroup.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnDeleteSmtpGroup.Location = New System.Drawing.Point(318, 43)
        Me.btnDeleteSmtpGroup.Name = "btnDeleteSmtpGroup"
        Me.btnDeleteSmtpGroup.Size = New System.Drawing.Size(66, 21)
        Me.btnDeleteSmtpGroup.TabIndex = 2
        Me.btnDeleteSmtpGroup.Text = "Delete"
        Me.btnDeleteSmtpGroup.UseVisualStyleBackColor = true
        '
        'lstSmtpGroup
        '
        Me.lstSmtpGroup.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top  _
                    Or System.Windows.Forms.AnchorStyles.Left)  _
                    Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
        Me.lstSmtpGroup.FormattingEnabled = true
        Me.lstSmtpGroup.Location = New System.Drawing.Point(3, 17)
        Me.lstSmtpGroup.Name = "lstSmtpGroup"
        Me.lstSmtpGroup.ScrollAlwaysVisible = true
        Me.lstSmtpGroup.Size = New System.Drawing.Size(309, 82)
        Me.lstSmtpGroup.TabIndex = 0
        '
        'grpSmtpGroupDetails
        '
        Me.grpSmtpGroupDetails.Controls.Add(Me.txtSmtpGroupName)
        Me.grpSmtpGroupDetails.Controls.Add(Me.lblSmtpGroupName)
        Me.grpSmtpGroupDetails.Dock = System.Windows.Forms.DockStyle.Top
        Me.grpSmtpGroupDetails.Location = New System.Drawing.Point(5, 112)
        Me.grpSmtpGroupDetails.Name = "grpSmtpGroupDetails"
        Me.grpSmtpGroupDetails.Size = New System.Drawing.Size(390, 44)
        Me.grpSmtpGroupDetails.TabIndex = 1
        Me.grpSmtpGroupDetails.TabStop = false
        Me.grpSmtpGroupDetails.Text = "SMTP Group Details"
        '
        'txtSmtpGroupName
        '
        Me.txtSmtpGroupName.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top  _
                    Or System.Windows.Forms.AnchorStyles.Left)  _
                    Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
        Me.txtSmtpGroupName.BackColor = System.Drawing.SystemColors.Window
        Me.txtSmtpGroupName.Location = New System.Drawing.Point(110, 16)
        Me.txtSmtpGroupName.Name = "txtSmtpGroupName"
        Me.txtSmtpGroupName.Size = New System.Drawing.Size(274, 21)
        Me.txtSmtpGroupName.TabIndex = 1
        '
        'lblSmtpGroupName
        '
        Me.lblSmtpGroupName.AutoSize = true
        Me.lblSmtpGroupName.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177,Byte))
        Me.lblSmtpGroupName.Location = New System.Drawing.Point(6, 20)
        Me.lblSmtpGroupName.Name = "lblSmtpGroupName"
        Me.lblSmtpGroupName.Size = New System.Drawing.Size(68, 13)
        Me.lblSmtpGroupName.TabIndex = 0
        Me.lblSmtpGroupName.Text = "SMTP group:"
        '
        'usrSmtpRecepientSettings
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6!, 13!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.Controls.Add(Me.grpRecipients)
        Me.Controls.Add(Me.grpSmtpGroupDetails)
        Me.Controls.Add(Me.grpSmtpGroupSelection)
        Me.DoubleBuffered = true
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.Name = "usrSmtpRecepientSettings"
        Me.Padding = New System.Windows.Forms.Padding(5)
        Me.Size = New System.Drawing.Size(400, 336)
        Me.grpRecipients.ResumeLayout(false)
        Me.grpRecipients.PerformLayout
        Me.grpSmtpGroupSelection.ResumeLayout(false)
        Me.grpSmtpGroupDetails.ResumeLayout(false)
        Me.grpSmtpGroupDetails.PerformLayout
        Me.ResumeLayout(false)

End Sub
	Friend WithEvents grpRecipients As System.Windows.Forms.GroupBox
	Friend WithEvents lstRecipients As System.Windows.Forms.ListView
	Friend WithEvents clmRecipientName As System.Windows.Forms.ColumnHeader
	Friend WithEvents clmRecipientAddr As System.Windows.Forms.ColumnHeader
	Friend WithEvents txtRecipientName As System.Windows.Forms.TextBox
	Friend WithEvents lblRecipientName As System.Windows.Forms.Label
	Friend WithEvents btnRemoveRecipient As System.Windows.Forms.Button
	Friend WithEvents btnAddRecipient As System.Windows.Forms.Button
	Friend WithEvents txtRecipientEmail As System.Windows.Forms.TextBox
	Friend WithEvents lblRecipientEmail As System.Windows.Forms.Label
	Friend WithEvents grpSmtpGroupSelection As System.Windows.Forms.GroupBox
	Friend WithEvents btnNewSmtpGroup As System.Windows.Forms.Button
	Friend WithEvents btnDeleteSmtpGroup As System.Windows.Forms.Button
	Friend WithEvents lstSmtpGroup As System.Windows.Forms.ListBox
	Friend WithEvents grpSmtpGroupDetails As System.Windows.Forms.GroupBox
	Friend WithEvents txtSmtpGroupName As System.Windows.Forms.TextBox
	Friend WithEvents lblSmtpGroupName As System.Windows.Forms.Label
	Friend WithEvents clmStatus As System.Windows.Forms.ColumnHeader
End Class
