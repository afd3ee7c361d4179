Partial Class frmAlert
    Inherits System.Windows.Forms.Form

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents grpAlert As System.Windows.Forms.GroupBox
    Friend WithEvents txtDescription As System.Windows.Forms.TextBox
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents lblAlertStartedTitle As System.Windows.Forms.Label
    Friend WithEvents lblCategoryTitle As System.Windows.Forms.Label
    Friend WithEvents lblObjectNameTitle As System.Windows.Forms.Label
    Friend WithEvents lblDescriptionTitle As System.Windows.Forms.Label
    Friend WithEvents btnFix As System.Windows.Forms.Button
    Friend WithEvents btnDismiss As System.Windows.Forms.Button
    Friend WithEvents lblObjectName As System.Windows.Forms.TextBox
    Friend WithEvents lblCategory As System.Windows.Forms.TextBox
    Friend WithEvents lblAlertStarted As System.Windows.Forms.TextBox

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmAlert))
        Me.grpAlert = New System.Windows.Forms.GroupBox
        Me.lblAlertStarted = New System.Windows.Forms.TextBox
        Me.lblDescriptionTitle = New System.Windows.Forms.Label
        Me.lblObjectNameTitle = New System.Windows.Forms.Label
        Me.lblCategoryTitle = New System.Windows.Forms.Label
        Me.lblAlertStartedTitle = New System.Windows.Forms.Label
        Me.txtDescription = New System.Windows.Forms.TextBox
        Me.lblObjectName = New System.Windows.Forms.TextBox
        Me.lblCategory = New System.Windows.Forms.TextBox
        Me.btnCancel = New System.Windows.Forms.Button
        Me.btnFix = New System.Windows.Forms.Button
        Me.btnDismiss = New System.Windows.Forms.Button
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.grpAlert.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'grpAlert
        '
        Me.grpAlert.Controls.Add(Me.lblAlertStarted)
        Me.grpAlert.Controls.Add(Me.lblDescriptionTitle)
        Me.grpAlert.Controls.Add(Me.lblObjectNameTitle)
        Me.grpAlert.Controls.Add(Me.lblCategoryTitle)
        Me.grpAlert.Controls.Add(Me.lblAlertStartedTitle)
        Me.grpAlert.Controls.Add(Me.txtDescription)
        Me.grpAlert.Controls.Add(Me.lblObjectName)
        Me.grpAlert.Controls.Add(Me.lblCategory)
        Me.grpAlert.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grpAlert.Location = New System.Drawing.Point(3, 3)
        Me.grpAlert.Name = "grpAlert"
        Me.grpAlert.Size = New System.Drawing.Size(245, 201)
        Me.grpAlert.TabIndex = 3
        Me.grpAlert.TabStop = False
        '
        'lblAlertStarted
        '
        Me.lblAlertStarted.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblAlertStarted.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.lblAlertStarted.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.lblAlertStarted.Location = New System.Drawing.Point(96, 15)
        Me.lblAlertStarted.Name = "lblAlertStarted"
        Me.lblAlertStarted.ReadOnly = True
        Me.lblAlertStarted.Size = New System.Drawing.Size(136, 14)
        Me.lblAlertStarted.TabIndex = 8
        '
        'lblDescriptionTitle
        '
        Me.lblDescriptionTitle.AutoSize = True
        Me.lblDescriptionTitle.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.lblDescriptionTitle.Location = New System.Drawing.Point(9, 80)
        Me.lblDescriptionTitle.Name = "lblDescriptionTitle"
        Me.lblDescriptionTitle.Size = New System.Drawing.Size(74, 13)
        Me.lblDescriptionTitle.TabIndex = 7
        Me.lblDescriptionTitle.Text = "Description:"
        Me.lblDescriptionTitle.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblObjectNameTitle
        '
        Me.lblObjectNameTitle.AutoSize = True
        Me.lblObjectNameTitle.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.lblObjectNameTitle.Location = New System.Drawing.Point(9, 56)
        Me.lblObjectNameTitle.Name = "lblObjectNameTitle"
        Me.lblObjectNameTitle.Size = New System.Drawing.Size(82, 13)
        Me.lblObjectNameTitle.TabIndex = 6
        Me.lblObjectNameTitle.Text = "Object Name:"
        Me.lblObjectNameTitle.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblCategoryTitle
        '
        Me.lblCategoryTitle.AutoSize = True
        Me.lblCategoryTitle.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.lblCategoryTitle.Location = New System.Drawing.Point(8, 36)
        Me.lblCategoryTitle.Name = "lblCategoryTitle"
        Me.lblCategoryTitle.Size = New System.Drawing.Size(62, 13)
        Me.lblCategoryTitle.TabIndex = 2
        Me.lblCategoryTitle.Text = "Category:"
        Me.lblCategoryTitle.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblAlertStartedTitle
        '
        Me.lblAlertStartedTitle.AutoSize = True
        Me.lblAlertStartedTitle.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.lblAlertStartedTitle.Location = New System.Drawing.Point(9, 16)
        Me.lblAlertStartedTitle.Name = "lblAlertStartedTitle"
        Me.lblAlertStartedTitle.Size = New System.Drawing.Size(83, 13)
        Me.lblAlertStartedTitle.TabIndex = 1
        Me.lblAlertStartedTitle.Text = "Alert started:"
        Me.lblAlertStartedTitle.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtDescription
        '
        Me.txtDescription.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtDescription.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.txtDescription.Location = New System.Drawing.Point(11, 96)
        Me.txtDescription.Multiline = True
        Me.txtDescription.Name = "txtDescription"
        Me.txtDescription.ReadOnly = True
        Me.txtDescription.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.txtDescription.Size = New System.Drawing.Size(224, 98)
        Me.txtDescription.TabIndex = 0
        '
        'lblObjectName
        '
        Me.lblObjectName.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblObjectName.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.lblObjectName.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.lblObjectName.Location = New System.Drawing.Point(96, 56)
        Me.lblObjectName.Name = "lblObjectName"
        Me.lblObjectName.ReadOnly = True
        Me.lblObjectName.Size = New System.Drawing.Size(136, 14)
        Me.lblObjectName.TabIndex = 4
        '
        'lblCategory
        '
        Me.lblCategory.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblCategory.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.lblCategory.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.lblCategory.Location = New System.Drawing.Point(96, 36)
        Me.lblCategory.Name = "lblCategory"
        Me.lblCategory.ReadOnly = True
        Me.lblCategory.Size = New System.Drawing.Size(136, 14)
        Me.lblCategory.TabIndex = 5
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.BackColor = System.Drawing.SystemColors.Control
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.btnCancel.Location = New System.Drawing.Point(0, 4)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(76, 24)
        Me.btnCancel.TabIndex = 0
        Me.btnCancel.Text = "OK"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'btnFix
        '
        Me.btnFix.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnFix.BackColor = System.Drawing.SystemColors.Control
        Me.btnFix.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.btnFix.Location = New System.Drawing.Point(80, 4)
        Me.btnFix.Name = "btnFix"
        Me.btnFix.Size = New System.Drawing.Size(76, 24)
        Me.btnFix.TabIndex = 2
        Me.btnFix.Text = "Fix"
        Me.btnFix.UseVisualStyleBackColor = True
        '
        'btnDismiss
        '
        Me.btnDismiss.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnDismiss.BackColor = System.Drawing.SystemColors.Control
        Me.btnDismiss.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.btnDismiss.Location = New System.Drawing.Point(169, 4)
        Me.btnDismiss.Name = "btnDismiss"
        Me.btnDismiss.Size = New System.Drawing.Size(76, 24)
        Me.btnDismiss.TabIndex = 1
        Me.btnDismiss.Text = "Dismiss"
        Me.btnDismiss.UseVisualStyleBackColor = True
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.btnCancel)
        Me.Panel1.Controls.Add(Me.btnDismiss)
        Me.Panel1.Controls.Add(Me.btnFix)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel1.Location = New System.Drawing.Point(3, 204)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(245, 28)
        Me.Panel1.TabIndex = 4
        '
        'frmAlert
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.BackColor = System.Drawing.Color.WhiteSmoke
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(251, 235)
        Me.ControlBox = False
        Me.Controls.Add(Me.grpAlert)
        Me.Controls.Add(Me.Panel1)
        Me.DoubleBuffered = True
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.SizableToolWindow
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmAlert"
        Me.Padding = New System.Windows.Forms.Padding(3)
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.grpAlert.ResumeLayout(False)
        Me.grpAlert.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
