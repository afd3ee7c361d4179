<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ezmsRemarks
    Inherits BelvoNor.Pro.Console.ezmsInputBox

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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ezmsRemarks))
        Me.lblAppliesToName = New System.Windows.Forms.Label
        Me.grpRemarks = New System.Windows.Forms.GroupBox
        Me.txtRemarks = New System.Windows.Forms.TextBox
        Me.lblRemarksTitle = New System.Windows.Forms.Label
        Me.pnlAppliesTo = New System.Windows.Forms.Panel
        Me.lblAppliesTo = New System.Windows.Forms.Label
        Me.pnlContent.SuspendLayout()
        CType(Me.pictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpRemarks.SuspendLayout()
        Me.pnlAppliesTo.SuspendLayout()
        Me.SuspendLayout()
        'pnlContent
        Me.pnlContent.Controls.Add(Me.grpRemarks)
        Me.pnlContent.Size = New System.Drawing.Size(474, 157)
        'pictureBox1
        Me.pictureBox1.Image = My.Resources.Resources.text
        'lblAppliesToName
        Me.lblAppliesToName.AutoSize = True
        Me.lblAppliesToName.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblAppliesToName.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.lblAppliesToName.Location = New System.Drawing.Point(57, 0)
        Me.lblAppliesToName.Name = "lblAppliesToName"
        Me.lblAppliesToName.Padding = New System.Windows.Forms.Padding(0, 5, 0, 0)
        Me.lblAppliesToName.Size = New System.Drawing.Size(94, 18)
        Me.lblAppliesToName.TabIndex = 1
        Me.lblAppliesToName.Text = "AppliesToName"
        Me.lblAppliesToName.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        'grpRemarks
        Me.grpRemarks.Controls.Add(Me.txtRemarks)
        Me.grpRemarks.Controls.Add(Me.lblRemarksTitle)
        Me.grpRemarks.Controls.Add(Me.pnlAppliesTo)
        Me.grpRemarks.Dock = System.Windows.Forms.DockStyle.Top
        Me.grpRemarks.Location = New System.Drawing.Point(10, 10)
        Me.grpRemarks.Name = "grpRemarks"
        Me.grpRemarks.Size = New System.Drawing.Size(454, 139)
        Me.grpRemarks.TabIndex = 1
        Me.grpRemarks.TabStop = False
        Me.grpRemarks.Text = "Remarks Settings"
        'txtRemarks
        Me.txtRemarks.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtRemarks.Location = New System.Drawing.Point(6, 62)
        Me.txtRemarks.Multiline = True
        Me.txtRemarks.Name = "txtRemarks"
        Me.txtRemarks.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtRemarks.Size = New System.Drawing.Size(442, 69)
        Me.txtRemarks.TabIndex = 4
        'lblRemarksTitle
        Me.lblRemarksTitle.AutoSize = True
        Me.lblRemarksTitle.Location = New System.Drawing.Point(3, 46)
        Me.lblRemarksTitle.Name = "lblRemarksTitle"
        Me.lblRemarksTitle.Size = New System.Drawing.Size(52, 13)
        Me.lblRemarksTitle.TabIndex = 3
        Me.lblRemarksTitle.Text = "Remarks:"
        'pnlAppliesTo
        Me.pnlAppliesTo.Controls.Add(Me.lblAppliesToName)
        Me.pnlAppliesTo.Controls.Add(Me.lblAppliesTo)
        Me.pnlAppliesTo.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlAppliesTo.Location = New System.Drawing.Point(3, 16)
        Me.pnlAppliesTo.Name = "pnlAppliesTo"
        Me.pnlAppliesTo.Size = New System.Drawing.Size(448, 26)
        Me.pnlAppliesTo.TabIndex = 2
        'lblAppliesTo
        Me.lblAppliesTo.AutoSize = True
        Me.lblAppliesTo.Dock = System.Windows.Forms.DockStyle.Left
        Me.lblAppliesTo.Location = New System.Drawing.Point(0, 0)
        Me.lblAppliesTo.Name = "lblAppliesTo"
        Me.lblAppliesTo.Padding = New System.Windows.Forms.Padding(0, 5, 0, 0)
        Me.lblAppliesTo.Size = New System.Drawing.Size(57, 18)
        Me.lblAppliesTo.TabIndex = 0
        Me.lblAppliesTo.Text = "AppliesTo:"
        Me.lblAppliesTo.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        'ezmsRemarks
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(474, 277)
        Me.DialogIcon = My.Resources.Resources.text
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "ezmsRemarks"
        Me.SubTitle = "Add custom remarks"
        Me.Text = "Remarks"
        Me.Title = "Remarks"
        Me.pnlContent.ResumeLayout(False)
        CType(Me.pictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpRemarks.ResumeLayout(False)
        Me.grpRemarks.PerformLayout()
        Me.pnlAppliesTo.ResumeLayout(False)
        Me.pnlAppliesTo.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents grpRemarks As System.Windows.Forms.GroupBox
    Friend WithEvents txtRemarks As System.Windows.Forms.TextBox
    Friend WithEvents lblRemarksTitle As System.Windows.Forms.Label
    Friend WithEvents pnlAppliesTo As System.Windows.Forms.Panel
    Friend WithEvents lblAppliesToName As System.Windows.Forms.Label
    Friend WithEvents lblAppliesTo As System.Windows.Forms.Label
End Class
