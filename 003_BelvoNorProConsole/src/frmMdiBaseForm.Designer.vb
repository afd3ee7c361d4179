<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMdiBaseForm
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            RemoveHandler EnterpriseModule.GlobalTreeServer.TreeAfterSelect, AddressOf GlobalTreeServer_TreeAfterSelect
            RemoveHandler EnterpriseModule.GlobalTreeServer.TreeDoubleClick, AddressOf GlobalTreeServer_TreeDoubleClick
            RemoveHandler EnterpriseModule.GlobalTreeServer.TreeKeyDown, AddressOf GlobalTreeServer_KeyDown
            RemoveHandler EnterpriseModule.GlobalTreeServer.TreeNotificationChanged, AddressOf GlobalTreeServer_TreeNotificationChanged
            RemoveHandler EnterpriseModule.GlobalTreeServer.TreeMaintenanceChanged, AddressOf GlobalTreeServer_TreeMaintenanceChanged

        Catch ex As Exception
        End Try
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMdiBaseForm))
        Me.SuspendLayout()
        '
        'frmMdiBaseForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(292, 266)
        Me.DoubleBuffered = True
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmMdiBaseForm"
        Me.Text = "frmMdiBaseForm"
        Me.ResumeLayout(False)

    End Sub
End Class
