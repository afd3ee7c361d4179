<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ezmsQueryResults
    Inherits BelvoNor.Pro.Console.ezmsPopupDialogClose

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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ezmsQueryResults))
        Me.dgResults = New System.Windows.Forms.DataGridView()
        Me.grpContextAndParameters = New System.Windows.Forms.GroupBox()
        Me.pnlParameterContainer = New System.Windows.Forms.Panel()
        Me.pnlDatabaseContext = New System.Windows.Forms.Panel()
        Me.cmbDatabaseContext = New System.Windows.Forms.ComboBox()
        Me.lblDatabaseContextTitle = New System.Windows.Forms.Label()
        Me.pnlServerContext = New System.Windows.Forms.Panel()
        Me.btnTryQuery = New System.Windows.Forms.Button()
        Me.cmbServerContext = New System.Windows.Forms.ComboBox()
        Me.lblServerContextTitle = New System.Windows.Forms.Label()
        Me.grpQueryResults = New System.Windows.Forms.GroupBox()
        Me.pnlContent.SuspendLayout()
        CType(Me.pictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgResults, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpContextAndParameters.SuspendLayout()
        Me.pnlDatabaseContext.SuspendLayout()
        Me.pnlServerContext.SuspendLayout()
        Me.grpQueryResults.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlContent
        '
        Me.pnlContent.Controls.Add(Me.grpQueryResults)
        Me.pnlContent.Controls.Add(Me.grpContextAndParameters)
        Me.pnlContent.Padding = New System.Windows.Forms.Padding(3)
        Me.pnlContent.Size = New System.Drawing.Size(445, 257)
        '
        'pictureBox1
        '
        Me.pictureBox1.Image = CType(resources.GetObject("pictureBox1.Image"), System.Drawing.Image)
        '
        'dgResults
        '
        Me.dgResults.AllowUserToAddRows = False
        Me.dgResults.AllowUserToDeleteRows = False
        Me.dgResults.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgResults.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgResults.Location = New System.Drawing.Point(3, 16)
        Me.dgResults.Name = "dgResults"
        Me.dgResults.ReadOnly = True
        Me.dgResults.Size = New System.Drawing.Size(433, 167)
        Me.dgResults.TabIndex = 0
        '
        'grpContextAndParameters
        '
        Me.grpContextAndParameters.Controls.Add(Me.pnlParameterContainer)
        Me.grpContextAndParameters.Controls.Add(Me.pnlDatabaseContext)
        Me.grpContextAndParameters.Controls.Add(Me.pnlServerContext)
        Me.grpContextAndParameters.Dock = System.Windows.Forms.DockStyle.Top
        Me.grpContextAndParameters.Location = New System.Drawing.Point(3, 3)
        Me.grpContextAndParameters.Name = "grpContextAndParameters"
        Me.grpContextAndParameters.Size = New System.Drawing.Size(439, 65)
        Me.grpContextAndParameters.TabIndex = 1
        Me.grpContextAndParameters.TabStop = False
        Me.grpContextAndParameters.Text = "Context && Parameters"
        '
        'pnlParameterContainer
        '
        Me.pnlParameterContainer.AutoScroll = True
        Me.pnlParameterContainer.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlParameterContainer.Location = New System.Drawing.Point(3, 62)
        Me.pnlParameterContainer.Name = "pnlParameterContainer"
        Me.pnlParameterContainer.Size = New System.Drawing.Size(433, 0)
        Me.pnlParameterContainer.TabIndex = 2
        '
        'pnlDatabaseContext
        '
        Me.pnlDatabaseContext.Controls.Add(Me.cmbDatabaseContext)
        Me.pnlDatabaseContext.Controls.Add(Me.lblDatabaseContextTitle)
        Me.pnlDatabaseContext.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlDatabaseContext.Location = New System.Drawing.Point(3, 39)
        Me.pnlDatabaseContext.Name = "pnlDatabaseContext"
        Me.pnlDatabaseContext.Size = New System.Drawing.Size(433, 23)
        Me.pnlDatabaseContext.TabIndex = 1
        '
        'cmbDatabaseContext
        '
        Me.cmbDatabaseContext.Dock = System.Windows.Forms.DockStyle.Left
        Me.cmbDatabaseContext.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbDatabaseContext.FormattingEnabled = True
        Me.cmbDatabaseContext.Location = New System.Drawing.Point(94, 0)
        Me.cmbDatabaseContext.Name = "cmbDatabaseContext"
        Me.cmbDatabaseContext.Size = New System.Drawing.Size(212, 21)
        Me.cmbDatabaseContext.TabIndex = 1
        '
        'lblDatabaseContextTitle
        '
        Me.lblDatabaseContextTitle.AutoSize = True
        Me.lblDatabaseContextTitle.Dock = System.Windows.Forms.DockStyle.Left
        Me.lblDatabaseContextTitle.Location = New System.Drawing.Point(0, 0)
        Me.lblDatabaseContextTitle.Name = "lblDatabaseContextTitle"
        Me.lblDatabaseContextTitle.Padding = New System.Windows.Forms.Padding(0, 4, 0, 0)
        Me.lblDatabaseContextTitle.Size = New System.Drawing.Size(94, 17)
        Me.lblDatabaseContextTitle.TabIndex = 0
        Me.lblDatabaseContextTitle.Text = "Database context:"
        '
        'pnlServerContext
        '
        Me.pnlServerContext.Controls.Add(Me.btnTryQuery)
        Me.pnlServerContext.Controls.Add(Me.cmbServerContext)
        Me.pnlServerContext.Controls.Add(Me.lblServerContextTitle)
        Me.pnlServerContext.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlServerContext.Location = New System.Drawing.Point(3, 16)
        Me.pnlServerContext.Name = "pnlServerContext"
        Me.pnlServerContext.Size = New System.Drawing.Size(433, 23)
        Me.pnlServerContext.TabIndex = 0
        '
        'btnTryQuery
        '
        Me.btnTryQuery.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnTryQuery.Location = New System.Drawing.Point(354, 0)
        Me.btnTryQuery.Name = "btnTryQuery"
        Me.btnTryQuery.Size = New System.Drawing.Size(75, 23)
        Me.btnTryQuery.TabIndex = 2
        Me.btnTryQuery.Text = "Try Query"
        Me.btnTryQuery.UseVisualStyleBackColor = True
        '
        'cmbServerContext
        '
        Me.cmbServerContext.Dock = System.Windows.Forms.DockStyle.Left
        Me.cmbServerContext.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbServerContext.FormattingEnabled = True
        Me.cmbServerContext.Location = New System.Drawing.Point(79, 0)
        Me.cmbServerContext.Name = "cmbServerContext"
        Me.cmbServerContext.Size = New System.Drawing.Size(227, 21)
        Me.cmbServerContext.TabIndex = 1
        '
        'lblServerContextTitle
        '
        Me.lblServerContextTitle.AutoSize = True
        Me.lblServerContextTitle.Dock = System.Windows.Forms.DockStyle.Left
        Me.lblServerContextTitle.Location = New System.Drawing.Point(0, 0)
        Me.lblServerContextTitle.Name = "lblServerContextTitle"
        Me.lblServerContextTitle.Padding = New System.Windows.Forms.Padding(0, 4, 0, 0)
        Me.lblServerContextTitle.Size = New System.Drawing.Size(79, 17)
        Me.lblServerContextTitle.TabIndex = 0
        Me.lblServerContextTitle.Text = "Server context:"
        '
        'grpQueryResults
        '
        Me.grpQueryResults.Controls.Add(Me.dgResults)
        Me.grpQueryResults.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grpQueryResults.Location = New System.Drawing.Point(3, 68)
        Me.grpQueryResults.Name = "grpQueryResults"
        Me.grpQueryResults.Size = New System.Drawing.Size(439, 186)
        Me.grpQueryResults.TabIndex = 2
        Me.grpQueryResults.TabStop = False
        Me.grpQueryResults.Text = "Query Results"
        '
        'ezmsQueryResults
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.ClientSize = New System.Drawing.Size(445, 377)
        Me.DialogIcon = CType(resources.GetObject("$this.DialogIcon"), System.Drawing.Image)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.SizableToolWindow
        Me.Name = "ezmsQueryResults"
        Me.SubTitle = "Test alert definition query"
        Me.Text = "Test Query"
        Me.Title = "Test Query"
        Me.pnlContent.ResumeLayout(False)
        CType(Me.pictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgResults, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpContextAndParameters.ResumeLayout(False)
        Me.pnlDatabaseContext.ResumeLayout(False)
        Me.pnlDatabaseContext.PerformLayout()
        Me.pnlServerContext.ResumeLayout(False)
        Me.pnlServerContext.PerformLayout()
        Me.grpQueryResults.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents dgResults As System.Windows.Forms.DataGridView
    Friend WithEvents grpQueryResults As System.Windows.Forms.GroupBox
    Friend WithEvents grpContextAndParameters As System.Windows.Forms.GroupBox
    Friend WithEvents pnlDatabaseContext As System.Windows.Forms.Panel
    Friend WithEvents cmbDatabaseContext As System.Windows.Forms.ComboBox
    Friend WithEvents lblDatabaseContextTitle As System.Windows.Forms.Label
    Friend WithEvents pnlServerContext As System.Windows.Forms.Panel
    Friend WithEvents cmbServerContext As System.Windows.Forms.ComboBox
    Friend WithEvents lblServerContextTitle As System.Windows.Forms.Label
    Friend WithEvents pnlParameterContainer As System.Windows.Forms.Panel
    Friend WithEvents btnTryQuery As System.Windows.Forms.Button

End Class
