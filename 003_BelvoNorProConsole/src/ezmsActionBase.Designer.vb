<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ezmsActionBase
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
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ezmsActionBase))
        Me.grpTime = New System.Windows.Forms.GroupBox
        Me.lblExecutingIndication = New System.Windows.Forms.Label
        Me.lblTime = New System.Windows.Forms.Label
        Me.lblTimeTitle = New System.Windows.Forms.Label
        Me.grpCurrentExecution = New System.Windows.Forms.GroupBox
        Me.txtCurrentExecution = New System.Windows.Forms.TextBox
        Me.prgCurrentExecution = New System.Windows.Forms.ProgressBar
        Me.lblCurrentExecutionProgress = New System.Windows.Forms.Label
        Me.grpProgress = New System.Windows.Forms.GroupBox
        Me.lstActionFailed = New ListView
        Me.ColumnHeader4 = (CType(New System.Windows.Forms.ColumnHeader, System.Windows.Forms.ColumnHeader))
        Me.ColumnHeader5 = (CType(New System.Windows.Forms.ColumnHeader, System.Windows.Forms.ColumnHeader))
        Me.ColumnHeader6 = (CType(New System.Windows.Forms.ColumnHeader, System.Windows.Forms.ColumnHeader))
        Me.cntmnuErrors = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.mnuCopySelected = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuCopyAll = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuCopyAllErrors = New System.Windows.Forms.ToolStripMenuItem
        Me.imgStat = New System.Windows.Forms.ImageList(Me.components)
        Me.lstActionSucceeded = New ListView
        Me.ColumnHeader1 = (CType(New System.Windows.Forms.ColumnHeader, System.Windows.Forms.ColumnHeader))
        Me.ColumnHeader2 = (CType(New System.Windows.Forms.ColumnHeader, System.Windows.Forms.ColumnHeader))
        Me.ColumnHeader3 = (CType(New System.Windows.Forms.ColumnHeader, System.Windows.Forms.ColumnHeader))
        Me.lstActionAll = New ListView
        Me.clmStatus = (CType(New System.Windows.Forms.ColumnHeader, System.Windows.Forms.ColumnHeader))
        Me.clmCommand = (CType(New System.Windows.Forms.ColumnHeader, System.Windows.Forms.ColumnHeader))
        Me.clmResults = (CType(New System.Windows.Forms.ColumnHeader, System.Windows.Forms.ColumnHeader))
        Me.toolActions = New System.Windows.Forms.ToolStrip
        Me.toolActionsLabel = New System.Windows.Forms.ToolStripLabel
        Me.toolActionSucceeded = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator
        Me.toolActionFailed = New System.Windows.Forms.ToolStripButton
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.pnlContent.SuspendLayout()
        CType(Me.pictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpTime.SuspendLayout()
        Me.grpCurrentExecution.SuspendLayout()
        Me.grpProgress.SuspendLayout()
        Me.cntmnuErrors.SuspendLayout()
        Me.toolActions.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlContent
        '
        Me.pnlContent.Controls.Add(Me.grpProgress)
        Me.pnlContent.Controls.Add(Me.grpCurrentExecution)
        Me.pnlContent.Controls.Add(Me.grpTime)
        Me.pnlContent.Padding = New System.Windows.Forms.Padding(5)
        Me.pnlContent.Size = New System.Drawing.Size(354, 288)
        '
        'pictureBox1
        '
        Me.pictureBox1.Image = My.Resources.Resources.stopwatch
        '
        'grpTime
        '
        Me.grpTime.Controls.Add(Me.lblExecutingIndication)
        Me.grpTime.Controls.Add(Me.lblTime)
        Me.grpTime.Controls.Add(Me.lblTimeTitle)
        Me.grpTime.Dock = System.Windows.Forms.DockStyle.Top
        Me.grpTime.Location = New System.Drawing.Point(5, 5)
        Me.grpTime.Name = "grpTime"
        Me.grpTime.Size = New System.Drawing.Size(344, 37)
        Me.grpTime.TabIndex = 1
        Me.grpTime.TabStop = False
        Me.grpTime.Text = "Execution Time"
        '
        'lblExecutingIndication
        '
        Me.lblExecutingIndication.AutoSize = True
        Me.lblExecutingIndication.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.lblExecutingIndication.ForeColor = System.Drawing.Color.Gray
        Me.lblExecutingIndication.Location = New System.Drawing.Point(110, 16)
        Me.lblExecutingIndication.Name = "lblExecutingIndication"
        Me.lblExecutingIndication.Size = New System.Drawing.Size(0, 13)
        Me.lblExecutingIndication.TabIndex = 8
        '
        'lblTime
        '
        Me.lblTime.AutoSize = True
        Me.lblTime.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.lblTime.ForeColor = System.Drawing.Color.DarkGreen
        Me.lblTime.Location = New System.Drawing.Point(45, 16)
        Me.lblTime.Name = "lblTime"
        Me.lblTime.Size = New System.Drawing.Size(51, 13)
        Me.lblTime.TabIndex = 3
        Me.lblTime.Text = "00:00:00"
        '
        'lblTimeTitle
        '
        Me.lblTimeTitle.AutoSize = True
        Me.lblTimeTitle.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTimeTitle.Location = New System.Drawing.Point(6, 16)
        Me.lblTimeTitle.Name = "lblTimeTitle"
        Me.lblTimeTitle.Size = New System.Drawing.Size(33, 13)
        Me.lblTimeTitle.TabIndex = 2
        Me.lblTimeTitle.Text = "Time:"
        '
        'grpCurrentExecution
        '
        Me.grpCurrentExecution.Controls.Add(Me.txtCurrentExecution)
        Me.grpCurrentExecution.Controls.Add(Me.prgCurrentExecution)
        Me.grpCurrentExecution.Controls.Add(Me.lblCurrentExecutionProgress)
        Me.grpCurrentExecution.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.grpCurrentExecution.Location = New System.Drawing.Point(5, 197)
        Me.grpCurrentExecution.Name = "grpCurrentExecution"
        Me.grpCurrentExecution.Size = New System.Drawing.Size(344, 86)
        Me.grpCurrentExecution.TabIndex = 6
        Me.grpCurrentExecution.TabStop = False
        Me.grpCurrentExecution.Text = "Current Execution Status"
        '
        'txtCurrentExecution
        '
        Me.txtCurrentExecution.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtCurrentExecution.Location = New System.Drawing.Point(6, 20)
        Me.txtCurrentExecution.Multiline = True
        Me.txtCurrentExecution.Name = "txtCurrentExecution"
        Me.txtCurrentExecution.ReadOnly = True
        Me.txtCurrentExecution.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtCurrentExecution.Size = New System.Drawing.Size(332, 42)
        Me.txtCurrentExecution.TabIndex = 1
        '
        'prgCurrentExecution
        '
        Me.prgCurrentExecution.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.prgCurrentExecution.Location = New System.Drawing.Point(6, 68)
        Me.prgCurrentExecution.Name = "prgCurrentExecution"
        Me.prgCurrentExecution.Size = New System.Drawing.Size(289, 14)
        Me.prgCurrentExecution.Step = 1
        Me.prgCurrentExecution.TabIndex = 0
        '
        'lblCurrentExecutionProgress
        '
        Me.lblCurrentExecutionProgress.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblCurrentExecutionProgress.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.lblCurrentExecutionProgress.Location = New System.Drawing.Point(289, 68)
        Me.lblCurrentExecutionProgress.Name = "lblCurrentExecutionProgress"
        Me.lblCurrentExecutionProgress.Size = New System.Drawing.Size(50, 13)
        Me.lblCurrentExecutionProgress.TabIndex = 2
        Me.lblCurrentExecutionProgress.Text = "%"
        Me.lblCurrentExecutionProgress.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'grpProgress
        '
        Me.grpProgress.Controls.Add(Me.lstActionFailed)
        Me.grpProgress.Controls.Add(Me.lstActionSucceeded)
        Me.grpProgress.Controls.Add(Me.lstActionAll)
        Me.grpProgress.Controls.Add(Me.toolActions)
        Me.grpProgress.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grpProgress.Location = New System.Drawing.Point(5, 42)
        Me.grpProgress.Name = "grpProgress"
        Me.grpProgress.Size = New System.Drawing.Size(344, 155)
        Me.grpProgress.TabIndex = 7
        Me.grpProgress.TabStop = False
        Me.grpProgress.Text = "Execution Progress"
        '
        'lstActionFailed
        '
        Me.lstActionFailed.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader4, Me.ColumnHeader5, Me.ColumnHeader6})
        Me.lstActionFailed.ContextMenuStrip = Me.cntmnuErrors
        Me.lstActionFailed.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lstActionFailed.FullRowSelect = True
        Me.lstActionFailed.GridLines = True
        Me.lstActionFailed.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.lstActionFailed.Location = New System.Drawing.Point(3, 41)
        Me.lstActionFailed.Name = "lstActionFailed"
        Me.lstActionFailed.Size = New System.Drawing.Size(338, 111)
        Me.lstActionFailed.StateImageList = Me.imgStat
        Me.lstActionFailed.TabIndex = 3
        Me.lstActionFailed.UseCompatibleStateImageBehavior = False
        Me.lstActionFailed.View = System.Windows.Forms.View.Details
        Me.lstActionFailed.Visible = False
        '
        'ColumnHeader4
        '
        Me.ColumnHeader4.Text = ""
        Me.ColumnHeader4.Width = 24
        '
        'ColumnHeader5
        '
        Me.ColumnHeader5.Text = "Command"
        Me.ColumnHeader5.Width = 127
        '
        'ColumnHeader6
        '
        Me.ColumnHeader6.Text = "Results"
        Me.ColumnHeader6.Width = 133
        '
        'cntmnuErrors
        '
        Me.cntmnuErrors.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuCopySelected, Me.mnuCopyAll, Me.mnuCopyAllErrors})
        Me.cntmnuErrors.Name = "cntmnuErrors"
        Me.cntmnuErrors.Size = New System.Drawing.Size(173, 70)
        '
        'mnuCopySelected
        '
        Me.mnuCopySelected.Image = CType(resources.GetObject("mnuCopySelected.Image"), System.Drawing.Image)
        Me.mnuCopySelected.Name = "mnuCopySelected"
        Me.mnuCopySelected.Size = New System.Drawing.Size(172, 22)
        Me.mnuCopySelected.Text = "Copy selected result"
        '
        'mnuCopyAll
        '
        Me.mnuCopyAll.Image = CType(resources.GetObject("mnuCopyAll.Image"), System.Drawing.Image)
        Me.mnuCopyAll.Name = "mnuCopyAll"
        Me.mnuCopyAll.Size = New System.Drawing.Size(172, 22)
        Me.mnuCopyAll.Text = "Copy all results"
        '
        'mnuCopyAllErrors
        '
        Me.mnuCopyAllErrors.Image = CType(resources.GetObject("mnuCopyAllErrors.Image"), System.Drawing.Image)
        Me.mnuCopyAllErrors.Name = "mnuCopyAllErrors"
        Me.mnuCopyAllErrors.Size = New System.Drawing.Size(172, 22)
        Me.mnuCopyAllErrors.Text = "Copy all errors"
        '
        'imgStat
        '
        Me.imgStat.ImageStream = CType(resources.GetObject("imgStat.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.imgStat.TransparentColor = System.Drawing.Color.Transparent
        Me.imgStat.Images.SetKeyName(0, "Status_SML_Warning.gif")
        Me.imgStat.Images.SetKeyName(1, "Sched_Success.gif")
        Me.imgStat.Images.SetKeyName(2, "Status_SML_Error.gif")
        '
        'lstActionSucceeded
        '
        Me.lstActionSucceeded.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1, Me.ColumnHeader2, Me.ColumnHeader3})
        Me.lstActionSucceeded.ContextMenuStrip = Me.cntmnuErrors
        Me.lstActionSucceeded.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lstActionSucceeded.FullRowSelect = True
        Me.lstActionSucceeded.GridLines = True
        Me.lstActionSucceeded.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.lstActionSucceeded.Location = New System.Drawing.Point(3, 41)
        Me.lstActionSucceeded.Name = "lstActionSucceeded"
        Me.lstActionSucceeded.Size = New System.Drawing.Size(338, 111)
        Me.lstActionSucceeded.StateImageList = Me.imgStat
        Me.lstActionSucceeded.TabIndex = 2
        Me.lstActionSucceeded.UseCompatibleStateImageBehavior = False
        Me.lstActionSucceeded.View = System.Windows.Forms.View.Details
        Me.lstActionSucceeded.Visible = False
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Text = ""
        Me.ColumnHeader1.Width = 24
        '
        'ColumnHeader2
        '
        Me.ColumnHeader2.Text = "Command"
        Me.ColumnHeader2.Width = 127
        '
        'ColumnHeader3
        '
        Me.ColumnHeader3.Text = "Results"
        Me.ColumnHeader3.Width = 133
        '
        'lstActionAll
        '
        Me.lstActionAll.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.clmStatus, Me.clmCommand, Me.clmResults})
        Me.lstActionAll.ContextMenuStrip = Me.cntmnuErrors
        Me.lstActionAll.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lstActionAll.FullRowSelect = True
        Me.lstActionAll.GridLines = True
        Me.lstActionAll.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.lstActionAll.Location = New System.Drawing.Point(3, 41)
        Me.lstActionAll.Name = "lstActionAll"
        Me.lstActionAll.Size = New System.Drawing.Size(338, 111)
        Me.lstActionAll.StateImageList = Me.imgStat
        Me.lstActionAll.TabIndex = 0
        Me.lstActionAll.UseCompatibleStateImageBehavior = False
        Me.lstActionAll.View = System.Windows.Forms.View.Details
        '
        'clmStatus
        '
        Me.clmStatus.Text = ""
        Me.clmStatus.Width = 24
        '
        'clmCommand
        '
        Me.clmCommand.Text = "Command"
        Me.clmCommand.Width = 127
        '
        'clmResults
        '
        Me.clmResults.Text = "Results"
        Me.clmResults.Width = 133
        '
        'toolActions
        '
        Me.toolActions.BackColor = System.Drawing.SystemColors.Control
        Me.toolActions.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.toolActions.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.toolActions.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.toolActionsLabel, Me.toolActionSucceeded, Me.ToolStripSeparator1, Me.toolActionFailed})
        Me.toolActions.Location = New System.Drawing.Point(3, 16)
        Me.toolActions.Name = "toolActions"
        Me.toolActions.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
        Me.toolActions.Size = New System.Drawing.Size(338, 25)
        Me.toolActions.TabIndex = 1
        Me.toolActions.Text = "ToolStrip1"
        '
        'toolActionsLabel
        '
        Me.toolActionsLabel.Name = "toolActionsLabel"
        Me.toolActionsLabel.Size = New System.Drawing.Size(75, 22)
        Me.toolActionsLabel.Text = "Action Status:"
        '
        'toolActionSucceeded
        '
        Me.toolActionSucceeded.AutoSize = False
        Me.toolActionSucceeded.Checked = True
        Me.toolActionSucceeded.CheckOnClick = True
        Me.toolActionSucceeded.CheckState = System.Windows.Forms.CheckState.Checked
        Me.toolActionSucceeded.Image = CType(resources.GetObject("toolActionSucceeded.Image"), System.Drawing.Image)
        Me.toolActionSucceeded.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.toolActionSucceeded.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.toolActionSucceeded.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.toolActionSucceeded.Name = "toolActionSucceeded"
        Me.toolActionSucceeded.Size = New System.Drawing.Size(112, 20)
        Me.toolActionSucceeded.Text = "Succeeded"
        Me.toolActionSucceeded.ToolTipText = "Show/Hide succeeded actions"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.AutoSize = False
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(6, 22)
        '
        'toolActionFailed
        '
        Me.toolActionFailed.AutoSize = False
        Me.toolActionFailed.Checked = True
        Me.toolActionFailed.CheckOnClick = True
        Me.toolActionFailed.CheckState = System.Windows.Forms.CheckState.Checked
        Me.toolActionFailed.Image = CType(resources.GetObject("toolActionFailed.Image"), System.Drawing.Image)
        Me.toolActionFailed.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.toolActionFailed.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.toolActionFailed.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.toolActionFailed.Name = "toolActionFailed"
        Me.toolActionFailed.Size = New System.Drawing.Size(112, 20)
        Me.toolActionFailed.Text = "Failed"
        Me.toolActionFailed.ToolTipText = "Show/Hide failed actions"
        '
        'ezmsActionBase
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.ClientSize = New System.Drawing.Size(354, 408)
        Me.DialogIcon = My.Resources.Resources.stopwatch
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Sizable
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "ezmsActionBase"
        Me.SubTitle = "Command Title"
        Me.Controls.SetChildIndex(Me.pnlContent, 0)
        Me.pnlContent.ResumeLayout(False)
        CType(Me.pictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpTime.ResumeLayout(False)
        Me.grpTime.PerformLayout()
        Me.grpCurrentExecution.ResumeLayout(False)
        Me.grpCurrentExecution.PerformLayout()
        Me.grpProgress.ResumeLayout(False)
        Me.grpProgress.PerformLayout()
        Me.cntmnuErrors.ResumeLayout(False)
        Me.toolActions.ResumeLayout(False)
        Me.toolActions.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents grpTime As System.Windows.Forms.GroupBox
    Friend WithEvents lblTime As System.Windows.Forms.Label
    Friend WithEvents lblTimeTitle As System.Windows.Forms.Label
    Friend WithEvents grpCurrentExecution As System.Windows.Forms.GroupBox
    Friend WithEvents txtCurrentExecution As System.Windows.Forms.TextBox
    Friend WithEvents prgCurrentExecution As System.Windows.Forms.ProgressBar
    Friend WithEvents lblCurrentExecutionProgress As System.Windows.Forms.Label
    Friend WithEvents grpProgress As System.Windows.Forms.GroupBox
    Friend WithEvents lstActionAll As ListView
    Friend WithEvents clmStatus As System.Windows.Forms.ColumnHeader
    Friend WithEvents clmCommand As System.Windows.Forms.ColumnHeader
    Friend WithEvents clmResults As System.Windows.Forms.ColumnHeader
    Friend WithEvents lblExecutingIndication As System.Windows.Forms.Label
    Friend WithEvents cntmnuErrors As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents mnuCopySelected As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuCopyAll As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuCopyAllErrors As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents imgStat As System.Windows.Forms.ImageList
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents toolActions As System.Windows.Forms.ToolStrip
    Friend WithEvents toolActionSucceeded As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents toolActionFailed As System.Windows.Forms.ToolStripButton
    Friend WithEvents lstActionFailed As ListView
    Friend WithEvents ColumnHeader4 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader5 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader6 As System.Windows.Forms.ColumnHeader
    Friend WithEvents lstActionSucceeded As ListView
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader2 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader3 As System.Windows.Forms.ColumnHeader
    Friend WithEvents toolActionsLabel As System.Windows.Forms.ToolStripLabel
End Class
