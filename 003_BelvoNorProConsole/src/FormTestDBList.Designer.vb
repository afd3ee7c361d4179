<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormTestDBList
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
        Me.usrDblist1 = New usrDbSelection
        Me.SuspendLayout()
        '
        'usrDblist1
        '
        Me.usrDblist1.BackColor = System.Drawing.Color.White
        Me.usrDblist1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.usrDblist1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.usrDblist1.Location = New System.Drawing.Point(0, 0)
        Me.usrDblist1.Name = "usrDblist1"
        Me.usrDblist1.SelectedItemsCol = Nothing
        Me.usrDblist1.Size = New System.Drawing.Size(492, 468)
        Me.usrDblist1.TabIndex = 1
        '
        'FormTestDBList
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(492, 468)
        Me.Controls.Add(Me.usrDblist1)
        Me.Name = "FormTestDBList"
        Me.Text = "FormTestDBList"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents usrDblist1 As usrDbSelection
End Class
