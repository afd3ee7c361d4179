<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class usrDbSelection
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
        Me.components = New System.ComponentModel.Container
        Dim ListViewItem2 As System.Windows.Forms.ListViewItem = New System.Windows.Forms.ListViewItem("")
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(usrDbSelection))
        Me.lstdblist = New ListView
        Me.clmimg = New System.Windows.Forms.ColumnHeader
        Me.clmSrvName = New System.Windows.Forms.ColumnHeader
        Me.clmDbName = New System.Windows.Forms.ColumnHeader
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.chkBoxSelect = New System.Windows.Forms.CheckBox
        Me.imgDb = New System.Windows.Forms.ImageList(Me.components)
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'lstdblist
        '
        Me.lstdblist.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.clmimg, Me.clmSrvName, Me.clmDbName})
        Me.lstdblist.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.None
        Me.lstdblist.Items.AddRange(New System.Windows.Forms.ListViewItem() {ListViewItem2})
        Me.lstdblist.Location = New System.Drawing.Point(6, 42)
        Me.lstdblist.Name = "lstdblist"
        Me.lstdblist.Size = New System.Drawing.Size(376, 315)
        Me.lstdblist.TabIndex = 0
        Me.lstdblist.UseCompatibleStateImageBehavior = False
        Me.lstdblist.View = System.Windows.Forms.View.Details
        '
        'clmimg
        '
        Me.clmimg.Text = ""
        Me.clmimg.Width = 95
        '
        'clmSrvName
        '
        Me.clmSrvName.Text = "Server Name"
        Me.clmSrvName.Width = 108
        '
        'clmDbName
        '
        Me.clmDbName.Text = "Database Name"
        Me.clmDbName.Width = 132
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.chkBoxSelect)
        Me.GroupBox1.Controls.Add(Me.lstdblist)
        Me.GroupBox1.Location = New System.Drawing.Point(6, 3)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(388, 363)
        Me.GroupBox1.TabIndex = 1
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Database Selection"
        '
        'chkBoxSelect
        '
        Me.chkBoxSelect.AutoSize = True
        Me.chkBoxSelect.Location = New System.Drawing.Point(6, 19)
        Me.chkBoxSelect.Name = "chkBoxSelect"
        Me.chkBoxSelect.Size = New System.Drawing.Size(70, 17)
        Me.chkBoxSelect.TabIndex = 1
        Me.chkBoxSelect.Text = "Select All"
        Me.chkBoxSelect.UseVisualStyleBackColor = True
        '
        'imgDb
        '
        Me.imgDb.ImageStream = CType(resources.GetObject("imgDb.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.imgDb.TransparentColor = System.Drawing.Color.Transparent
        Me.imgDb.Images.SetKeyName(0, "database_gear.png")
        Me.imgDb.Images.SetKeyName(1, "database.png")
        '
        'usrDbSelection
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.GroupBox1)
        Me.DoubleBuffered = True
        Me.Name = "usrDbSelection"
        Me.Size = New System.Drawing.Size(394, 369)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lstdblist As ListView
    Friend WithEvents clmimg As System.Windows.Forms.ColumnHeader
    Friend WithEvents clmDbName As System.Windows.Forms.ColumnHeader
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents imgDb As System.Windows.Forms.ImageList
    Friend WithEvents clmSrvName As System.Windows.Forms.ColumnHeader
    Friend WithEvents chkBoxSelect As System.Windows.Forms.CheckBox

End Class
