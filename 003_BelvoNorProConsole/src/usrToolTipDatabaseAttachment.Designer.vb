<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class usrToolTipDatabaseAttachment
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
        Me.lstDatabases = New ListView
        Me.clmServer = New System.Windows.Forms.ColumnHeader
        Me.clmDatabase = New System.Windows.Forms.ColumnHeader
        Me.SuspendLayout()
        '
        'lstDatabases
        '
        Me.lstDatabases.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.clmServer, Me.clmDatabase})
        Me.lstDatabases.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lstDatabases.FullRowSelect = True
        Me.lstDatabases.Location = New System.Drawing.Point(0, 0)
        Me.lstDatabases.Name = "lstDatabases"
        Me.lstDatabases.Size = New System.Drawing.Size(300, 160)
        Me.lstDatabases.TabIndex = 0
        Me.lstDatabases.UseCompatibleStateImageBehavior = False
        Me.lstDatabases.View = System.Windows.Forms.View.Details
        '
        'clmServer
        '
        Me.clmServer.Text = "Server"
        Me.clmServer.Width = 145
        '
        'clmDatabase
        '
        Me.clmDatabase.Text = "Database"
        Me.clmDatabase.Width = 145
        '
        'usrToolTipDatabaseAttachment
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.lstDatabases)
        Me.Name = "usrToolTipDatabaseAttachment"
        Me.Size = New System.Drawing.Size(300, 160)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lstDatabases As ListView
    Friend WithEvents clmServer As System.Windows.Forms.ColumnHeader
    Friend WithEvents clmDatabase As System.Windows.Forms.ColumnHeader
End Class
