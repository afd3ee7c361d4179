<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmEntStatus
    Inherits frmMdiBaseForm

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
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmEntStatus))
        Me.toolMain = New System.Windows.Forms.ToolStrip
        Me.mnuView = New System.Windows.Forms.ToolStripDropDownButton
        Me.mnuViewAllServers = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuViewServersOnServersGroup = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuViewSelectedServers = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator7 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuViewDatabasesOnServer = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuViewDatabasesOnServersGroup = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuViewSelectedDatabases = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator
        Me.btnViewMode = New System.Windows.Forms.ToolStripDropDownButton
        Me.mnuViewGallery = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuViewThumb = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuViewList = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuViewColumns = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator
        Me.ToolStripLabel1 = New System.Windows.Forms.ToolStripLabel
        Me.ToolStripComboBox1 = New System.Windows.Forms.ToolStripComboBox
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator
        Me.btInformation = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator
        Me.btWarnings = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator6 = New System.Windows.Forms.ToolStripSeparator
        Me.btErrors = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator
        Me.ToolStripLabel2 = New System.Windows.Forms.ToolStripLabel
        Me.mnuReloadScreen = New System.Windows.Forms.ToolStripButton
        Me.HtmlWindow1 = New HTMLayout.HtmlWindow
        Me.toolMain.SuspendLayout()
        Me.SuspendLayout()
        '
        'toolMain
        '
        Me.toolMain.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuView, Me.ToolStripSeparator2, Me.btnViewMode, Me.ToolStripSeparator1, Me.ToolStripLabel1, Me.ToolStripComboBox1, Me.ToolStripSeparator3, Me.btInformation, Me.ToolStripSeparator5, Me.btWarnings, Me.ToolStripSeparator6, Me.btErrors, Me.ToolStripSeparator4, Me.ToolStripLabel2, Me.mnuReloadScreen})
        Me.toolMain.Location = New System.Drawing.Point(0, 0)
        Me.toolMain.Name = "toolMain"
        Me.toolMain.Size = New System.Drawing.Size(774, 25)
        Me.toolMain.TabIndex = 0
        Me.toolMain.Text = "ToolStrip1"
        '
        'mnuView
        '
        Me.mnuView.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuViewAllServers, Me.mnuViewServersOnServersGroup, Me.mnuViewSelectedServers, Me.ToolStripSeparator7, Me.mnuViewDatabasesOnServer, Me.mnuViewDatabasesOnServersGroup, Me.mnuViewSelectedDatabases})
        Me.mnuView.ForeColor = System.Drawing.SystemColors.ControlText
        Me.mnuView.Image = CType(resources.GetObject("mnuView.Image"), System.Drawing.Image)
        Me.mnuView.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.mnuView.Name = "mnuView"
        Me.mnuView.Size = New System.Drawing.Size(70, 22)
        Me.mnuView.Text = "Display"
        '
        'mnuViewAllServers
        '
        Me.mnuViewAllServers.Image = CType(resources.GetObject("mnuViewAllServers.Image"), System.Drawing.Image)
        Me.mnuViewAllServers.Name = "mnuViewAllServers"
        Me.mnuViewAllServers.Size = New System.Drawing.Size(258, 22)
        Me.mnuViewAllServers.Text = "All Servers"
        '
        'mnuViewServersOnServersGroup
        '
        Me.mnuViewServersOnServersGroup.Image = CType(resources.GetObject("mnuViewServersOnServersGroup.Image"), System.Drawing.Image)
        Me.mnuViewServersOnServersGroup.Name = "mnuViewServersOnServersGroup"
        Me.mnuViewServersOnServersGroup.Size = New System.Drawing.Size(258, 22)
        Me.mnuViewServersOnServersGroup.Text = "Servers On Selected Servers Group"
        '
        'mnuViewSelectedServers
        '
        Me.mnuViewSelectedServers.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnuViewSelectedServers.Image = CType(resources.GetObject("mnuViewSelectedServers.Image"), System.Drawing.Image)
        Me.mnuViewSelectedServers.Name = "mnuViewSelectedServers"
        Me.mnuViewSelectedServers.Size = New System.Drawing.Size(258, 22)
        Me.mnuViewSelectedServers.Text = "Selected Servers"
        '
        'ToolStripSeparator7
        '
        Me.ToolStripSeparator7.Name = "ToolStripSeparator7"
        Me.ToolStripSeparator7.Size = New System.Drawing.Size(255, 6)
        '
        'mnuViewDatabasesOnServer
        '
        Me.mnuViewDatabasesOnServer.Image = CType(resources.GetObject("mnuViewDatabasesOnServer.Image"), System.Drawing.Image)
        Me.mnuViewDatabasesOnServer.Name = "mnuViewDatabasesOnServer"
        Me.mnuViewDatabasesOnServer.Size = New System.Drawing.Size(258, 22)
        Me.mnuViewDatabasesOnServer.Text = "Databases On Selected Server"
        '
        'mnuViewDatabasesOnServersGroup
        '
        Me.mnuViewDatabasesOnServersGroup.Image = CType(resources.GetObject("mnuViewDatabasesOnServersGroup.Image"), System.Drawing.Image)
        Me.mnuViewDatabasesOnServersGroup.Name = "mnuViewDatabasesOnServersGroup"
        Me.mnuViewDatabasesOnServersGroup.Size = New System.Drawing.Size(258, 22)
        Me.mnuViewDatabasesOnServersGroup.Text = "Databases On Selected Servers Group"
        '
        'mnuViewSelectedDatabases
        '
        Me.mnuViewSelectedDatabases.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnuViewSelectedDatabases.Image = CType(resources.GetObject("mnuViewSelectedDatabases.Image"), System.Drawing.Image)
        Me.mnuViewSelectedDatabases.Name = "mnuViewSelectedDatabases"
        Me.mnuViewSelectedDatabases.Size = New System.Drawing.Size(258, 22)
        Me.mnuViewSelectedDatabases.Text = "Selected Databases"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(6, 25)
        '
        'btnViewMode
        '
        Me.btnViewMode.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuViewGallery, Me.mnuViewThumb, Me.mnuViewList, Me.mnuViewColumns})
        Me.btnViewMode.Image = CType(resources.GetObject("btnViewMode.Image"), System.Drawing.Image)
        Me.btnViewMode.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnViewMode.Name = "btnViewMode"
        Me.btnViewMode.Size = New System.Drawing.Size(69, 22)
        Me.btnViewMode.Text = "Gallery"
        Me.btnViewMode.ToolTipText = "View Mode"
        '
        'mnuViewGallery
        '
        Me.mnuViewGallery.Image = CType(resources.GetObject("mnuViewGallery.Image"), System.Drawing.Image)
        Me.mnuViewGallery.Name = "mnuViewGallery"
        Me.mnuViewGallery.Size = New System.Drawing.Size(127, 22)
        Me.mnuViewGallery.Text = "Gallery"
        '
        'mnuViewThumb
        '
        Me.mnuViewThumb.Image = CType(resources.GetObject("mnuViewThumb.Image"), System.Drawing.Image)
        Me.mnuViewThumb.Name = "mnuViewThumb"
        Me.mnuViewThumb.Size = New System.Drawing.Size(127, 22)
        Me.mnuViewThumb.Text = "Thumbnails"
        '
        'mnuViewList
        '
        Me.mnuViewList.Image = CType(resources.GetObject("mnuViewList.Image"), System.Drawing.Image)
        Me.mnuViewList.Name = "mnuViewList"
        Me.mnuViewList.Size = New System.Drawing.Size(127, 22)
        Me.mnuViewList.Text = "List"
        '
        'mnuViewColumns
        '
        Me.mnuViewColumns.Image = CType(resources.GetObject("mnuViewColumns.Image"), System.Drawing.Image)
        Me.mnuViewColumns.Name = "mnuViewColumns"
        Me.mnuViewColumns.Size = New System.Drawing.Size(127, 22)
        Me.mnuViewColumns.Text = "Columns"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(6, 25)
        '
        'ToolStripLabel1
        '
        Me.ToolStripLabel1.Name = "ToolStripLabel1"
        Me.ToolStripLabel1.Size = New System.Drawing.Size(72, 22)
        Me.ToolStripLabel1.Text = "Refresh rate:"
        '
        'ToolStripComboBox1
        '
        Me.ToolStripComboBox1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ToolStripComboBox1.Items.AddRange(New Object() {"100 ms", "500 ms", "1 sec", "5 sec"})
        Me.ToolStripComboBox1.Name = "ToolStripComboBox1"
        Me.ToolStripComboBox1.Size = New System.Drawing.Size(121, 25)
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(6, 25)
        '
        'btInformation
        '
        Me.btInformation.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.btInformation.CheckState = System.Windows.Forms.CheckState.Checked
        Me.btInformation.CheckOnClick = True
        Me.btInformation.Checked = My.MySettings.Default.StatusShowInfo
        Me.btInformation.Image = CType(resources.GetObject("btInformation.Image"), System.Drawing.Image)
        Me.btInformation.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btInformation.Name = "btInformation"
        Me.btInformation.Size = New System.Drawing.Size(92, 22)
        Me.btInformation.Text = "0 Information"
        Me.btInformation.ToolTipText = "Show/Hide items with information"
        '
        'ToolStripSeparator5
        '
        Me.ToolStripSeparator5.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.ToolStripSeparator5.Name = "ToolStripSeparator5"
        Me.ToolStripSeparator5.Size = New System.Drawing.Size(6, 25)
        '
        'btWarnings
        '
        Me.btWarnings.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.btWarnings.CheckState = System.Windows.Forms.CheckState.Checked
        Me.btWarnings.CheckOnClick = True
        Me.btWarnings.Checked = My.MySettings.Default.StatusShowWarnings
        Me.btWarnings.Image = CType(resources.GetObject("btWarnings.Image"), System.Drawing.Image)
        Me.btWarnings.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btWarnings.Name = "btWarnings"
        Me.btWarnings.Size = New System.Drawing.Size(81, 22)
        Me.btWarnings.Text = "0 Warnings"
        Me.btWarnings.ToolTipText = "Show/Hide items with warnings"
        '
        'ToolStripSeparator6
        '
        Me.ToolStripSeparator6.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.ToolStripSeparator6.Name = "ToolStripSeparator6"
        Me.ToolStripSeparator6.Size = New System.Drawing.Size(6, 25)
        '
        'btErrors
        '
        Me.btErrors.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.btErrors.CheckState = System.Windows.Forms.CheckState.Checked
        Me.btErrors.CheckOnClick = True
        Me.btErrors.Checked = My.MySettings.Default.StatusShowErrors
        Me.btErrors.Image = CType(resources.GetObject("btErrors.Image"), System.Drawing.Image)
        Me.btErrors.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btErrors.Name = "btErrors"
        Me.btErrors.Size = New System.Drawing.Size(65, 22)
        Me.btErrors.Text = "0 Errors"
        Me.btErrors.ToolTipText = "Show/Hide items with errors"
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.ToolStripSeparator4.Size = New System.Drawing.Size(6, 25)
        '
        'ToolStripLabel2
        '
        Me.ToolStripLabel2.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.ToolStripLabel2.Name = "ToolStripLabel2"
        Me.ToolStripLabel2.Size = New System.Drawing.Size(51, 22)
        Me.ToolStripLabel2.Text = "Severity:"
        '
        'mnuReloadScreen
        '
        Me.mnuReloadScreen.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.mnuReloadScreen.Image = CType(resources.GetObject("mnuReloadScreen.Image"), System.Drawing.Image)
        Me.mnuReloadScreen.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.mnuReloadScreen.Name = "mnuReloadScreen"
        Me.mnuReloadScreen.Size = New System.Drawing.Size(44, 22)
        Me.mnuReloadScreen.Text = "Reload"
        Me.mnuReloadScreen.ToolTipText = "Reload status screen"
        '
        'HtmlWindow1
        '
        Me.HtmlWindow1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.HtmlWindow1.Location = New System.Drawing.Point(0, 25)
        Me.HtmlWindow1.Name = "HtmlWindow1"
        Me.HtmlWindow1.Size = New System.Drawing.Size(774, 490)
        Me.HtmlWindow1.TabIndex = 1
        Me.HtmlWindow1.Text = "<table style='width:100%; height: 100%'><tr><td align='center'>" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "<h1>" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Please wait..." & _
            "<br>" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Loading servers list" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "</h1>" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "</td></tr></table>"
        '
        'frmEntStatus
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoScroll = True
        Me.BackColor = System.Drawing.Color.WhiteSmoke
        Me.ClientSize = New System.Drawing.Size(774, 515)
        Me.Controls.Add(Me.HtmlWindow1)
        Me.Controls.Add(Me.toolMain)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmEntStatus"
        Me.Text = "Dashboard"
        Me.toolMain.ResumeLayout(False)
        Me.toolMain.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents toolMain As System.Windows.Forms.ToolStrip
    Friend WithEvents HtmlWindow1 As HTMLayout.HtmlWindow
    Friend WithEvents btnViewMode As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents mnuViewGallery As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuViewThumb As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripLabel1 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents ToolStripComboBox1 As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents btErrors As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripLabel2 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents btWarnings As System.Windows.Forms.ToolStripButton
    Friend WithEvents btInformation As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator6 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuViewList As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuViewColumns As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuView As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents mnuViewAllServers As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuViewServersOnServersGroup As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator7 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuViewDatabasesOnServer As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuViewDatabasesOnServersGroup As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuViewSelectedServers As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuViewSelectedDatabases As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuReloadScreen As System.Windows.Forms.ToolStripButton
End Class
