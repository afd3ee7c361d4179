Partial Class frmQuery
    Inherits BelvoNor.Pro.Console.frmMdiBaseForm

    'Form overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    Friend WithEvents ToolStripSeparator4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator6 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuScriptsLibrary As System.Windows.Forms.ToolStripButton
    Friend WithEvents pnlEditor As System.Windows.Forms.Panel
    Friend WithEvents Splitter2 As System.Windows.Forms.Splitter
    Friend WithEvents stripResults As System.Windows.Forms.StatusStrip
    Friend WithEvents stripExecutionStart As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents stripDuration As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents stripRows As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents mnuPrintMenu As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents ToolStripSeparator7 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuQueryMenu As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents mnuQueryLoad As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuQuerySave As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator8 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuQueryResultSave As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuStopExecution As System.Windows.Forms.ToolStripButton
    Friend WithEvents pnlResults As System.Windows.Forms.Panel
    Friend WithEvents stripStatus As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents mnuExecuteQuery As System.Windows.Forms.ToolStripSplitButton
    Friend WithEvents mnuExecuteQueryRepository As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuPrintPreviewResults As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuPrintActionResults As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuPrintPageSetupResults As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuExecuteComparisonQuery As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator9 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents webReport As System.Windows.Forms.WebBrowser

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents tabGrid As System.Windows.Forms.TabPage
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents pnlContent As System.Windows.Forms.Panel
    Friend WithEvents ToolStripLabel1 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents ToolStripLabel2 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents txtCurrentDatabase As System.Windows.Forms.ToolStripTextBox
    Friend WithEvents txtCurrentServer As System.Windows.Forms.ToolStripTextBox
    Friend WithEvents imgObjects As System.Windows.Forms.ImageList
    Friend WithEvents txtResults As System.Windows.Forms.TextBox
    Friend WithEvents tabText As System.Windows.Forms.TabPage
    Friend WithEvents tabResults As System.Windows.Forms.TabControl
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents txtQuery As BelvoNor.Pro.Console.usrSyntaxEditor

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmQuery))
        Me.imgObjects = New System.Windows.Forms.ImageList(Me.components)
        Me.tabResults = New System.Windows.Forms.TabControl
        Me.tabGrid = New System.Windows.Forms.TabPage
        Me.pnlContent = New System.Windows.Forms.Panel
        Me.tabText = New System.Windows.Forms.TabPage
        Me.txtResults = New System.Windows.Forms.TextBox
        Me.webReport = New System.Windows.Forms.WebBrowser
        Me.stripResults = New System.Windows.Forms.StatusStrip
        Me.stripExecutionStart = New System.Windows.Forms.ToolStripStatusLabel
        Me.stripDuration = New System.Windows.Forms.ToolStripStatusLabel
        Me.stripRows = New System.Windows.Forms.ToolStripStatusLabel
        Me.stripStatus = New System.Windows.Forms.ToolStripStatusLabel
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.txtQuery = New BelvoNor.Pro.Console.usrSyntaxEditor(Me.components)
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip
        Me.mnuScriptsLibrary = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator6 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuPrintMenu = New System.Windows.Forms.ToolStripDropDownButton
        Me.mnuPrintPageSetupResults = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuPrintPreviewResults = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator7 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuPrintActionResults = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuQueryMenu = New System.Windows.Forms.ToolStripDropDownButton
        Me.mnuQueryLoad = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuQuerySave = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator8 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuQueryResultSave = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuExecuteQuery = New System.Windows.Forms.ToolStripSplitButton
        Me.mnuExecuteComparisonQuery = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator9 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuExecuteQueryRepository = New System.Windows.Forms.ToolStripMenuItem
        Me.txtCurrentDatabase = New System.Windows.Forms.ToolStripTextBox
        Me.ToolStripLabel1 = New System.Windows.Forms.ToolStripLabel
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator
        Me.txtCurrentServer = New System.Windows.Forms.ToolStripTextBox
        Me.ToolStripLabel2 = New System.Windows.Forms.ToolStripLabel
        Me.ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuStopExecution = New System.Windows.Forms.ToolStripButton
        Me.pnlEditor = New System.Windows.Forms.Panel
        Me.pnlResults = New System.Windows.Forms.Panel
        Me.Splitter2 = New System.Windows.Forms.Splitter
        Me.tabResults.SuspendLayout()
        Me.tabGrid.SuspendLayout()
        Me.tabText.SuspendLayout()
        Me.stripResults.SuspendLayout()
        Me.ToolStrip1.SuspendLayout()
        Me.pnlEditor.SuspendLayout()
        Me.pnlResults.SuspendLayout()
        Me.SuspendLayout()
        '
        'imgObjects
        '
        Me.imgObjects.ImageStream = CType(resources.GetObject("imgObjects.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.imgObjects.TransparentColor = System.Drawing.Color.Transparent
        Me.imgObjects.Images.SetKeyName(0, "")
        Me.imgObjects.Images.SetKeyName(1, "")
        Me.imgObjects.Images.SetKeyName(2, "")
        Me.imgObjects.Images.SetKeyName(3, "")
        Me.imgObjects.Images.SetKeyName(4, "")
        Me.imgObjects.Images.SetKeyName(5, "")
        '
        'tabResults
        '
        Me.tabResults.Controls.Add(Me.tabGrid)
        Me.tabResults.Controls.Add(Me.tabText)
        Me.tabResults.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tabResults.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.tabResults.Location = New System.Drawing.Point(0, 0)
        Me.tabResults.Name = "tabResults"
        Me.tabResults.SelectedIndex = 0
        Me.tabResults.Size = New System.Drawing.Size(856, 175)
        Me.tabResults.TabIndex = 8
        '
        'tabGrid
        '
        Me.tabGrid.AutoScroll = True
        Me.tabGrid.Controls.Add(Me.pnlContent)
        Me.tabGrid.Location = New System.Drawing.Point(4, 22)
        Me.tabGrid.Name = "tabGrid"
        Me.tabGrid.Size = New System.Drawing.Size(848, 149)
        Me.tabGrid.TabIndex = 0
        Me.tabGrid.Text = "Results"
        Me.tabGrid.UseVisualStyleBackColor = True
        '
        'pnlContent
        '
        Me.pnlContent.AutoScroll = True
        Me.pnlContent.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlContent.Location = New System.Drawing.Point(0, 0)
        Me.pnlContent.Name = "pnlContent"
        Me.pnlContent.Size = New System.Drawing.Size(848, 149)
        Me.pnlContent.TabIndex = 0
        '
        'tabText
        '
        Me.tabText.Controls.Add(Me.txtResults)
        Me.tabText.Location = New System.Drawing.Point(4, 22)
        Me.tabText.Name = "tabText"
        Me.tabText.Size = New System.Drawing.Size(848, 149)
        Me.tabText.TabIndex = 1
        Me.tabText.Text = "Messages"
        Me.tabText.UseVisualStyleBackColor = True
        '
        'txtResults
        '
        Me.txtResults.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtResults.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtResults.Font = New System.Drawing.Font("Courier New", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.txtResults.Location = New System.Drawing.Point(0, 0)
        Me.txtResults.Multiline = True
        Me.txtResults.Name = "txtResults"
        Me.txtResults.ReadOnly = True
        Me.txtResults.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.txtResults.Size = New System.Drawing.Size(848, 149)
        Me.txtResults.TabIndex = 0
        '
        'webReport
        '
        Me.webReport.Dock = System.Windows.Forms.DockStyle.Fill
        Me.webReport.Location = New System.Drawing.Point(0, 0)
        Me.webReport.MinimumSize = New System.Drawing.Size(20, 20)
        Me.webReport.Name = "webReport"
        Me.webReport.Size = New System.Drawing.Size(856, 197)
        Me.webReport.TabIndex = 2
        Me.webReport.Visible = False
        '
        'stripResults
        '
        Me.stripResults.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.stripExecutionStart, Me.stripDuration, Me.stripRows, Me.stripStatus})
        Me.stripResults.Location = New System.Drawing.Point(0, 175)
        Me.stripResults.Name = "stripResults"
        Me.stripResults.Size = New System.Drawing.Size(856, 22)
        Me.stripResults.SizingGrip = False
        Me.stripResults.TabIndex = 1
        Me.stripResults.Text = "StatusStrip1"
        '
        'stripExecutionStart
        '
        Me.stripExecutionStart.Name = "stripExecutionStart"
        Me.stripExecutionStart.Size = New System.Drawing.Size(81, 17)
        Me.stripExecutionStart.Text = "Execution Start"
        '
        'stripDuration
        '
        Me.stripDuration.BorderSides = System.Windows.Forms.ToolStripStatusLabelBorderSides.Left
        Me.stripDuration.Name = "stripDuration"
        Me.stripDuration.Size = New System.Drawing.Size(60, 17)
        Me.stripDuration.Text = "(Duration)"
        '
        'stripRows
        '
        Me.stripRows.BorderSides = System.Windows.Forms.ToolStripStatusLabelBorderSides.Left
        Me.stripRows.Name = "stripRows"
        Me.stripRows.Size = New System.Drawing.Size(82, 17)
        Me.stripRows.Text = "Affected Rows"
        '
        'stripStatus
        '
        Me.stripStatus.BorderSides = System.Windows.Forms.ToolStripStatusLabelBorderSides.Left
        Me.stripStatus.ForeColor = System.Drawing.Color.Gray
        Me.stripStatus.Name = "stripStatus"
        Me.stripStatus.Size = New System.Drawing.Size(4, 17)
        '
        'ToolTip1
        '
        Me.ToolTip1.AutomaticDelay = 100
        Me.ToolTip1.AutoPopDelay = 5000
        Me.ToolTip1.InitialDelay = 100
        Me.ToolTip1.ReshowDelay = 20
        '
        'txtQuery
        '
        Me.txtQuery.AcceptsTab = True
        Me.txtQuery.BackColor = System.Drawing.SystemColors.Window
        Me.txtQuery.DetectUrls = False
        Me.txtQuery.Dock = System.Windows.Forms.DockStyle.Top
        Me.txtQuery.Font = New System.Drawing.Font("Courier New", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.txtQuery.ForeColor = System.Drawing.Color.Black
        Me.txtQuery.HideSelection = False
        Me.txtQuery.Location = New System.Drawing.Point(0, 0)
        Me.txtQuery.Name = "txtQuery"
        Me.txtQuery.ScrollBars = System.Windows.Forms.RichTextBoxScrollBars.ForcedBoth
        Me.txtQuery.Size = New System.Drawing.Size(860, 233)
        Me.txtQuery.TabIndex = 3
        Me.txtQuery.Text = ""
        Me.txtQuery.WordWrap = False
        '
        'ToolStrip1
        '
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuScriptsLibrary, Me.ToolStripSeparator6, Me.mnuPrintMenu, Me.ToolStripSeparator4, Me.mnuQueryMenu, Me.ToolStripSeparator1, Me.mnuExecuteQuery, Me.txtCurrentDatabase, Me.ToolStripLabel1, Me.ToolStripSeparator2, Me.txtCurrentServer, Me.ToolStripLabel2, Me.ToolStripSeparator5, Me.ToolStripSeparator3, Me.mnuStopExecution})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Size = New System.Drawing.Size(860, 25)
        Me.ToolStrip1.TabIndex = 4
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'mnuScriptsLibrary
        '
        Me.mnuScriptsLibrary.Image = CType(resources.GetObject("mnuScriptsLibrary.Image"), System.Drawing.Image)
        Me.mnuScriptsLibrary.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.mnuScriptsLibrary.Name = "mnuScriptsLibrary"
        Me.mnuScriptsLibrary.Size = New System.Drawing.Size(95, 22)
        Me.mnuScriptsLibrary.Text = "Scripts Library"
        '
        'ToolStripSeparator6
        '
        Me.ToolStripSeparator6.Name = "ToolStripSeparator6"
        Me.ToolStripSeparator6.Size = New System.Drawing.Size(6, 25)
        '
        'mnuPrintMenu
        '
        Me.mnuPrintMenu.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuPrintPageSetupResults, Me.mnuPrintPreviewResults, Me.ToolStripSeparator7, Me.mnuPrintActionResults})
        Me.mnuPrintMenu.Image = CType(resources.GetObject("mnuPrintMenu.Image"), System.Drawing.Image)
        Me.mnuPrintMenu.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.mnuPrintMenu.Name = "mnuPrintMenu"
        Me.mnuPrintMenu.Size = New System.Drawing.Size(58, 22)
        Me.mnuPrintMenu.Text = "Print"
        '
        'mnuPrintPageSetupResults
        '
        Me.mnuPrintPageSetupResults.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnuPrintPageSetupResults.Image = CType(resources.GetObject("mnuPrintPageSetupResults.Image"), System.Drawing.Image)
        Me.mnuPrintPageSetupResults.Name = "mnuPrintPageSetupResults"
        Me.mnuPrintPageSetupResults.Size = New System.Drawing.Size(137, 22)
        Me.mnuPrintPageSetupResults.Text = "Page Setup"
        '
        'mnuPrintPreviewResults
        '
        Me.mnuPrintPreviewResults.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnuPrintPreviewResults.Image = CType(resources.GetObject("mnuPrintPreviewResults.Image"), System.Drawing.Image)
        Me.mnuPrintPreviewResults.Name = "mnuPrintPreviewResults"
        Me.mnuPrintPreviewResults.Size = New System.Drawing.Size(137, 22)
        Me.mnuPrintPreviewResults.Text = "Print Preview"
        '
        'ToolStripSeparator7
        '
        Me.ToolStripSeparator7.Name = "ToolStripSeparator7"
        Me.ToolStripSeparator7.Size = New System.Drawing.Size(134, 6)
        '
        'mnuPrintActionResults
        '
        Me.mnuPrintActionResults.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnuPrintActionResults.Image = CType(resources.GetObject("mnuPrintActionResults.Image"), System.Drawing.Image)
        Me.mnuPrintActionResults.Name = "mnuPrintActionResults"
        Me.mnuPrintActionResults.Size = New System.Drawing.Size(137, 22)
        Me.mnuPrintActionResults.Text = "Print"
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.ToolStripSeparator4.Size = New System.Drawing.Size(6, 25)
        '
        'mnuQueryMenu
        '
        Me.mnuQueryMenu.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuQueryLoad, Me.mnuQuerySave, Me.ToolStripSeparator8, Me.mnuQueryResultSave})
        Me.mnuQueryMenu.Image = CType(resources.GetObject("mnuQueryMenu.Image"), System.Drawing.Image)
        Me.mnuQueryMenu.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.mnuQueryMenu.Name = "mnuQueryMenu"
        Me.mnuQueryMenu.Size = New System.Drawing.Size(66, 22)
        Me.mnuQueryMenu.Text = "Query"
        '
        'mnuQueryLoad
        '
        Me.mnuQueryLoad.Image = CType(resources.GetObject("mnuQueryLoad.Image"), System.Drawing.Image)
        Me.mnuQueryLoad.Name = "mnuQueryLoad"
        Me.mnuQueryLoad.Size = New System.Drawing.Size(203, 22)
        Me.mnuQueryLoad.Text = "Load Query From File"
        '
        'mnuQuerySave
        '
        Me.mnuQuerySave.Image = CType(resources.GetObject("mnuQuerySave.Image"), System.Drawing.Image)
        Me.mnuQuerySave.Name = "mnuQuerySave"
        Me.mnuQuerySave.Size = New System.Drawing.Size(203, 22)
        Me.mnuQuerySave.Text = "Save Query To File"
        '
        'ToolStripSeparator8
        '
        Me.ToolStripSeparator8.Name = "ToolStripSeparator8"
        Me.ToolStripSeparator8.Size = New System.Drawing.Size(200, 6)
        '
        'mnuQueryResultSave
        '
        Me.mnuQueryResultSave.Image = CType(resources.GetObject("mnuQueryResultSave.Image"), System.Drawing.Image)
        Me.mnuQueryResultSave.Name = "mnuQueryResultSave"
        Me.mnuQueryResultSave.Size = New System.Drawing.Size(203, 22)
        Me.mnuQueryResultSave.Text = "Save Query Results To File"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(6, 25)
        '
        'mnuExecuteQuery
        '
        Me.mnuExecuteQuery.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuExecuteComparisonQuery, Me.ToolStripSeparator9, Me.mnuExecuteQueryRepository})
        Me.mnuExecuteQuery.Image = CType(resources.GetObject("mnuExecuteQuery.Image"), System.Drawing.Image)
        Me.mnuExecuteQuery.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.mnuExecuteQuery.Name = "mnuExecuteQuery"
        Me.mnuExecuteQuery.Size = New System.Drawing.Size(111, 22)
        Me.mnuExecuteQuery.Text = "Execute Query"
        Me.mnuExecuteQuery.ToolTipText = "Execute Query (On selected objects)"
        '
        'mnuExecuteComparisonQuery
        '
        Me.mnuExecuteComparisonQuery.Image = CType(resources.GetObject("mnuExecuteComparisonQuery.Image"), System.Drawing.Image)
        Me.mnuExecuteComparisonQuery.Name = "mnuExecuteComparisonQuery"
        Me.mnuExecuteComparisonQuery.Size = New System.Drawing.Size(205, 22)
        Me.mnuExecuteComparisonQuery.Text = "Execute Comparison Query"
        Me.mnuExecuteComparisonQuery.ToolTipText = "Execute query on selected objects and return only UNIQUE rows"
        '
        'ToolStripSeparator9
        '
        Me.ToolStripSeparator9.Name = "ToolStripSeparator9"
        Me.ToolStripSeparator9.Size = New System.Drawing.Size(202, 6)
        '
        'mnuExecuteQueryRepository
        '
        Me.mnuExecuteQueryRepository.Image = CType(resources.GetObject("mnuExecuteQueryRepository.Image"), System.Drawing.Image)
        Me.mnuExecuteQueryRepository.Name = "mnuExecuteQueryRepository"
        Me.mnuExecuteQueryRepository.Size = New System.Drawing.Size(205, 22)
        Me.mnuExecuteQueryRepository.Text = "Execute Repository Query"
        Me.mnuExecuteQueryRepository.ToolTipText = "Execute Query (On the repository server)"
        '
        'txtCurrentDatabase
        '
        Me.txtCurrentDatabase.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.txtCurrentDatabase.Name = "txtCurrentDatabase"
        Me.txtCurrentDatabase.ReadOnly = True
        Me.txtCurrentDatabase.Size = New System.Drawing.Size(120, 25)
        '
        'ToolStripLabel1
        '
        Me.ToolStripLabel1.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.ToolStripLabel1.Name = "ToolStripLabel1"
        Me.ToolStripLabel1.Size = New System.Drawing.Size(57, 22)
        Me.ToolStripLabel1.Text = "Database:"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(6, 25)
        '
        'txtCurrentServer
        '
        Me.txtCurrentServer.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.txtCurrentServer.Name = "txtCurrentServer"
        Me.txtCurrentServer.ReadOnly = True
        Me.txtCurrentServer.Size = New System.Drawing.Size(120, 25)
        '
        'ToolStripLabel2
        '
        Me.ToolStripLabel2.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.ToolStripLabel2.Name = "ToolStripLabel2"
        Me.ToolStripLabel2.Size = New System.Drawing.Size(43, 22)
        Me.ToolStripLabel2.Text = "Server:"
        '
        'ToolStripSeparator5
        '
        Me.ToolStripSeparator5.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.ToolStripSeparator5.Name = "ToolStripSeparator5"
        Me.ToolStripSeparator5.Size = New System.Drawing.Size(6, 25)
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(6, 25)
        '
        'mnuStopExecution
        '
        Me.mnuStopExecution.Enabled = False
        Me.mnuStopExecution.Image = CType(resources.GetObject("mnuStopExecution.Image"), System.Drawing.Image)
        Me.mnuStopExecution.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.mnuStopExecution.Name = "mnuStopExecution"
        Me.mnuStopExecution.Size = New System.Drawing.Size(99, 22)
        Me.mnuStopExecution.Text = "Stop Execution"
        '
        'pnlEditor
        '
        Me.pnlEditor.Controls.Add(Me.pnlResults)
        Me.pnlEditor.Controls.Add(Me.Splitter2)
        Me.pnlEditor.Controls.Add(Me.txtQuery)
        Me.pnlEditor.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlEditor.Location = New System.Drawing.Point(0, 25)
        Me.pnlEditor.Name = "pnlEditor"
        Me.pnlEditor.Size = New System.Drawing.Size(860, 437)
        Me.pnlEditor.TabIndex = 11
        '
        'pnlResults
        '
        Me.pnlResults.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pnlResults.Controls.Add(Me.tabResults)
        Me.pnlResults.Controls.Add(Me.stripResults)
        Me.pnlResults.Controls.Add(Me.webReport)
        Me.pnlResults.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlResults.Location = New System.Drawing.Point(0, 236)
        Me.pnlResults.Name = "pnlResults"
        Me.pnlResults.Size = New System.Drawing.Size(860, 201)
        Me.pnlResults.TabIndex = 12
        '
        'Splitter2
        '
        Me.Splitter2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Splitter2.Cursor = System.Windows.Forms.Cursors.SizeNS
        Me.Splitter2.Dock = System.Windows.Forms.DockStyle.Top
        Me.Splitter2.Location = New System.Drawing.Point(0, 233)
        Me.Splitter2.Name = "Splitter2"
        Me.Splitter2.Size = New System.Drawing.Size(860, 3)
        Me.Splitter2.TabIndex = 11
        Me.Splitter2.TabStop = False
        '
        'frmQuery
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.ClientSize = New System.Drawing.Size(860, 462)
        Me.Controls.Add(Me.pnlEditor)
        Me.Controls.Add(Me.ToolStrip1)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmQuery"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Multi-Server Scripting"
        Me.tabResults.ResumeLayout(False)
        Me.tabGrid.ResumeLayout(False)
        Me.tabText.ResumeLayout(False)
        Me.tabText.PerformLayout()
        Me.stripResults.ResumeLayout(False)
        Me.stripResults.PerformLayout()
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.pnlEditor.ResumeLayout(False)
        Me.pnlResults.ResumeLayout(False)
        Me.pnlResults.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
