<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ezmsTableInfoDialog
    Inherits ezmsPopupDialogClose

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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ezmsTableInfoDialog))
        Me.imgStat = New System.Windows.Forms.ImageList(Me.components)
        Me.lstTables = New System.Windows.Forms.ListView
        Me.ColICon = New System.Windows.Forms.ColumnHeader
        Me.colName = New System.Windows.Forms.ColumnHeader
        Me.ColRows = New System.Windows.Forms.ColumnHeader
        Me.colSize = New System.Windows.Forms.ColumnHeader
        Me.ColFileGroup = New System.Windows.Forms.ColumnHeader
        Me.Coltype = New System.Windows.Forms.ColumnHeader
        Me.colSchema = New System.Windows.Forms.ColumnHeader
        Me.colDate = New System.Windows.Forms.ColumnHeader
        Me.chkSystemTables = New System.Windows.Forms.CheckBox
        Me.pnlContent.SuspendLayout()
        CType(Me.pictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'pnlContent
        '
        Me.pnlContent.Controls.Add(Me.lstTables)
        Me.pnlContent.Controls.Add(Me.chkSystemTables)
        Me.pnlContent.Padding = New System.Windows.Forms.Padding(5)
        Me.pnlContent.Size = New System.Drawing.Size(472, 265)
        '
        'pictureBox1
        '
        Me.pictureBox1.Image = My.Resources.Resources.data_table
        '
        'imgStat
        '
        Me.imgStat.ImageStream = CType(resources.GetObject("imgStat.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.imgStat.TransparentColor = System.Drawing.Color.Transparent
        Me.imgStat.Images.SetKeyName(0, "table")
        Me.imgStat.Images.SetKeyName(1, "view")
        Me.imgStat.Images.SetKeyName(2, "system")
        '
        'lstTables
        '
        Me.lstTables.AllowColumnReorder = True
        Me.lstTables.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColICon, Me.colName, Me.ColRows, Me.colSize, Me.ColFileGroup, Me.Coltype, Me.colSchema, Me.colDate})
        Me.lstTables.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lstTables.FullRowSelect = True
        Me.lstTables.GridLines = True
        Me.lstTables.Location = New System.Drawing.Point(5, 22)
        Me.lstTables.Name = "lstTables"
        Me.lstTables.Size = New System.Drawing.Size(462, 238)
        Me.lstTables.SmallImageList = Me.imgStat
        Me.lstTables.TabIndex = 1
        Me.lstTables.UseCompatibleStateImageBehavior = False
        Me.lstTables.View = System.Windows.Forms.View.Details
        '
        'ColICon
        '
        Me.ColICon.Text = ""
        Me.ColICon.Width = 25
        '
        'colName
        '
        Me.colName.Text = "Name"
        Me.colName.Width = 65
        '
        'ColRows
        '
        Me.ColRows.Text = "Row Count"
        Me.ColRows.Width = 68
        '
        'colSize
        '
        Me.colSize.Text = "Size"
        Me.colSize.Width = 98
        '
        'ColFileGroup
        '
        Me.ColFileGroup.Text = "File Group"
        Me.ColFileGroup.Width = 95
        '
        'Coltype
        '
        Me.Coltype.Text = "Type"
        Me.Coltype.Width = 59
        '
        'colSchema
        '
        Me.colSchema.Text = "Schema Name"
        Me.colSchema.Width = 102
        '
        'colDate
        '
        Me.colDate.Text = "Created Date"
        Me.colDate.Width = 124
        '
        'chkSystemTables
        '
        Me.chkSystemTables.AutoSize = True
        Me.chkSystemTables.Checked = My.MySettings.Default.TableInformationIncludeSystem
        Me.chkSystemTables.DataBindings.Add(New System.Windows.Forms.Binding("Checked", My.MySettings.Default, "TableInformationIncludeSystem", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.chkSystemTables.Dock = System.Windows.Forms.DockStyle.Top
        Me.chkSystemTables.ForeColor = System.Drawing.Color.Gray
        Me.chkSystemTables.Location = New System.Drawing.Point(5, 5)
        Me.chkSystemTables.Name = "chkSystemTables"
        Me.chkSystemTables.Size = New System.Drawing.Size(462, 17)
        Me.chkSystemTables.TabIndex = 2
        Me.chkSystemTables.Text = "Include system tables"
        Me.chkSystemTables.UseVisualStyleBackColor = True
        '
        'ezmsTableInfoDialog
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(472, 385)
        Me.DialogIcon = My.Resources.Resources.data_table
        Me.DoubleBuffered = True
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Sizable
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "ezmsTableInfoDialog"
        Me.SubTitle = "Display Table Information"
        Me.Text = "Table Information"
        Me.Title = "Table Information"
        Me.pnlContent.ResumeLayout(False)
        Me.pnlContent.PerformLayout()
        CType(Me.pictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents imgStat As System.Windows.Forms.ImageList
    Friend WithEvents lstTables As System.Windows.Forms.ListView
    Friend WithEvents ColICon As System.Windows.Forms.ColumnHeader
    Friend WithEvents colName As System.Windows.Forms.ColumnHeader
    Friend WithEvents Coltype As System.Windows.Forms.ColumnHeader
    Friend WithEvents colSchema As System.Windows.Forms.ColumnHeader
    Friend WithEvents colDate As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColRows As System.Windows.Forms.ColumnHeader
    Friend WithEvents colSize As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColFileGroup As System.Windows.Forms.ColumnHeader
    Friend WithEvents chkSystemTables As System.Windows.Forms.CheckBox
End Class
