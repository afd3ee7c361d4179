<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmRuleAttach
    Inherits BelvoNor.Pro.Console.frmMdiBaseForm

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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmRuleAttach))
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip
        Me.mnuNewRule = New System.Windows.Forms.ToolStripDropDownButton
        Me.DATABASEPROPERTIESRULEToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.DATABASEBACKUPRULEToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.DATABASEOPTIMIZATIONRULEToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.USERDEFINEDMAINTENANCERULEToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuRefresh = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuSave = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuRemove = New System.Windows.Forms.ToolStripButton
        Me.mnuSuiteCombo = New System.Windows.Forms.ToolStripComboBox
        Me.mnuSuites = New System.Windows.Forms.ToolStripDropDownButton
        Me.mnuSuiteSave = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuSuiteDelete = New System.Windows.Forms.ToolStripMenuItem
        Me.pnlContent = New System.Windows.Forms.Panel
        Me.ToolStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'ToolStrip1
        '
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuNewRule, Me.ToolStripSeparator5, Me.mnuRefresh, Me.ToolStripSeparator3, Me.mnuSave, Me.ToolStripSeparator1, Me.mnuRemove, Me.mnuSuiteCombo, Me.mnuSuites})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Size = New System.Drawing.Size(695, 25)
        Me.ToolStrip1.TabIndex = 0
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'mnuNewRule
        '
        Me.mnuNewRule.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.DATABASEPROPERTIESRULEToolStripMenuItem, Me.DATABASEBACKUPRULEToolStripMenuItem, Me.DATABASEOPTIMIZATIONRULEToolStripMenuItem, Me.USERDEFINEDMAINTENANCERULEToolStripMenuItem})
        Me.mnuNewRule.Image = CType(resources.GetObject("mnuNewRule.Image"), System.Drawing.Image)
        Me.mnuNewRule.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.mnuNewRule.Name = "mnuNewRule"
        Me.mnuNewRule.Size = New System.Drawing.Size(127, 22)
        Me.mnuNewRule.Text = "Create A New Rule"
        Me.mnuNewRule.ToolTipText = "Create a new maintenance rule"
        '
        'DATABASEPROPERTIESRULEToolStripMenuItem
        '
        Me.DATABASEPROPERTIESRULEToolStripMenuItem.Image = CType(resources.GetObject("DATABASEPROPERTIESRULEToolStripMenuItem.Image"), System.Drawing.Image)
        Me.DATABASEPROPERTIESRULEToolStripMenuItem.Name = "DATABASEPROPERTIESRULEToolStripMenuItem"
        Me.DATABASEPROPERTIESRULEToolStripMenuItem.Size = New System.Drawing.Size(194, 22)
        Me.DATABASEPROPERTIESRULEToolStripMenuItem.Text = "Database Properties..."
        '
        'DATABASEBACKUPRULEToolStripMenuItem
        '
        Me.DATABASEBACKUPRULEToolStripMenuItem.Image = CType(resources.GetObject("DATABASEBACKUPRULEToolStripMenuItem.Image"), System.Drawing.Image)
        Me.DATABASEBACKUPRULEToolStripMenuItem.Name = "DATABASEBACKUPRULEToolStripMenuItem"
        Me.DATABASEBACKUPRULEToolStripMenuItem.Size = New System.Drawing.Size(194, 22)
        Me.DATABASEBACKUPRULEToolStripMenuItem.Text = "Database Backup..."
        '
        'DATABASEOPTIMIZATIONRULEToolStripMenuItem
        '
        Me.DATABASEOPTIMIZATIONRULEToolStripMenuItem.Image = CType(resources.GetObject("DATABASEOPTIMIZATIONRULEToolStripMenuItem.Image"), System.Drawing.Image)
        Me.DATABASEOPTIMIZATIONRULEToolStripMenuItem.Name = "DATABASEOPTIMIZATIONRULEToolStripMenuItem"
        Me.DATABASEOPTIMIZATIONRULEToolStripMenuItem.Size = New System.Drawing.Size(194, 22)
        Me.DATABASEOPTIMIZATIONRULEToolStripMenuItem.Text = "Database Optimization..."
        '
        'USERDEFINEDMAINTENANCERULEToolStripMenuItem
        '
        Me.USERDEFINEDMAINTENANCERULEToolStripMenuItem.Image = CType(resources.GetObject("USERDEFINEDMAINTENANCERULEToolStripMenuItem.Image"), System.Drawing.Image)
        Me.USERDEFINEDMAINTENANCERULEToolStripMenuItem.Name = "USERDEFINEDMAINTENANCERULEToolStripMenuItem"
        Me.USERDEFINEDMAINTENANCERULEToolStripMenuItem.Size = New System.Drawing.Size(194, 22)
        Me.USERDEFINEDMAINTENANCERULEToolStripMenuItem.Text = "User Defined Rule..."
        '
        'ToolStripSeparator5
        '
        Me.ToolStripSeparator5.Name = "ToolStripSeparator5"
        Me.ToolStripSeparator5.Size = New System.Drawing.Size(6, 25)
        '
        'mnuRefresh
        '
        Me.mnuRefresh.Image = CType(resources.GetObject("mnuRefresh.Image"), System.Drawing.Image)
        Me.mnuRefresh.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.mnuRefresh.Name = "mnuRefresh"
        Me.mnuRefresh.Size = New System.Drawing.Size(65, 22)
        Me.mnuRefresh.Text = "Refresh"
        Me.mnuRefresh.ToolTipText = "Reload current rule attachments"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(6, 25)
        '
        'mnuSave
        '
        Me.mnuSave.Image = CType(resources.GetObject("mnuSave.Image"), System.Drawing.Image)
        Me.mnuSave.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.mnuSave.Name = "mnuSave"
        Me.mnuSave.Size = New System.Drawing.Size(96, 22)
        Me.mnuSave.Text = "Save Changes"
        Me.mnuSave.ToolTipText = "Save currently selected rules attachment settings"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(6, 25)
        '
        'mnuRemove
        '
        Me.mnuRemove.Image = CType(resources.GetObject("mnuRemove.Image"), System.Drawing.Image)
        Me.mnuRemove.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.mnuRemove.Name = "mnuRemove"
        Me.mnuRemove.Size = New System.Drawing.Size(80, 22)
        Me.mnuRemove.Text = "Remove All"
        Me.mnuRemove.ToolTipText = "Remove selected databases from all currently attached rules"
        '
        'mnuSuiteCombo
        '
        Me.mnuSuiteCombo.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.mnuSuiteCombo.DropDownWidth = 200
        Me.mnuSuiteCombo.Name = "mnuSuiteCombo"
        Me.mnuSuiteCombo.Size = New System.Drawing.Size(200, 25)
        '
        'mnuSuites
        '
        Me.mnuSuites.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.mnuSuites.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuSuiteSave, Me.ToolStripSeparator4, Me.mnuSuiteDelete})
        Me.mnuSuites.Image = CType(resources.GetObject("mnuSuites.Image"), System.Drawing.Image)
        Me.mnuSuites.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.mnuSuites.Name = "mnuSuites"
        Me.mnuSuites.Size = New System.Drawing.Size(124, 20)
        Me.mnuSuites.Text = "Maintenance Suite"
        '
        'mnuSuiteSave
        '
        Me.mnuSuiteSave.Image = CType(resources.GetObject("mnuSuiteSave.Image"), System.Drawing.Image)
        Me.mnuSuiteSave.Name = "mnuSuiteSave"
        Me.mnuSuiteSave.Size = New System.Drawing.Size(180, 22)
        Me.mnuSuiteSave.Text = "Save Current Settings"
        Me.mnuSuiteSave.ToolTipText = "Saves the currently selected (checked) rules to the selected maintenance suite"
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.ToolStripSeparator4.Size = New System.Drawing.Size(177, 6)
        '
        'mnuSuiteDelete
        '
        Me.mnuSuiteDelete.Image = CType(resources.GetObject("mnuSuiteDelete.Image"), System.Drawing.Image)
        Me.mnuSuiteDelete.Name = "mnuSuiteDelete"
        Me.mnuSuiteDelete.Size = New System.Drawing.Size(180, 22)
        Me.mnuSuiteDelete.Text = "Delete Suite"
        Me.mnuSuiteDelete.ToolTipText = "Delete the currenly selected maintenance suite"
        '
        'pnlContent
        '
        Me.pnlContent.AutoScroll = True
        Me.pnlContent.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlContent.Location = New System.Drawing.Point(0, 25)
        Me.pnlContent.Name = "pnlContent"
        Me.pnlContent.Size = New System.Drawing.Size(695, 381)
        Me.pnlContent.TabIndex = 1
        '
        'frmRuleAttach
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Inherit
        Me.AutoScroll = True
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(695, 406)
        Me.Controls.Add(Me.pnlContent)
        Me.Controls.Add(Me.ToolStrip1)
        Me.DoubleBuffered = True
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmRuleAttach"
        Me.Text = "Maintenance Rules"
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents pnlContent As System.Windows.Forms.Panel
    Friend WithEvents mnuSave As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuRemove As System.Windows.Forms.ToolStripButton
    Friend WithEvents mnuRefresh As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuSuites As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents mnuSuiteCombo As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents mnuSuiteSave As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuSuiteDelete As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuNewRule As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents DATABASEPROPERTIESRULEToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DATABASEBACKUPRULEToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DATABASEOPTIMIZATIONRULEToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents USERDEFINEDMAINTENANCERULEToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
End Class
