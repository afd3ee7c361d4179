<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ezmsCustomAlertParamDefinition
    Inherits ezmsPopupDialogOkCancel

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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ezmsCustomAlertParamDefinition))
        Me.prpParam = New System.Windows.Forms.PropertyGrid
        Me.pnlContent.SuspendLayout()
        CType(Me.pictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'pnlContent
        '
        Me.pnlContent.Controls.Add(Me.prpParam)
        Me.pnlContent.Size = New System.Drawing.Size(373, 213)
        '
        'pictureBox1
        '
        Me.pictureBox1.Image = CType(resources.GetObject("pictureBox1.Image"), System.Drawing.Image)
        '
        'prpParam
        '
        Me.prpParam.Dock = System.Windows.Forms.DockStyle.Fill
        Me.prpParam.Location = New System.Drawing.Point(10, 10)
        Me.prpParam.Name = "prpParam"
        Me.prpParam.PropertySort = System.Windows.Forms.PropertySort.NoSort
        Me.prpParam.Size = New System.Drawing.Size(353, 193)
        Me.prpParam.TabIndex = 6
        Me.prpParam.ToolbarVisible = False
        '
        'ezmsCustomAlertParamDefinition
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(373, 333)
        Me.DialogIcon = CType(resources.GetObject("$this.DialogIcon"), System.Drawing.Image)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.SizableToolWindow
        Me.Name = "ezmsCustomAlertParamDefinition"
        Me.SubTitle = "Set and modify alert parameter definition"
        Me.Text = "Alert Parameter"
        Me.Title = "Alert Parameter"
        Me.pnlContent.ResumeLayout(False)
        CType(Me.pictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents prpParam As System.Windows.Forms.PropertyGrid

End Class
