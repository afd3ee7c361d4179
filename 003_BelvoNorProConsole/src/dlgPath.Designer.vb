<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class dlgPath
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(dlgPath))
        Me.lblDescriptionTitle = New System.Windows.Forms.Label
        Me.txtDescription = New System.Windows.Forms.TextBox
        Me.radManual = New System.Windows.Forms.RadioButton
        Me.txtManual = New System.Windows.Forms.TextBox
        Me.btnBrowse = New System.Windows.Forms.Button
        Me.radSelected = New System.Windows.Forms.RadioButton
        Me.grpPath = New System.Windows.Forms.GroupBox
        Me.btnTestQuery = New System.Windows.Forms.Button
        Me.lblDesc2 = New System.Windows.Forms.Label
        Me.lblDesc1 = New System.Windows.Forms.Label
        Me.txtSelectedQuery = New System.Windows.Forms.TextBox
        Me.btnOk = New System.Windows.Forms.Button
        Me.btnCancel = New System.Windows.Forms.Button
        Me.grpPath.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblDescriptionTitle
        '
        Me.lblDescriptionTitle.AutoSize = True
        Me.lblDescriptionTitle.Location = New System.Drawing.Point(6, 17)
        Me.lblDescriptionTitle.Name = "lblDescriptionTitle"
        Me.lblDescriptionTitle.Size = New System.Drawing.Size(88, 13)
        Me.lblDescriptionTitle.TabIndex = 0
        Me.lblDescriptionTitle.Text = "Path description:"
        '
        'txtDescription
        '
        Me.txtDescription.Location = New System.Drawing.Point(100, 14)
        Me.txtDescription.Name = "txtDescription"
        Me.txtDescription.Size = New System.Drawing.Size(290, 21)
        Me.txtDescription.TabIndex = 1
        '
        'radManual
        '
        Me.radManual.AutoSize = True
        Me.radManual.Checked = True
        Me.radManual.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.radManual.Location = New System.Drawing.Point(9, 43)
        Me.radManual.Name = "radManual"
        Me.radManual.Size = New System.Drawing.Size(146, 17)
        Me.radManual.TabIndex = 2
        Me.radManual.TabStop = True
        Me.radManual.Text = "Manual selected path"
        Me.radManual.UseVisualStyleBackColor = True
        '
        'txtManual
        '
        Me.txtManual.Location = New System.Drawing.Point(9, 66)
        Me.txtManual.Name = "txtManual"
        Me.txtManual.Size = New System.Drawing.Size(310, 21)
        Me.txtManual.TabIndex = 3
        '
        'btnBrowse
        '
        Me.btnBrowse.Enabled = False
        Me.btnBrowse.Image = CType(resources.GetObject("btnBrowse.Image"), System.Drawing.Image)
        Me.btnBrowse.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnBrowse.Location = New System.Drawing.Point(325, 66)
        Me.btnBrowse.Name = "btnBrowse"
        Me.btnBrowse.Size = New System.Drawing.Size(65, 21)
        Me.btnBrowse.TabIndex = 9
        Me.btnBrowse.Text = "Browse"
        Me.btnBrowse.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnBrowse.UseVisualStyleBackColor = True
        '
        'radSelected
        '
        Me.radSelected.AutoSize = True
        Me.radSelected.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.radSelected.Location = New System.Drawing.Point(9, 93)
        Me.radSelected.Name = "radSelected"
        Me.radSelected.Size = New System.Drawing.Size(139, 17)
        Me.radSelected.TabIndex = 10
        Me.radSelected.Text = "Query selected path"
        Me.radSelected.UseVisualStyleBackColor = True
        '
        'grpPath
        '
        Me.grpPath.Controls.Add(Me.btnTestQuery)
        Me.grpPath.Controls.Add(Me.lblDesc2)
        Me.grpPath.Controls.Add(Me.lblDesc1)
        Me.grpPath.Controls.Add(Me.txtSelectedQuery)
        Me.grpPath.Controls.Add(Me.lblDescriptionTitle)
        Me.grpPath.Controls.Add(Me.txtDescription)
        Me.grpPath.Controls.Add(Me.radManual)
        Me.grpPath.Controls.Add(Me.txtManual)
        Me.grpPath.Controls.Add(Me.btnBrowse)
        Me.grpPath.Controls.Add(Me.radSelected)
        Me.grpPath.Dock = System.Windows.Forms.DockStyle.Top
        Me.grpPath.Location = New System.Drawing.Point(5, 5)
        Me.grpPath.Name = "grpPath"
        Me.grpPath.Size = New System.Drawing.Size(398, 242)
        Me.grpPath.TabIndex = 20
        Me.grpPath.TabStop = False
        Me.grpPath.Text = "Path"
        '
        'btnTestQuery
        '
        Me.btnTestQuery.Location = New System.Drawing.Point(9, 213)
        Me.btnTestQuery.Name = "btnTestQuery"
        Me.btnTestQuery.Size = New System.Drawing.Size(75, 23)
        Me.btnTestQuery.TabIndex = 14
        Me.btnTestQuery.Text = "Test Query"
        Me.btnTestQuery.UseVisualStyleBackColor = True
        '
        'lblDesc2
        '
        Me.lblDesc2.ForeColor = System.Drawing.Color.Maroon
        Me.lblDesc2.Location = New System.Drawing.Point(6, 132)
        Me.lblDesc2.Name = "lblDesc2"
        Me.lblDesc2.Size = New System.Drawing.Size(384, 26)
        Me.lblDesc2.TabIndex = 13
        Me.lblDesc2.Text = "Please DO NOT use full syntax database names - ONLY table name for the query. (ex" & _
            ". SELECT TOP 1 [MyPath] FROM [MyTable])"
        '
        'lblDesc1
        '
        Me.lblDesc1.AutoSize = True
        Me.lblDesc1.Location = New System.Drawing.Point(6, 113)
        Me.lblDesc1.Name = "lblDesc1"
        Me.lblDesc1.Size = New System.Drawing.Size(384, 13)
        Me.lblDesc1.TabIndex = 12
        Me.lblDesc1.Text = "Supply a TSQL query returning a SINGLE value containing the path for backup."
        '
        'txtSelectedQuery
        '
        Me.txtSelectedQuery.Location = New System.Drawing.Point(9, 164)
        Me.txtSelectedQuery.Multiline = True
        Me.txtSelectedQuery.Name = "txtSelectedQuery"
        Me.txtSelectedQuery.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtSelectedQuery.Size = New System.Drawing.Size(381, 43)
        Me.txtSelectedQuery.TabIndex = 11
        '
        'btnOk
        '
        Me.btnOk.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnOk.Location = New System.Drawing.Point(5, 253)
        Me.btnOk.Name = "btnOk"
        Me.btnOk.Size = New System.Drawing.Size(75, 23)
        Me.btnOk.TabIndex = 21
        Me.btnOk.Text = "OK"
        Me.btnOk.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(328, 253)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 22
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'dlgPath
        '
        Me.AcceptButton = Me.btnOk
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.AliceBlue
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(408, 280)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOk)
        Me.Controls.Add(Me.grpPath)
        Me.DoubleBuffered = True
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "dlgPath"
        Me.Padding = New System.Windows.Forms.Padding(5)
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = " Files Path"
        Me.grpPath.ResumeLayout(False)
        Me.grpPath.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lblDescriptionTitle As System.Windows.Forms.Label
    Friend WithEvents txtDescription As System.Windows.Forms.TextBox
    Friend WithEvents radManual As System.Windows.Forms.RadioButton
    Friend WithEvents txtManual As System.Windows.Forms.TextBox
    Friend WithEvents btnBrowse As System.Windows.Forms.Button
    Friend WithEvents radSelected As System.Windows.Forms.RadioButton
    Friend WithEvents grpPath As System.Windows.Forms.GroupBox
    Friend WithEvents btnOk As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents txtSelectedQuery As System.Windows.Forms.TextBox
    Friend WithEvents lblDesc2 As System.Windows.Forms.Label
    Friend WithEvents lblDesc1 As System.Windows.Forms.Label
    Friend WithEvents btnTestQuery As System.Windows.Forms.Button
End Class
