<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ezmsRestoreDatabaseWizard
    Inherits ezmsWizardDialog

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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ezmsRestoreDatabaseWizard))
        Me.tabBackUpSelection = New System.Windows.Forms.TabPage()
        Me.UsrMcDbBackup1 = New BelvoNor.Pro.Console.usrMcDbBackup()
        Me.imglstZip = New System.Windows.Forms.ImageList(Me.components)
        Me.TabRestoreOptions = New System.Windows.Forms.TabPage()
        Me.GrpBackup = New System.Windows.Forms.GroupBox()
        Me.lblDaysTitle = New System.Windows.Forms.Label()
        Me.radBackupLocationDefault = New System.Windows.Forms.RadioButton()
        Me.numExpiration = New System.Windows.Forms.NumericUpDown()
        Me.chkExpiration = New System.Windows.Forms.CheckBox()
        Me.radBackupLocationManual = New System.Windows.Forms.RadioButton()
        Me.chkCompress = New System.Windows.Forms.CheckBox()
        Me.txtManualLocation = New System.Windows.Forms.TextBox()
        Me.btnBrowse = New System.Windows.Forms.Button()
        Me.chkBackup = New System.Windows.Forms.CheckBox()
        Me.chkKeepOpen = New System.Windows.Forms.CheckBox()
        Me.TabSummary = New System.Windows.Forms.TabPage()
        Me.HtmlWindow1 = New HTMLayout.HtmlWindow()
        Me.tabPointOfTime = New System.Windows.Forms.TabPage()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.dtmRestoreDate = New System.Windows.Forms.DateTimePicker()
        Me.dtmRestoreTime = New System.Windows.Forms.DateTimePicker()
        Me.lblError = New System.Windows.Forms.Label()
        Me.calRestore = New System.Windows.Forms.MonthCalendar()
        Me.lstRestorePot = New ListView()
        Me.ColumnHeader1 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.clmFrom = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.clmTo = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.TabExternal = New System.Windows.Forms.TabPage()
        Me.radBackupTypeDifferential = New System.Windows.Forms.RadioButton()
        Me.radBackupTypeLog = New System.Windows.Forms.RadioButton()
        Me.radBackupTypeData = New System.Windows.Forms.RadioButton()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.lblExternalTitle = New System.Windows.Forms.Label()
        Me.lstContent = New ListView()
        Me.ColumnHeader2 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.clmServerName = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader3 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.clmBackupType = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.clmBackupFinish = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.txtExternal = New System.Windows.Forms.TextBox()
        Me.lblContentTitle = New System.Windows.Forms.Label()
        Me.btnBrowseExternal = New System.Windows.Forms.Button()
        Me.btnVerifyBackup = New System.Windows.Forms.Button()
        Me.btnViewContent = New System.Windows.Forms.Button()
        Me.TabNewDataBase = New System.Windows.Forms.TabPage()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.chkNewDbKeepOpen = New System.Windows.Forms.CheckBox()
        Me.lblNewDatabaseNameTitle = New System.Windows.Forms.Label()
        Me.cmbRestoreNewDatabaseName = New System.Windows.Forms.ComboBox()
        Me.btnLogBrowse = New System.Windows.Forms.Button()
        Me.lblDataLocationTitle = New System.Windows.Forms.Label()
        Me.btnDataBrowse = New System.Windows.Forms.Button()
        Me.txtDataLocation = New System.Windows.Forms.TextBox()
        Me.lblLogLocationTitle = New System.Windows.Forms.Label()
        Me.txtLogLocation = New System.Windows.Forms.TextBox()
        Me.grpExistingDB = New System.Windows.Forms.GroupBox()
        Me.cmbRestoreFromDatabaseName = New System.Windows.Forms.ComboBox()
        Me.lblDatabaseNameTitle = New System.Windows.Forms.Label()
        Me.grpServerName = New System.Windows.Forms.GroupBox()
        Me.pnlSourceServerName = New System.Windows.Forms.Panel()
        Me.cmbRestoreFromServerName = New System.Windows.Forms.ComboBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.lblNote = New System.Windows.Forms.Label()
        Me.tabControl1.SuspendLayout()
        CType(Me.pictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabBackUpSelection.SuspendLayout()
        Me.TabRestoreOptions.SuspendLayout()
        Me.GrpBackup.SuspendLayout()
        CType(Me.numExpiration, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabSummary.SuspendLayout()
        Me.tabPointOfTime.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.TabExternal.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.TabNewDataBase.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.grpExistingDB.SuspendLayout()
        Me.grpServerName.SuspendLayout()
        Me.pnlSourceServerName.SuspendLayout()
        Me.SuspendLayout()
        '
        'tabControl1
        '
        Me.tabControl1.Controls.Add(Me.TabNewDataBase)
        Me.tabControl1.Controls.Add(Me.tabBackUpSelection)
        Me.tabControl1.Controls.Add(Me.tabPointOfTime)
        Me.tabControl1.Controls.Add(Me.TabExternal)
        Me.tabControl1.Controls.Add(Me.TabRestoreOptions)
        Me.tabControl1.Controls.Add(Me.TabSummary)
        Me.tabControl1.Size = New System.Drawing.Size(474, 292)
        '
        'pictureBox1
        '
        Me.pictureBox1.Image = My.Resources.Resources.data_previous
        '
        'tabBackUpSelection
        '
        Me.tabBackUpSelection.Controls.Add(Me.UsrMcDbBackup1)
        Me.tabBackUpSelection.Location = New System.Drawing.Point(4, 25)
        Me.tabBackUpSelection.Name = "tabBackUpSelection"
        Me.tabBackUpSelection.Padding = New System.Windows.Forms.Padding(3)
        Me.tabBackUpSelection.Size = New System.Drawing.Size(466, 263)
        Me.tabBackUpSelection.TabIndex = 0
        Me.tabBackUpSelection.Text = "Backup Selection"
        Me.tabBackUpSelection.UseVisualStyleBackColor = True
        '
        'UsrMcDbBackup1
        '
        Me.UsrMcDbBackup1.BackColor = System.Drawing.SystemColors.Control
        Me.UsrMcDbBackup1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.UsrMcDbBackup1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.UsrMcDbBackup1.Location = New System.Drawing.Point(3, 3)
        Me.UsrMcDbBackup1.Name = "UsrMcDbBackup1"
        Me.UsrMcDbBackup1.Size = New System.Drawing.Size(460, 257)
        Me.UsrMcDbBackup1.TabIndex = 0
        '
        'imglstZip
        '
        Me.imglstZip.ImageStream = CType(resources.GetObject("imglstZip.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.imglstZip.TransparentColor = System.Drawing.Color.Transparent
        Me.imglstZip.Images.SetKeyName(0, "zipped_no.gif")
        Me.imglstZip.Images.SetKeyName(1, "")
        Me.imglstZip.Images.SetKeyName(2, "zipped_act.gif")
        '
        'TabRestoreOptions
        '
        Me.TabRestoreOptions.Controls.Add(Me.GrpBackup)
        Me.TabRestoreOptions.Controls.Add(Me.chkBackup)
        Me.TabRestoreOptions.Controls.Add(Me.chkKeepOpen)
        Me.TabRestoreOptions.Location = New System.Drawing.Point(4, 25)
        Me.TabRestoreOptions.Name = "TabRestoreOptions"
        Me.TabRestoreOptions.Padding = New System.Windows.Forms.Padding(3)
        Me.TabRestoreOptions.Size = New System.Drawing.Size(466, 263)
        Me.TabRestoreOptions.TabIndex = 1
        Me.TabRestoreOptions.Text = "Restore Options"
        Me.TabRestoreOptions.UseVisualStyleBackColor = True
        '
        'GrpBackup
        '
        Me.GrpBackup.Controls.Add(Me.lblDaysTitle)
        Me.GrpBackup.Controls.Add(Me.radBackupLocationDefault)
        Me.GrpBackup.Controls.Add(Me.numExpiration)
        Me.GrpBackup.Controls.Add(Me.chkExpiration)
        Me.GrpBackup.Controls.Add(Me.radBackupLocationManual)
        Me.GrpBackup.Controls.Add(Me.chkCompress)
        Me.GrpBackup.Controls.Add(Me.txtManualLocation)
        Me.GrpBackup.Controls.Add(Me.btnBrowse)
        Me.GrpBackup.Dock = System.Windows.Forms.DockStyle.Top
        Me.GrpBackup.Enabled = False
        Me.GrpBackup.Location = New System.Drawing.Point(3, 56)
        Me.GrpBackup.Name = "GrpBackup"
        Me.GrpBackup.Size = New System.Drawing.Size(460, 142)
        Me.GrpBackup.TabIndex = 35
        Me.GrpBackup.TabStop = False
        Me.GrpBackup.Text = "Backup Options"
        '
        'lblDaysTitle
        '
        Me.lblDaysTitle.AutoSize = True
        Me.lblDaysTitle.Location = New System.Drawing.Point(147, 117)
        Me.lblDaysTitle.Name = "lblDaysTitle"
        Me.lblDaysTitle.Size = New System.Drawing.Size(35, 13)
        Me.lblDaysTitle.TabIndex = 34
        Me.lblDaysTitle.Text = "day(s)"
        '
        'radBackupLocationDefault
        '
        Me.radBackupLocationDefault.AutoSize = True
        Me.radBackupLocationDefault.Checked = True
        Me.radBackupLocationDefault.Location = New System.Drawing.Point(6, 19)
        Me.radBackupLocationDefault.Name = "radBackupLocationDefault"
        Me.radBackupLocationDefault.Size = New System.Drawing.Size(158, 17)
        Me.radBackupLocationDefault.TabIndex = 30
        Me.radBackupLocationDefault.TabStop = True
        Me.radBackupLocationDefault.Text = "Use default backup location"
        Me.radBackupLocationDefault.UseVisualStyleBackColor = True
        '
        'numExpiration
        '
        Me.numExpiration.Location = New System.Drawing.Point(99, 112)
        Me.numExpiration.Maximum = New Decimal(New Integer() {180, 0, 0, 0})
        Me.numExpiration.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.numExpiration.Name = "numExpiration"
        Me.numExpiration.Size = New System.Drawing.Size(42, 20)
        Me.numExpiration.TabIndex = 33
        Me.numExpiration.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.numExpiration.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'chkExpiration
        '
        Me.chkExpiration.AutoSize = True
        Me.chkExpiration.Checked = True
        Me.chkExpiration.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkExpiration.Location = New System.Drawing.Point(6, 113)
        Me.chkExpiration.Name = "chkExpiration"
        Me.chkExpiration.Size = New System.Drawing.Size(87, 17)
        Me.chkExpiration.TabIndex = 32
        Me.chkExpiration.Text = "Expires after:"
        Me.chkExpiration.UseVisualStyleBackColor = True
        '
        'radBackupLocationManual
        '
        Me.radBackupLocationManual.AutoSize = True
        Me.radBackupLocationManual.Location = New System.Drawing.Point(6, 40)
        Me.radBackupLocationManual.Name = "radBackupLocationManual"
        Me.radBackupLocationManual.Size = New System.Drawing.Size(139, 17)
        Me.radBackupLocationManual.TabIndex = 31
        Me.radBackupLocationManual.TabStop = True
        Me.radBackupLocationManual.Text = "Manual backup location"
        Me.radBackupLocationManual.UseVisualStyleBackColor = True
        '
        'chkCompress
        '
        Me.chkCompress.AutoSize = True
        Me.chkCompress.Checked = True
        Me.chkCompress.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkCompress.Location = New System.Drawing.Point(6, 90)
        Me.chkCompress.Name = "chkCompress"
        Me.chkCompress.Size = New System.Drawing.Size(127, 17)
        Me.chkCompress.TabIndex = 29
        Me.chkCompress.Text = "Compress backup file"
        Me.chkCompress.UseVisualStyleBackColor = True
        '
        'txtManualLocation
        '
        Me.txtManualLocation.Enabled = False
        Me.txtManualLocation.Location = New System.Drawing.Point(6, 63)
        Me.txtManualLocation.Name = "txtManualLocation"
        Me.txtManualLocation.Size = New System.Drawing.Size(215, 20)
        Me.txtManualLocation.TabIndex = 25
        '
        'btnBrowse
        '
        Me.btnBrowse.Enabled = False
        Me.btnBrowse.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnBrowse.Location = New System.Drawing.Point(227, 63)
        Me.btnBrowse.Name = "btnBrowse"
        Me.btnBrowse.Size = New System.Drawing.Size(65, 20)
        Me.btnBrowse.TabIndex = 26
        Me.btnBrowse.Text = "Browse"
        Me.btnBrowse.UseVisualStyleBackColor = True
        '
        'chkBackup
        '
        Me.chkBackup.Dock = System.Windows.Forms.DockStyle.Top
        Me.chkBackup.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.chkBackup.Location = New System.Drawing.Point(3, 32)
        Me.chkBackup.Name = "chkBackup"
        Me.chkBackup.Size = New System.Drawing.Size(460, 24)
        Me.chkBackup.TabIndex = 27
        Me.chkBackup.Text = "Perform a FULL DATA backup before restoring"
        Me.chkBackup.UseVisualStyleBackColor = True
        '
        'chkKeepOpen
        '
        Me.chkKeepOpen.Dock = System.Windows.Forms.DockStyle.Top
        Me.chkKeepOpen.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.chkKeepOpen.Location = New System.Drawing.Point(3, 3)
        Me.chkKeepOpen.Name = "chkKeepOpen"
        Me.chkKeepOpen.Size = New System.Drawing.Size(460, 29)
        Me.chkKeepOpen.TabIndex = 36
        Me.chkKeepOpen.Text = "When restore operation is finished, keep the database open (loading)"
        Me.chkKeepOpen.UseVisualStyleBackColor = True
        '
        'TabSummary
        '
        Me.TabSummary.Controls.Add(Me.HtmlWindow1)
        Me.TabSummary.Location = New System.Drawing.Point(4, 25)
        Me.TabSummary.Name = "TabSummary"
        Me.TabSummary.Padding = New System.Windows.Forms.Padding(3)
        Me.TabSummary.Size = New System.Drawing.Size(466, 263)
        Me.TabSummary.TabIndex = 2
        Me.TabSummary.Text = "Summary"
        Me.TabSummary.UseVisualStyleBackColor = True
        '
        'HtmlWindow1
        '
        Me.HtmlWindow1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.HtmlWindow1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.HtmlWindow1.Location = New System.Drawing.Point(3, 3)
        Me.HtmlWindow1.Name = "HtmlWindow1"
        Me.HtmlWindow1.Size = New System.Drawing.Size(460, 257)
        Me.HtmlWindow1.TabIndex = 1
        Me.HtmlWindow1.Text = Nothing
        '
        'tabPointOfTime
        '
        Me.tabPointOfTime.Controls.Add(Me.GroupBox2)
        Me.tabPointOfTime.Controls.Add(Me.lblError)
        Me.tabPointOfTime.Controls.Add(Me.calRestore)
        Me.tabPointOfTime.Controls.Add(Me.lstRestorePot)
        Me.tabPointOfTime.Location = New System.Drawing.Point(4, 25)
        Me.tabPointOfTime.Name = "tabPointOfTime"
        Me.tabPointOfTime.Padding = New System.Windows.Forms.Padding(3)
        Me.tabPointOfTime.Size = New System.Drawing.Size(466, 263)
        Me.tabPointOfTime.TabIndex = 4
        Me.tabPointOfTime.Text = "Point In Time"
        Me.tabPointOfTime.UseVisualStyleBackColor = True
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.dtmRestoreDate)
        Me.GroupBox2.Controls.Add(Me.dtmRestoreTime)
        Me.GroupBox2.Location = New System.Drawing.Point(202, 164)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(256, 40)
        Me.GroupBox2.TabIndex = 13
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Select Time To Restore"
        '
        'dtmRestoreDate
        '
        Me.dtmRestoreDate.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dtmRestoreDate.Location = New System.Drawing.Point(6, 14)
        Me.dtmRestoreDate.Name = "dtmRestoreDate"
        Me.dtmRestoreDate.Size = New System.Drawing.Size(105, 20)
        Me.dtmRestoreDate.TabIndex = 10
        '
        'dtmRestoreTime
        '
        Me.dtmRestoreTime.Format = System.Windows.Forms.DateTimePickerFormat.Time
        Me.dtmRestoreTime.Location = New System.Drawing.Point(156, 14)
        Me.dtmRestoreTime.Name = "dtmRestoreTime"
        Me.dtmRestoreTime.ShowUpDown = True
        Me.dtmRestoreTime.Size = New System.Drawing.Size(94, 20)
        Me.dtmRestoreTime.TabIndex = 11
        '
        'lblError
        '
        Me.lblError.ForeColor = System.Drawing.Color.Red
        Me.lblError.Location = New System.Drawing.Point(178, 207)
        Me.lblError.Name = "lblError"
        Me.lblError.Size = New System.Drawing.Size(280, 42)
        Me.lblError.TabIndex = 9
        Me.lblError.Text = "Database could NOT be restored to the selected date and time, please select a val" & _
            "id date and time according to the point of time restore availability."
        Me.lblError.Visible = False
        '
        'calRestore
        '
        Me.calRestore.BackColor = System.Drawing.Color.WhiteSmoke
        Me.calRestore.Location = New System.Drawing.Point(9, 9)
        Me.calRestore.MaxSelectionCount = 1
        Me.calRestore.Name = "calRestore"
        Me.calRestore.TabIndex = 12
        Me.calRestore.TitleBackColor = System.Drawing.Color.MidnightBlue
        '
        'lstRestorePot
        '
        Me.lstRestorePot.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1, Me.clmFrom, Me.clmTo})
        Me.lstRestorePot.FullRowSelect = True
        Me.lstRestorePot.GridLines = True
        Me.lstRestorePot.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.lstRestorePot.HideSelection = False
        Me.lstRestorePot.Location = New System.Drawing.Point(202, 9)
        Me.lstRestorePot.Name = "lstRestorePot"
        Me.lstRestorePot.Size = New System.Drawing.Size(256, 153)
        Me.lstRestorePot.TabIndex = 9
        Me.lstRestorePot.UseCompatibleStateImageBehavior = False
        Me.lstRestorePot.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Text = ""
        Me.ColumnHeader1.Width = 0
        '
        'clmFrom
        '
        Me.clmFrom.Text = "From Time"
        Me.clmFrom.Width = 90
        '
        'clmTo
        '
        Me.clmTo.Text = "To Time"
        Me.clmTo.Width = 94
        '
        'TabExternal
        '
        Me.TabExternal.Controls.Add(Me.radBackupTypeDifferential)
        Me.TabExternal.Controls.Add(Me.radBackupTypeLog)
        Me.TabExternal.Controls.Add(Me.radBackupTypeData)
        Me.TabExternal.Controls.Add(Me.GroupBox3)
        Me.TabExternal.Location = New System.Drawing.Point(4, 25)
        Me.TabExternal.Name = "TabExternal"
        Me.TabExternal.Padding = New System.Windows.Forms.Padding(3)
        Me.TabExternal.Size = New System.Drawing.Size(466, 263)
        Me.TabExternal.TabIndex = 5
        Me.TabExternal.Text = "Unregistered/External"
        Me.TabExternal.UseVisualStyleBackColor = True
        '
        'radBackupTypeDifferential
        '
        Me.radBackupTypeDifferential.AutoSize = True
        Me.radBackupTypeDifferential.Location = New System.Drawing.Point(226, 234)
        Me.radBackupTypeDifferential.Name = "radBackupTypeDifferential"
        Me.radBackupTypeDifferential.Size = New System.Drawing.Size(126, 17)
        Me.radBackupTypeDifferential.TabIndex = 35
        Me.radBackupTypeDifferential.Text = "Differential backup (I)"
        Me.radBackupTypeDifferential.UseVisualStyleBackColor = True
        '
        'radBackupTypeLog
        '
        Me.radBackupTypeLog.AutoSize = True
        Me.radBackupTypeLog.Location = New System.Drawing.Point(123, 234)
        Me.radBackupTypeLog.Name = "radBackupTypeLog"
        Me.radBackupTypeLog.Size = New System.Drawing.Size(97, 17)
        Me.radBackupTypeLog.TabIndex = 34
        Me.radBackupTypeLog.Text = "Log backup (L)"
        Me.radBackupTypeLog.UseVisualStyleBackColor = True
        '
        'radBackupTypeData
        '
        Me.radBackupTypeData.AutoSize = True
        Me.radBackupTypeData.Checked = True
        Me.radBackupTypeData.Location = New System.Drawing.Point(13, 234)
        Me.radBackupTypeData.Name = "radBackupTypeData"
        Me.radBackupTypeData.Size = New System.Drawing.Size(104, 17)
        Me.radBackupTypeData.TabIndex = 33
        Me.radBackupTypeData.TabStop = True
        Me.radBackupTypeData.Text = "Data backup (D)"
        Me.radBackupTypeData.UseVisualStyleBackColor = True
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.lblExternalTitle)
        Me.GroupBox3.Controls.Add(Me.lstContent)
        Me.GroupBox3.Controls.Add(Me.txtExternal)
        Me.GroupBox3.Controls.Add(Me.lblContentTitle)
        Me.GroupBox3.Controls.Add(Me.btnBrowseExternal)
        Me.GroupBox3.Controls.Add(Me.btnVerifyBackup)
        Me.GroupBox3.Controls.Add(Me.btnViewContent)
        Me.GroupBox3.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox3.Location = New System.Drawing.Point(3, 3)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(460, 225)
        Me.GroupBox3.TabIndex = 32
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Select External Backup File"
        '
        'lblExternalTitle
        '
        Me.lblExternalTitle.AutoSize = True
        Me.lblExternalTitle.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.lblExternalTitle.Location = New System.Drawing.Point(11, 20)
        Me.lblExternalTitle.Name = "lblExternalTitle"
        Me.lblExternalTitle.Size = New System.Drawing.Size(202, 13)
        Me.lblExternalTitle.TabIndex = 25
        Me.lblExternalTitle.Text = "Unregistered/external backup file:"
        '
        'lstContent
        '
        Me.lstContent.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader2, Me.clmServerName, Me.ColumnHeader3, Me.clmBackupType, Me.clmBackupFinish})
        Me.lstContent.GridLines = True
        Me.lstContent.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.lstContent.Location = New System.Drawing.Point(10, 113)
        Me.lstContent.Name = "lstContent"
        Me.lstContent.Size = New System.Drawing.Size(334, 104)
        Me.lstContent.TabIndex = 31
        Me.lstContent.UseCompatibleStateImageBehavior = False
        Me.lstContent.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader2
        '
        Me.ColumnHeader2.Text = ""
        Me.ColumnHeader2.Width = 0
        '
        'clmServerName
        '
        Me.clmServerName.Text = "Server Name"
        Me.clmServerName.Width = 67
        '
        'ColumnHeader3
        '
        Me.ColumnHeader3.Text = "Database Name"
        '
        'clmBackupType
        '
        Me.clmBackupType.Text = "Backup Type"
        '
        'clmBackupFinish
        '
        Me.clmBackupFinish.Text = "Backup Finish Date"
        '
        'txtExternal
        '
        Me.txtExternal.Location = New System.Drawing.Point(10, 36)
        Me.txtExternal.Name = "txtExternal"
        Me.txtExternal.Size = New System.Drawing.Size(373, 20)
        Me.txtExternal.TabIndex = 26
        '
        'lblContentTitle
        '
        Me.lblContentTitle.AutoSize = True
        Me.lblContentTitle.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.lblContentTitle.Location = New System.Drawing.Point(11, 97)
        Me.lblContentTitle.Name = "lblContentTitle"
        Me.lblContentTitle.Size = New System.Drawing.Size(102, 13)
        Me.lblContentTitle.TabIndex = 30
        Me.lblContentTitle.Text = "Backup file content:"
        '
        'btnBrowseExternal
        '
        Me.btnBrowseExternal.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnBrowseExternal.Location = New System.Drawing.Point(389, 36)
        Me.btnBrowseExternal.Name = "btnBrowseExternal"
        Me.btnBrowseExternal.Size = New System.Drawing.Size(65, 20)
        Me.btnBrowseExternal.TabIndex = 27
        Me.btnBrowseExternal.Text = "Browse"
        Me.btnBrowseExternal.UseVisualStyleBackColor = True
        '
        'btnVerifyBackup
        '
        Me.btnVerifyBackup.Location = New System.Drawing.Point(123, 62)
        Me.btnVerifyBackup.Name = "btnVerifyBackup"
        Me.btnVerifyBackup.Size = New System.Drawing.Size(107, 23)
        Me.btnVerifyBackup.TabIndex = 29
        Me.btnVerifyBackup.Text = "Verify Backup File"
        Me.btnVerifyBackup.UseVisualStyleBackColor = True
        '
        'btnViewContent
        '
        Me.btnViewContent.Location = New System.Drawing.Point(10, 62)
        Me.btnViewContent.Name = "btnViewContent"
        Me.btnViewContent.Size = New System.Drawing.Size(107, 23)
        Me.btnViewContent.TabIndex = 28
        Me.btnViewContent.Text = "View File Content"
        Me.btnViewContent.UseVisualStyleBackColor = True
        '
        'TabNewDataBase
        '
        Me.TabNewDataBase.Controls.Add(Me.GroupBox1)
        Me.TabNewDataBase.Controls.Add(Me.grpExistingDB)
        Me.TabNewDataBase.Controls.Add(Me.grpServerName)
        Me.TabNewDataBase.Location = New System.Drawing.Point(4, 25)
        Me.TabNewDataBase.Name = "TabNewDataBase"
        Me.TabNewDataBase.Padding = New System.Windows.Forms.Padding(3)
        Me.TabNewDataBase.Size = New System.Drawing.Size(466, 263)
        Me.TabNewDataBase.TabIndex = 6
        Me.TabNewDataBase.Text = "New Database"
        Me.TabNewDataBase.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.chkNewDbKeepOpen)
        Me.GroupBox1.Controls.Add(Me.lblNewDatabaseNameTitle)
        Me.GroupBox1.Controls.Add(Me.cmbRestoreNewDatabaseName)
        Me.GroupBox1.Controls.Add(Me.btnLogBrowse)
        Me.GroupBox1.Controls.Add(Me.lblDataLocationTitle)
        Me.GroupBox1.Controls.Add(Me.btnDataBrowse)
        Me.GroupBox1.Controls.Add(Me.txtDataLocation)
        Me.GroupBox1.Controls.Add(Me.lblLogLocationTitle)
        Me.GroupBox1.Controls.Add(Me.txtLogLocation)
        Me.GroupBox1.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox1.Location = New System.Drawing.Point(3, 138)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(460, 122)
        Me.GroupBox1.TabIndex = 23
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "New Database Details"
        '
        'chkNewDbKeepOpen
        '
        Me.chkNewDbKeepOpen.AutoSize = True
        Me.chkNewDbKeepOpen.Location = New System.Drawing.Point(10, 96)
        Me.chkNewDbKeepOpen.Name = "chkNewDbKeepOpen"
        Me.chkNewDbKeepOpen.Size = New System.Drawing.Size(342, 17)
        Me.chkNewDbKeepOpen.TabIndex = 18
        Me.chkNewDbKeepOpen.Text = "When database creation completed, keep database open (loading)"
        Me.chkNewDbKeepOpen.UseVisualStyleBackColor = True
        '
        'lblNewDatabaseNameTitle
        '
        Me.lblNewDatabaseNameTitle.AutoSize = True
        Me.lblNewDatabaseNameTitle.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.lblNewDatabaseNameTitle.Location = New System.Drawing.Point(7, 22)
        Me.lblNewDatabaseNameTitle.Name = "lblNewDatabaseNameTitle"
        Me.lblNewDatabaseNameTitle.Size = New System.Drawing.Size(124, 13)
        Me.lblNewDatabaseNameTitle.TabIndex = 10
        Me.lblNewDatabaseNameTitle.Text = "New database name:"
        '
        'cmbRestoreNewDatabaseName
        '
        Me.cmbRestoreNewDatabaseName.FormattingEnabled = True
        Me.cmbRestoreNewDatabaseName.Location = New System.Drawing.Point(154, 19)
        Me.cmbRestoreNewDatabaseName.Name = "cmbRestoreNewDatabaseName"
        Me.cmbRestoreNewDatabaseName.Size = New System.Drawing.Size(230, 21)
        Me.cmbRestoreNewDatabaseName.TabIndex = 11
        '
        'btnLogBrowse
        '
        Me.btnLogBrowse.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnLogBrowse.Location = New System.Drawing.Point(390, 70)
        Me.btnLogBrowse.Name = "btnLogBrowse"
        Me.btnLogBrowse.Size = New System.Drawing.Size(65, 20)
        Me.btnLogBrowse.TabIndex = 17
        Me.btnLogBrowse.Text = "Browse"
        Me.btnLogBrowse.UseVisualStyleBackColor = True
        '
        'lblDataLocationTitle
        '
        Me.lblDataLocationTitle.AutoSize = True
        Me.lblDataLocationTitle.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.lblDataLocationTitle.Location = New System.Drawing.Point(7, 48)
        Me.lblDataLocationTitle.Name = "lblDataLocationTitle"
        Me.lblDataLocationTitle.Size = New System.Drawing.Size(176, 13)
        Me.lblDataLocationTitle.TabIndex = 12
        Me.lblDataLocationTitle.Text = "New Database DATA  files location:"
        '
        'btnDataBrowse
        '
        Me.btnDataBrowse.Location = New System.Drawing.Point(390, 45)
        Me.btnDataBrowse.Name = "btnDataBrowse"
        Me.btnDataBrowse.Size = New System.Drawing.Size(65, 20)
        Me.btnDataBrowse.TabIndex = 16
        Me.btnDataBrowse.Text = "Browse"
        Me.btnDataBrowse.UseVisualStyleBackColor = True
        '
        'txtDataLocation
        '
        Me.txtDataLocation.Location = New System.Drawing.Point(189, 45)
        Me.txtDataLocation.Name = "txtDataLocation"
        Me.txtDataLocation.Size = New System.Drawing.Size(195, 20)
        Me.txtDataLocation.TabIndex = 13
        '
        'lblLogLocationTitle
        '
        Me.lblLogLocationTitle.AutoSize = True
        Me.lblLogLocationTitle.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.lblLogLocationTitle.Location = New System.Drawing.Point(7, 73)
        Me.lblLogLocationTitle.Name = "lblLogLocationTitle"
        Me.lblLogLocationTitle.Size = New System.Drawing.Size(169, 13)
        Me.lblLogLocationTitle.TabIndex = 15
        Me.lblLogLocationTitle.Text = "New Database LOG  files location:"
        '
        'txtLogLocation
        '
        Me.txtLogLocation.Location = New System.Drawing.Point(189, 70)
        Me.txtLogLocation.Name = "txtLogLocation"
        Me.txtLogLocation.Size = New System.Drawing.Size(195, 20)
        Me.txtLogLocation.TabIndex = 14
        '
        'grpExistingDB
        '
        Me.grpExistingDB.Controls.Add(Me.cmbRestoreFromDatabaseName)
        Me.grpExistingDB.Controls.Add(Me.lblDatabaseNameTitle)
        Me.grpExistingDB.Dock = System.Windows.Forms.DockStyle.Top
        Me.grpExistingDB.Location = New System.Drawing.Point(3, 91)
        Me.grpExistingDB.Name = "grpExistingDB"
        Me.grpExistingDB.Size = New System.Drawing.Size(460, 47)
        Me.grpExistingDB.TabIndex = 22
        Me.grpExistingDB.TabStop = False
        Me.grpExistingDB.Text = "Select Source Database"
        '
        'cmbRestoreFromDatabaseName
        '
        Me.cmbRestoreFromDatabaseName.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbRestoreFromDatabaseName.FormattingEnabled = True
        Me.cmbRestoreFromDatabaseName.Location = New System.Drawing.Point(154, 19)
        Me.cmbRestoreFromDatabaseName.Name = "cmbRestoreFromDatabaseName"
        Me.cmbRestoreFromDatabaseName.Size = New System.Drawing.Size(230, 21)
        Me.cmbRestoreFromDatabaseName.TabIndex = 21
        '
        'lblDatabaseNameTitle
        '
        Me.lblDatabaseNameTitle.AutoSize = True
        Me.lblDatabaseNameTitle.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.lblDatabaseNameTitle.Location = New System.Drawing.Point(7, 22)
        Me.lblDatabaseNameTitle.Name = "lblDatabaseNameTitle"
        Me.lblDatabaseNameTitle.Size = New System.Drawing.Size(141, 13)
        Me.lblDatabaseNameTitle.TabIndex = 20
        Me.lblDatabaseNameTitle.Text = "Source database name:"
        '
        'grpServerName
        '
        Me.grpServerName.AutoSize = True
        Me.grpServerName.Controls.Add(Me.pnlSourceServerName)
        Me.grpServerName.Controls.Add(Me.lblNote)
        Me.grpServerName.Dock = System.Windows.Forms.DockStyle.Top
        Me.grpServerName.Location = New System.Drawing.Point(3, 3)
        Me.grpServerName.Name = "grpServerName"
        Me.grpServerName.Size = New System.Drawing.Size(460, 88)
        Me.grpServerName.TabIndex = 24
        Me.grpServerName.TabStop = False
        Me.grpServerName.Text = "Select Source Server"
        '
        'pnlSourceServerName
        '
        Me.pnlSourceServerName.Controls.Add(Me.cmbRestoreFromServerName)
        Me.pnlSourceServerName.Controls.Add(Me.Label4)
        Me.pnlSourceServerName.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlSourceServerName.Location = New System.Drawing.Point(3, 16)
        Me.pnlSourceServerName.Name = "pnlSourceServerName"
        Me.pnlSourceServerName.Size = New System.Drawing.Size(454, 28)
        Me.pnlSourceServerName.TabIndex = 3
        '
        'cmbRestoreFromServerName
        '
        Me.cmbRestoreFromServerName.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbRestoreFromServerName.FormattingEnabled = True
        Me.cmbRestoreFromServerName.Location = New System.Drawing.Point(151, 3)
        Me.cmbRestoreFromServerName.Name = "cmbRestoreFromServerName"
        Me.cmbRestoreFromServerName.Size = New System.Drawing.Size(230, 21)
        Me.cmbRestoreFromServerName.TabIndex = 0
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.Label4.Location = New System.Drawing.Point(3, 6)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(124, 13)
        Me.Label4.TabIndex = 1
        Me.Label4.Text = "Source server name:"
        '
        'lblNote
        '
        Me.lblNote.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.lblNote.ForeColor = System.Drawing.Color.Gray
        Me.lblNote.Location = New System.Drawing.Point(3, 44)
        Me.lblNote.Name = "lblNote"
        Me.lblNote.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblNote.Size = New System.Drawing.Size(454, 41)
        Me.lblNote.TabIndex = 2
        Me.lblNote.Text = resources.GetString("lblNote.Text")
        '
        'ezmsRestoreDatabaseWizard
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.ClientSize = New System.Drawing.Size(614, 395)
        Me.DialogIcon = My.Resources.Resources.data_previous
        Me.DoubleBuffered = True
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "ezmsRestoreDatabaseWizard"
        Me.Title = "Restore Database Wizard"
        Me.tabControl1.ResumeLayout(False)
        CType(Me.pictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabBackUpSelection.ResumeLayout(False)
        Me.TabRestoreOptions.ResumeLayout(False)
        Me.GrpBackup.ResumeLayout(False)
        Me.GrpBackup.PerformLayout()
        CType(Me.numExpiration, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabSummary.ResumeLayout(False)
        Me.tabPointOfTime.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.TabExternal.ResumeLayout(False)
        Me.TabExternal.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.TabNewDataBase.ResumeLayout(False)
        Me.TabNewDataBase.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.grpExistingDB.ResumeLayout(False)
        Me.grpExistingDB.PerformLayout()
        Me.grpServerName.ResumeLayout(False)
        Me.pnlSourceServerName.ResumeLayout(False)
        Me.pnlSourceServerName.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents tabBackUpSelection As System.Windows.Forms.TabPage
    Friend WithEvents TabRestoreOptions As System.Windows.Forms.TabPage
    Friend WithEvents lblDaysTitle As System.Windows.Forms.Label
    Friend WithEvents numExpiration As System.Windows.Forms.NumericUpDown
    Friend WithEvents chkExpiration As System.Windows.Forms.CheckBox
    Friend WithEvents radBackupLocationManual As System.Windows.Forms.RadioButton
    Friend WithEvents radBackupLocationDefault As System.Windows.Forms.RadioButton
    Friend WithEvents chkCompress As System.Windows.Forms.CheckBox
    Friend WithEvents chkBackup As System.Windows.Forms.CheckBox
    Friend WithEvents btnBrowse As System.Windows.Forms.Button
    Friend WithEvents txtManualLocation As System.Windows.Forms.TextBox
    Friend WithEvents TabSummary As System.Windows.Forms.TabPage
    Friend WithEvents HtmlWindow1 As HTMLayout.HtmlWindow
    Friend WithEvents imglstZip As System.Windows.Forms.ImageList
    Friend WithEvents tabPointOfTime As System.Windows.Forms.TabPage
    Friend WithEvents TabExternal As System.Windows.Forms.TabPage
    Friend WithEvents calRestore As System.Windows.Forms.MonthCalendar
    Friend WithEvents dtmRestoreTime As System.Windows.Forms.DateTimePicker
    Friend WithEvents lstRestorePot As ListView
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents clmFrom As System.Windows.Forms.ColumnHeader
    Friend WithEvents clmTo As System.Windows.Forms.ColumnHeader
    Friend WithEvents dtmRestoreDate As System.Windows.Forms.DateTimePicker
    Friend WithEvents lstContent As ListView
    Friend WithEvents ColumnHeader2 As System.Windows.Forms.ColumnHeader
    Friend WithEvents clmServerName As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader3 As System.Windows.Forms.ColumnHeader
    Friend WithEvents clmBackupType As System.Windows.Forms.ColumnHeader
    Friend WithEvents clmBackupFinish As System.Windows.Forms.ColumnHeader
    Friend WithEvents lblContentTitle As System.Windows.Forms.Label
    Friend WithEvents btnVerifyBackup As System.Windows.Forms.Button
    Friend WithEvents btnViewContent As System.Windows.Forms.Button
    Friend WithEvents btnBrowseExternal As System.Windows.Forms.Button
    Friend WithEvents lblExternalTitle As System.Windows.Forms.Label
    Friend WithEvents txtExternal As System.Windows.Forms.TextBox
    Friend WithEvents TabNewDataBase As System.Windows.Forms.TabPage
    Friend WithEvents btnLogBrowse As System.Windows.Forms.Button
    Friend WithEvents btnDataBrowse As System.Windows.Forms.Button
    Friend WithEvents lblLogLocationTitle As System.Windows.Forms.Label
    Friend WithEvents txtLogLocation As System.Windows.Forms.TextBox
    Friend WithEvents txtDataLocation As System.Windows.Forms.TextBox
    Friend WithEvents lblDataLocationTitle As System.Windows.Forms.Label
    Friend WithEvents lblDatabaseNameTitle As System.Windows.Forms.Label
    Friend WithEvents grpExistingDB As System.Windows.Forms.GroupBox
    Friend WithEvents GrpBackup As System.Windows.Forms.GroupBox
    Friend WithEvents lblError As System.Windows.Forms.Label
    Friend WithEvents lblNewDatabaseNameTitle As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents grpServerName As System.Windows.Forms.GroupBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents UsrMcDbBackup1 As BelvoNor.Pro.Console.usrMcDbBackup
    Friend WithEvents pnlSourceServerName As System.Windows.Forms.Panel
    Friend WithEvents lblNote As System.Windows.Forms.Label
    Private WithEvents cmbRestoreFromDatabaseName As System.Windows.Forms.ComboBox
    Private WithEvents cmbRestoreNewDatabaseName As System.Windows.Forms.ComboBox
    Private WithEvents cmbRestoreFromServerName As System.Windows.Forms.ComboBox
    Friend WithEvents chkKeepOpen As System.Windows.Forms.CheckBox
    Friend WithEvents chkNewDbKeepOpen As System.Windows.Forms.CheckBox
    Friend WithEvents radBackupTypeData As System.Windows.Forms.RadioButton
    Friend WithEvents radBackupTypeDifferential As System.Windows.Forms.RadioButton
    Friend WithEvents radBackupTypeLog As System.Windows.Forms.RadioButton
End Class
