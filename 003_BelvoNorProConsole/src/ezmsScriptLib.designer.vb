<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ezmsScriptLib
    Inherits ezmsPopupDialogOkCancel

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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ezmsScriptLib))
        Me.Splitter1 = New System.Windows.Forms.Splitter
        Me.TreeView1 = New System.Windows.Forms.TreeView
        Me.cntxMenuRichText = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.CopyToClipboardToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.CopyToEzToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.lstScripts = New ListView
        Me.ColumnHeader1 = New System.Windows.Forms.ColumnHeader
        Me.colID = New System.Windows.Forms.ColumnHeader
        Me.ColName = New System.Windows.Forms.ColumnHeader
        Me.ColCategory = New System.Windows.Forms.ColumnHeader
        Me.ColDescription = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader2 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader3 = New System.Windows.Forms.ColumnHeader
        Me.pnlList = New System.Windows.Forms.Panel
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.lblDescription = New System.Windows.Forms.Label
        Me.MnuScript = New System.Windows.Forms.MenuStrip
        Me.mnuUpdate = New System.Windows.Forms.ToolStripMenuItem
        Me.ShowAllToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuConfig = New System.Windows.Forms.ToolStripMenuItem
        Me.pnlRich = New System.Windows.Forms.Panel
        Me.RichTextScript = New System.Windows.Forms.RichTextBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.lblDescriptionStr = New System.Windows.Forms.Label
        Me.pnlContent.SuspendLayout()
        CType(Me.pictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.cntxMenuRichText.SuspendLayout()
        Me.pnlList.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.MnuScript.SuspendLayout()
        Me.pnlRich.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlContent
        '
        Me.pnlContent.Controls.Add(Me.lblDescriptionStr)
        Me.pnlContent.Controls.Add(Me.Label1)
        Me.pnlContent.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlContent.Location = New System.Drawing.Point(188, 246)
        Me.pnlContent.Size = New System.Drawing.Size(672, 58)
        '
        'pictureBox1
        '
        Me.pictureBox1.Image = My.Resources.Resources.document_edit
        '
        'Splitter1
        '
        Me.Splitter1.Location = New System.Drawing.Point(0, 104)
        Me.Splitter1.Name = "Splitter1"
        Me.Splitter1.Size = New System.Drawing.Size(188, 482)
        Me.Splitter1.TabIndex = 0
        Me.Splitter1.TabStop = False
        '
        'TreeView1
        '
        Me.TreeView1.Location = New System.Drawing.Point(0, 107)
        Me.TreeView1.Name = "TreeView1"
        Me.TreeView1.Size = New System.Drawing.Size(188, 476)
        Me.TreeView1.TabIndex = 2
        '
        'cntxMenuRichText
        '
        Me.cntxMenuRichText.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CopyToClipboardToolStripMenuItem, Me.CopyToEzToolStripMenuItem})
        Me.cntxMenuRichText.Name = "cntxMenuTree"
        Me.cntxMenuRichText.Size = New System.Drawing.Size(202, 48)
        '
        'CopyToClipboardToolStripMenuItem
        '
        Me.CopyToClipboardToolStripMenuItem.Name = "CopyToClipboardToolStripMenuItem"
        Me.CopyToClipboardToolStripMenuItem.Size = New System.Drawing.Size(201, 22)
        Me.CopyToClipboardToolStripMenuItem.Text = "Copy To Clipboard"
        '
        'CopyToEzToolStripMenuItem
        '
        Me.CopyToEzToolStripMenuItem.Name = "CopyToEzToolStripMenuItem"
        Me.CopyToEzToolStripMenuItem.Size = New System.Drawing.Size(201, 22)
        Me.CopyToEzToolStripMenuItem.Text = "Copy to AlneTro Query"
        '
        'lstScripts
        '
        Me.lstScripts.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1, Me.colID, Me.ColName, Me.ColCategory, Me.ColDescription, Me.ColumnHeader2, Me.ColumnHeader3})
        Me.lstScripts.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lstScripts.FullRowSelect = True
        Me.lstScripts.GridLines = True
        Me.lstScripts.Location = New System.Drawing.Point(0, 0)
        Me.lstScripts.Name = "lstScripts"
        Me.lstScripts.Size = New System.Drawing.Size(672, 142)
        Me.lstScripts.TabIndex = 3
        Me.lstScripts.UseCompatibleStateImageBehavior = False
        Me.lstScripts.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Width = 0
        '
        'colID
        '
        Me.colID.Text = "ID"
        '
        'ColName
        '
        Me.ColName.Text = "Name"
        Me.ColName.Width = 93
        '
        'ColCategory
        '
        Me.ColCategory.Text = "Category"
        Me.ColCategory.Width = 78
        '
        'ColDescription
        '
        Me.ColDescription.Text = "Description"
        Me.ColDescription.Width = 269
        '
        'pnlList
        '
        Me.pnlList.Controls.Add(Me.lstScripts)
        Me.pnlList.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlList.Location = New System.Drawing.Point(188, 104)
        Me.pnlList.Name = "pnlList"
        Me.pnlList.Size = New System.Drawing.Size(672, 142)
        Me.pnlList.TabIndex = 4
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.lblDescription)
        Me.Panel2.Location = New System.Drawing.Point(188, 166)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(669, 42)
        Me.Panel2.TabIndex = 5
        '
        'lblDescription
        '
        Me.lblDescription.AutoSize = True
        Me.lblDescription.Location = New System.Drawing.Point(6, 9)
        Me.lblDescription.Name = "lblDescription"
        Me.lblDescription.Size = New System.Drawing.Size(60, 13)
        Me.lblDescription.TabIndex = 0
        Me.lblDescription.Text = "Description"
        '
        'MnuScript
        '
        Me.MnuScript.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuUpdate, Me.ShowAllToolStripMenuItem, Me.ToolStripMenuConfig})
        Me.MnuScript.Location = New System.Drawing.Point(0, 80)
        Me.MnuScript.Name = "MnuScript"
        Me.MnuScript.Size = New System.Drawing.Size(860, 24)
        Me.MnuScript.TabIndex = 6
        Me.MnuScript.Text = "MenuStrip1"
        '
        'mnuUpdate
        '
        Me.mnuUpdate.Image = My.Resources.Resources.world
        Me.mnuUpdate.Name = "mnuUpdate"
        Me.mnuUpdate.Size = New System.Drawing.Size(70, 20)
        Me.mnuUpdate.Text = "Update"
        '
        'ShowAllToolStripMenuItem
        '
        Me.ShowAllToolStripMenuItem.Image = My.Resources.Resources.page_lightning
        Me.ShowAllToolStripMenuItem.Name = "ShowAllToolStripMenuItem"
        Me.ShowAllToolStripMenuItem.Size = New System.Drawing.Size(75, 20)
        Me.ShowAllToolStripMenuItem.Text = "Show All"
        '
        'ToolStripMenuConfig
        '
        Me.ToolStripMenuConfig.Name = "ToolStripMenuConfig"
        Me.ToolStripMenuConfig.Size = New System.Drawing.Size(84, 20)
        Me.ToolStripMenuConfig.Text = "Configuration"
        '
        'pnlRich
        '
        Me.pnlRich.Controls.Add(Me.RichTextScript)
        Me.pnlRich.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlRich.Location = New System.Drawing.Point(188, 304)
        Me.pnlRich.Name = "pnlRich"
        Me.pnlRich.Size = New System.Drawing.Size(672, 282)
        Me.pnlRich.TabIndex = 7
        '
        'RichTextScript
        '
        Me.RichTextScript.ContextMenuStrip = Me.cntxMenuRichText
        Me.RichTextScript.Dock = System.Windows.Forms.DockStyle.Fill
        Me.RichTextScript.Location = New System.Drawing.Point(0, 0)
        Me.RichTextScript.Name = "RichTextScript"
        Me.RichTextScript.Size = New System.Drawing.Size(672, 282)
        Me.RichTextScript.TabIndex = 0
        Me.RichTextScript.Text = ""
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.Label1.Location = New System.Drawing.Point(9, 7)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(112, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Script Description:"
        '
        'lblDescriptionStr
        '
        Me.lblDescriptionStr.AutoSize = True
        Me.lblDescriptionStr.Location = New System.Drawing.Point(128, 7)
        Me.lblDescriptionStr.Name = "lblDescriptionStr"
        Me.lblDescriptionStr.Size = New System.Drawing.Size(0, 13)
        Me.lblDescriptionStr.TabIndex = 1
        '
        'ezmsScriptLib
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(860, 626)
        Me.Controls.Add(Me.pnlRich)
        Me.Controls.Add(Me.pnlList)
        Me.Controls.Add(Me.TreeView1)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.Splitter1)
        Me.Controls.Add(Me.MnuScript)
        Me.DialogIcon = My.Resources.Resources.document_edit
        Me.DoubleBuffered = True
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "ezmsScriptLib"
        Me.SubTitle = "Allow user to select SQL Scripts"
        Me.Controls.SetChildIndex(Me.MnuScript, 0)
        Me.Controls.SetChildIndex(Me.Splitter1, 0)
        Me.Controls.SetChildIndex(Me.Panel2, 0)
        Me.Controls.SetChildIndex(Me.TreeView1, 0)
        Me.Controls.SetChildIndex(Me.pnlList, 0)
        Me.Controls.SetChildIndex(Me.pnlContent, 0)
        Me.Controls.SetChildIndex(Me.pnlRich, 0)
        Me.pnlContent.ResumeLayout(False)
        Me.pnlContent.PerformLayout()
        CType(Me.pictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.cntxMenuRichText.ResumeLayout(False)
        Me.pnlList.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        Me.MnuScript.ResumeLayout(False)
        Me.MnuScript.PerformLayout()
        Me.pnlRich.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Splitter1 As System.Windows.Forms.Splitter
    Friend WithEvents TreeView1 As System.Windows.Forms.TreeView
    Friend WithEvents lstScripts As ListView
    Friend WithEvents pnlList As System.Windows.Forms.Panel
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents colID As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColName As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColCategory As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColDescription As System.Windows.Forms.ColumnHeader
    Friend WithEvents lblDescription As System.Windows.Forms.Label
    Friend WithEvents MnuScript As System.Windows.Forms.MenuStrip
    Friend WithEvents mnuUpdate As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ColumnHeader2 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader3 As System.Windows.Forms.ColumnHeader
    Friend WithEvents pnlRich As System.Windows.Forms.Panel
    Friend WithEvents RichTextScript As System.Windows.Forms.RichTextBox
    Friend WithEvents lblDescriptionStr As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents ShowAllToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cntxMenuRichText As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents CopyToClipboardToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CopyToEzToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuConfig As System.Windows.Forms.ToolStripMenuItem

End Class
