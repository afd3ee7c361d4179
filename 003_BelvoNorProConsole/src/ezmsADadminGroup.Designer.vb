<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ezmsADadminGroup
    Inherits BelvoNor.Pro.Console.ezmsPopupDialogOkCancel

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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ezmsADadminGroup))
        Me.Label1 = New System.Windows.Forms.Label
        Me.cmbMemberOf = New System.Windows.Forms.ComboBox
        Me.pnlContent.SuspendLayout()
        CType(Me.pictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'pnlContent
        '
        Me.pnlContent.Controls.Add(Me.cmbMemberOf)
        Me.pnlContent.Controls.Add(Me.Label1)
        Me.pnlContent.Size = New System.Drawing.Size(394, 83)
        '
        'pictureBox1
        '
        Me.pictureBox1.Image = CType(resources.GetObject("pictureBox1.Image"), System.Drawing.Image)
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(11, 10)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(331, 33)
        Me.Label1.TabIndex = 3
        Me.Label1.Text = "Members of the following Active Directory group will be assigned with 'Administra" & _
            "tor' role privileges"
        '
        'cmbMemberOf
        '
        Me.cmbMemberOf.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbMemberOf.FormattingEnabled = True
        Me.cmbMemberOf.Location = New System.Drawing.Point(14, 46)
        Me.cmbMemberOf.Name = "cmbMemberOf"
        Me.cmbMemberOf.Size = New System.Drawing.Size(271, 21)
        Me.cmbMemberOf.TabIndex = 2
        '
        'ezmsADadminGroup
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(394, 203)
        Me.DialogIcon = CType(resources.GetObject("$this.DialogIcon"), System.Drawing.Image)
        Me.DoubleBuffered = False
        Me.Name = "ezmsADadminGroup"
        Me.SubTitle = "Assign an Active Directory group to the 'Administrator' role"
        Me.Text = "Assign Administrator Group"
        Me.Title = "Assign Administrator Group"
        Me.pnlContent.ResumeLayout(False)
        CType(Me.pictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cmbMemberOf As System.Windows.Forms.ComboBox
End Class
