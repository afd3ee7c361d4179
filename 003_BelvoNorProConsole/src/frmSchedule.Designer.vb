Partial Class frmSchedule
    Inherits System.Windows.Forms.Form

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    Private components As System.ComponentModel.IContainer

    Friend WithEvents grpDuration As System.Windows.Forms.GroupBox
    Friend WithEvents dateEndDate As System.Windows.Forms.DateTimePicker
    Friend WithEvents dateStartDate As System.Windows.Forms.DateTimePicker
    Friend WithEvents lblStartDate As System.Windows.Forms.Label
    Friend WithEvents radNoEndDate As System.Windows.Forms.RadioButton
    Friend WithEvents radEndDate As System.Windows.Forms.RadioButton
    Friend WithEvents grpFrequency As System.Windows.Forms.GroupBox
    Friend WithEvents timeFreqEnding As System.Windows.Forms.DateTimePicker
    Friend WithEvents lblFreqEnding As System.Windows.Forms.Label
    Friend WithEvents timeFreqStarting As System.Windows.Forms.DateTimePicker
    Friend WithEvents lblFreqStarting As System.Windows.Forms.Label
    Friend WithEvents cmbFreqEvery As System.Windows.Forms.ComboBox
    Friend WithEvents numFreqEvery As System.Windows.Forms.NumericUpDown
    Friend WithEvents timeFreqOnce As System.Windows.Forms.DateTimePicker
    Friend WithEvents radFreqEvery As System.Windows.Forms.RadioButton
    Friend WithEvents radFreqOnce As System.Windows.Forms.RadioButton
    Friend WithEvents grpOccurs As System.Windows.Forms.GroupBox
    Friend WithEvents radMonthly As System.Windows.Forms.RadioButton
    Friend WithEvents radWeekly As System.Windows.Forms.RadioButton
    Friend WithEvents radDaily As System.Windows.Forms.RadioButton
    Friend WithEvents grpWeekly As System.Windows.Forms.GroupBox
    Friend WithEvents chkWeeklySat As System.Windows.Forms.CheckBox
    Friend WithEvents chkWeeklyFri As System.Windows.Forms.CheckBox
    Friend WithEvents chkWeeklyThur As System.Windows.Forms.CheckBox
    Friend WithEvents chkWeeklyWed As System.Windows.Forms.CheckBox
    Friend WithEvents chkWeeklyTue As System.Windows.Forms.CheckBox
    Friend WithEvents chkWeeklyMon As System.Windows.Forms.CheckBox
    Friend WithEvents chkWeeklySun As System.Windows.Forms.CheckBox
    Friend WithEvents lblWeeklyWeeks As System.Windows.Forms.Label
    Friend WithEvents numWeeklyWeeks As System.Windows.Forms.NumericUpDown
    Friend WithEvents lblWeeklyEvery As System.Windows.Forms.Label
    Friend WithEvents grpMonthly As System.Windows.Forms.GroupBox
    Friend WithEvents lblMonths2 As System.Windows.Forms.Label
    Friend WithEvents numMonthlyMonths2 As System.Windows.Forms.NumericUpDown
    Friend WithEvents lblMonthlyOfEvery2 As System.Windows.Forms.Label
    Friend WithEvents cmbMonthlyTheDay As System.Windows.Forms.ComboBox
    Friend WithEvents cmbMonthlyTheNum As System.Windows.Forms.ComboBox
    Friend WithEvents radMonthlyThe As System.Windows.Forms.RadioButton
    Friend WithEvents numMonthlyDay As System.Windows.Forms.NumericUpDown
    Friend WithEvents radMonthlyDay As System.Windows.Forms.RadioButton
    Friend WithEvents lblMonths As System.Windows.Forms.Label
    Friend WithEvents numMonthlyMonths As System.Windows.Forms.NumericUpDown
    Friend WithEvents lblMonthlyOfEvery As System.Windows.Forms.Label
    Friend WithEvents grpDaily As System.Windows.Forms.GroupBox
    Friend WithEvents lblDailyDays As System.Windows.Forms.Label
    Friend WithEvents numDailyDays As System.Windows.Forms.NumericUpDown
    Friend WithEvents lblDailyEvery As System.Windows.Forms.Label
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnOK As System.Windows.Forms.Button
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmSchedule))
        Me.grpDuration = New System.Windows.Forms.GroupBox
        Me.dateEndDate = New System.Windows.Forms.DateTimePicker
        Me.dateStartDate = New System.Windows.Forms.DateTimePicker
        Me.lblStartDate = New System.Windows.Forms.Label
        Me.radNoEndDate = New System.Windows.Forms.RadioButton
        Me.radEndDate = New System.Windows.Forms.RadioButton
        Me.grpFrequency = New System.Windows.Forms.GroupBox
        Me.timeFreqEnding = New System.Windows.Forms.DateTimePicker
        Me.lblFreqEnding = New System.Windows.Forms.Label
        Me.timeFreqStarting = New System.Windows.Forms.DateTimePicker
        Me.lblFreqStarting = New System.Windows.Forms.Label
        Me.cmbFreqEvery = New System.Windows.Forms.ComboBox
        Me.numFreqEvery = New System.Windows.Forms.NumericUpDown
        Me.timeFreqOnce = New System.Windows.Forms.DateTimePicker
        Me.radFreqEvery = New System.Windows.Forms.RadioButton
        Me.radFreqOnce = New System.Windows.Forms.RadioButton
        Me.grpOccurs = New System.Windows.Forms.GroupBox
        Me.radMonthly = New System.Windows.Forms.RadioButton
        Me.radWeekly = New System.Windows.Forms.RadioButton
        Me.radDaily = New System.Windows.Forms.RadioButton
        Me.grpWeekly = New System.Windows.Forms.GroupBox
        Me.chkWeeklySat = New System.Windows.Forms.CheckBox
        Me.chkWeeklyFri = New System.Windows.Forms.CheckBox
        Me.chkWeeklyThur = New System.Windows.Forms.CheckBox
        Me.chkWeeklyWed = New System.Windows.Forms.CheckBox
        Me.chkWeeklyTue = New System.Windows.Forms.CheckBox
        Me.chkWeeklyMon = New System.Windows.Forms.CheckBox
        Me.chkWeeklySun = New System.Windows.Forms.CheckBox
        Me.lblWeeklyWeeks = New System.Windows.Forms.Label
        Me.numWeeklyWeeks = New System.Windows.Forms.NumericUpDown
        Me.lblWeeklyEvery = New System.Windows.Forms.Label
        Me.grpMonthly = New System.Windows.Forms.GroupBox
        Me.lblMonths2 = New System.Windows.Forms.Label
        Me.numMonthlyMonths2 = New System.Windows.Forms.NumericUpDown
        Me.lblMonthlyOfEvery2 = New System.Windows.Forms.Label
        Me.cmbMonthlyTheDay = New System.Windows.Forms.ComboBox
        Me.cmbMonthlyTheNum = New System.Windows.Forms.ComboBox
        Me.radMonthlyThe = New System.Windows.Forms.RadioButton
        Me.numMonthlyDay = New System.Windows.Forms.NumericUpDown
        Me.radMonthlyDay = New System.Windows.Forms.RadioButton
        Me.lblMonths = New System.Windows.Forms.Label
        Me.numMonthlyMonths = New System.Windows.Forms.NumericUpDown
        Me.lblMonthlyOfEvery = New System.Windows.Forms.Label
        Me.grpDaily = New System.Windows.Forms.GroupBox
        Me.lblDailyDays = New System.Windows.Forms.Label
        Me.numDailyDays = New System.Windows.Forms.NumericUpDown
        Me.lblDailyEvery = New System.Windows.Forms.Label
        Me.btnOK = New System.Windows.Forms.Button
        Me.btnCancel = New System.Windows.Forms.Button
        Me.grpDuration.SuspendLayout()
        Me.grpFrequency.SuspendLayout()
        CType(Me.numFreqEvery, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpOccurs.SuspendLayout()
        Me.grpWeekly.SuspendLayout()
        CType(Me.numWeeklyWeeks, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpMonthly.SuspendLayout()
        CType(Me.numMonthlyMonths2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numMonthlyDay, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numMonthlyMonths, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpDaily.SuspendLayout()
        CType(Me.numDailyDays, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'grpDuration
        '
        Me.grpDuration.BackColor = System.Drawing.Color.WhiteSmoke
        Me.grpDuration.Controls.Add(Me.dateEndDate)
        Me.grpDuration.Controls.Add(Me.dateStartDate)
        Me.grpDuration.Controls.Add(Me.lblStartDate)
        Me.grpDuration.Controls.Add(Me.radNoEndDate)
        Me.grpDuration.Controls.Add(Me.radEndDate)
        Me.grpDuration.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.grpDuration.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.grpDuration.Location = New System.Drawing.Point(264, 104)
        Me.grpDuration.Name = "grpDuration"
        Me.grpDuration.Size = New System.Drawing.Size(192, 116)
        Me.grpDuration.TabIndex = 19
        Me.grpDuration.TabStop = False
        Me.grpDuration.Text = "Duration"
        '
        'dateEndDate
        '
        Me.dateEndDate.CustomFormat = "dd/MM/yyyy"
        Me.dateEndDate.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.dateEndDate.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dateEndDate.Location = New System.Drawing.Point(92, 40)
        Me.dateEndDate.Name = "dateEndDate"
        Me.dateEndDate.Size = New System.Drawing.Size(92, 21)
        Me.dateEndDate.TabIndex = 4
        Me.dateEndDate.Value = New Date(2000, 1, 1, 0, 0, 0, 0)
        '
        'dateStartDate
        '
        Me.dateStartDate.CustomFormat = "dd/MM/yyyy"
        Me.dateStartDate.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.dateStartDate.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dateStartDate.Location = New System.Drawing.Point(92, 16)
        Me.dateStartDate.Name = "dateStartDate"
        Me.dateStartDate.Size = New System.Drawing.Size(92, 21)
        Me.dateStartDate.TabIndex = 3
        Me.dateStartDate.Value = New Date(2000, 1, 1, 0, 0, 0, 0)
        '
        'lblStartDate
        '
        Me.lblStartDate.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.lblStartDate.Location = New System.Drawing.Point(24, 15)
        Me.lblStartDate.Name = "lblStartDate"
        Me.lblStartDate.Size = New System.Drawing.Size(64, 23)
        Me.lblStartDate.TabIndex = 0
        Me.lblStartDate.Text = "Start date:"
        Me.lblStartDate.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'radNoEndDate
        '
        Me.radNoEndDate.BackColor = System.Drawing.Color.WhiteSmoke
        Me.radNoEndDate.Checked = True
        Me.radNoEndDate.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.radNoEndDate.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.radNoEndDate.Location = New System.Drawing.Point(8, 64)
        Me.radNoEndDate.Name = "radNoEndDate"
        Me.radNoEndDate.Size = New System.Drawing.Size(88, 24)
        Me.radNoEndDate.TabIndex = 2
        Me.radNoEndDate.TabStop = True
        Me.radNoEndDate.Text = "No end date"
        Me.radNoEndDate.UseVisualStyleBackColor = False
        '
        'radEndDate
        '
        Me.radEndDate.BackColor = System.Drawing.Color.WhiteSmoke
        Me.radEndDate.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.radEndDate.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.radEndDate.Location = New System.Drawing.Point(8, 38)
        Me.radEndDate.Name = "radEndDate"
        Me.radEndDate.Size = New System.Drawing.Size(80, 24)
        Me.radEndDate.TabIndex = 1
        Me.radEndDate.Text = "End date:"
        Me.radEndDate.UseVisualStyleBackColor = False
        '
        'grpFrequency
        '
        Me.grpFrequency.BackColor = System.Drawing.Color.WhiteSmoke
        Me.grpFrequency.Controls.Add(Me.timeFreqEnding)
        Me.grpFrequency.Controls.Add(Me.lblFreqEnding)
        Me.grpFrequency.Controls.Add(Me.timeFreqStarting)
        Me.grpFrequency.Controls.Add(Me.lblFreqStarting)
        Me.grpFrequency.Controls.Add(Me.cmbFreqEvery)
        Me.grpFrequency.Controls.Add(Me.numFreqEvery)
        Me.grpFrequency.Controls.Add(Me.timeFreqOnce)
        Me.grpFrequency.Controls.Add(Me.radFreqEvery)
        Me.grpFrequency.Controls.Add(Me.radFreqOnce)
        Me.grpFrequency.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.grpFrequency.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.grpFrequency.Location = New System.Drawing.Point(4, 104)
        Me.grpFrequency.Name = "grpFrequency"
        Me.grpFrequency.Size = New System.Drawing.Size(256, 116)
        Me.grpFrequency.TabIndex = 18
        Me.grpFrequency.TabStop = False
        Me.grpFrequency.Text = "Frequency"
        '
        'timeFreqEnding
        '
        Me.timeFreqEnding.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.timeFreqEnding.Format = System.Windows.Forms.DateTimePickerFormat.Time
        Me.timeFreqEnding.Location = New System.Drawing.Point(160, 88)
        Me.timeFreqEnding.Name = "timeFreqEnding"
        Me.timeFreqEnding.ShowUpDown = True
        Me.timeFreqEnding.Size = New System.Drawing.Size(88, 21)
        Me.timeFreqEnding.TabIndex = 9
        '
        'lblFreqEnding
        '
        Me.lblFreqEnding.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.lblFreqEnding.Location = New System.Drawing.Point(92, 88)
        Me.lblFreqEnding.Name = "lblFreqEnding"
        Me.lblFreqEnding.Size = New System.Drawing.Size(64, 23)
        Me.lblFreqEnding.TabIndex = 8
        Me.lblFreqEnding.Text = "Ending at:"
        Me.lblFreqEnding.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'timeFreqStarting
        '
        Me.timeFreqStarting.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.timeFreqStarting.Format = System.Windows.Forms.DateTimePickerFormat.Time
        Me.timeFreqStarting.Location = New System.Drawing.Point(160, 64)
        Me.timeFreqStarting.Name = "timeFreqStarting"
        Me.timeFreqStarting.ShowUpDown = True
        Me.timeFreqStarting.Size = New System.Drawing.Size(88, 21)
        Me.timeFreqStarting.TabIndex = 7
        '
        'lblFreqStarting
        '
        Me.lblFreqStarting.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.lblFreqStarting.Location = New System.Drawing.Point(92, 64)
        Me.lblFreqStarting.Name = "lblFreqStarting"
        Me.lblFreqStarting.Size = New System.Drawing.Size(64, 23)
        Me.lblFreqStarting.TabIndex = 6
        Me.lblFreqStarting.Text = "Starting at:"
        Me.lblFreqStarting.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cmbFreqEvery
        '
        Me.cmbFreqEvery.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbFreqEvery.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.cmbFreqEvery.Items.AddRange(New Object() {"Hour(s)", "Minute(s)"})
        Me.cmbFreqEvery.Location = New System.Drawing.Point(160, 40)
        Me.cmbFreqEvery.Name = "cmbFreqEvery"
        Me.cmbFreqEvery.Size = New System.Drawing.Size(88, 21)
        Me.cmbFreqEvery.TabIndex = 5
        '
        'numFreqEvery
        '
        Me.numFreqEvery.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.numFreqEvery.Location = New System.Drawing.Point(112, 40)
        Me.numFreqEvery.Maximum = New Decimal(New Integer() {60, 0, 0, 0})
        Me.numFreqEvery.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.numFreqEvery.Name = "numFreqEvery"
        Me.numFreqEvery.Size = New System.Drawing.Size(48, 21)
        Me.numFreqEvery.TabIndex = 4
        Me.numFreqEvery.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.numFreqEvery.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'timeFreqOnce
        '
        Me.timeFreqOnce.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.timeFreqOnce.Format = System.Windows.Forms.DateTimePickerFormat.Time
        Me.timeFreqOnce.Location = New System.Drawing.Point(112, 16)
        Me.timeFreqOnce.Name = "timeFreqOnce"
        Me.timeFreqOnce.ShowUpDown = True
        Me.timeFreqOnce.Size = New System.Drawing.Size(88, 21)
        Me.timeFreqOnce.TabIndex = 3
        '
        'radFreqEvery
        '
        Me.radFreqEvery.BackColor = System.Drawing.Color.WhiteSmoke
        Me.radFreqEvery.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.radFreqEvery.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.radFreqEvery.Location = New System.Drawing.Point(8, 40)
        Me.radFreqEvery.Name = "radFreqEvery"
        Me.radFreqEvery.Size = New System.Drawing.Size(92, 24)
        Me.radFreqEvery.TabIndex = 2
        Me.radFreqEvery.Text = "Occurs every:"
        Me.radFreqEvery.UseVisualStyleBackColor = False
        '
        'radFreqOnce
        '
        Me.radFreqOnce.BackColor = System.Drawing.Color.WhiteSmoke
        Me.radFreqOnce.Checked = True
        Me.radFreqOnce.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.radFreqOnce.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.radFreqOnce.Location = New System.Drawing.Point(8, 16)
        Me.radFreqOnce.Name = "radFreqOnce"
        Me.radFreqOnce.Size = New System.Drawing.Size(104, 24)
        Me.radFreqOnce.TabIndex = 1
        Me.radFreqOnce.TabStop = True
        Me.radFreqOnce.Text = "Occurs once at:"
        Me.radFreqOnce.UseVisualStyleBackColor = False
        '
        'grpOccurs
        '
        Me.grpOccurs.BackColor = System.Drawing.Color.WhiteSmoke
        Me.grpOccurs.Controls.Add(Me.radMonthly)
        Me.grpOccurs.Controls.Add(Me.radWeekly)
        Me.grpOccurs.Controls.Add(Me.radDaily)
        Me.grpOccurs.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.grpOccurs.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.grpOccurs.Location = New System.Drawing.Point(4, 4)
        Me.grpOccurs.Name = "grpOccurs"
        Me.grpOccurs.Size = New System.Drawing.Size(88, 96)
        Me.grpOccurs.TabIndex = 16
        Me.grpOccurs.TabStop = False
        Me.grpOccurs.Text = "Occurs"
        '
        'radMonthly
        '
        Me.radMonthly.BackColor = System.Drawing.Color.WhiteSmoke
        Me.radMonthly.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.radMonthly.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.radMonthly.Location = New System.Drawing.Point(8, 64)
        Me.radMonthly.Name = "radMonthly"
        Me.radMonthly.Size = New System.Drawing.Size(64, 24)
        Me.radMonthly.TabIndex = 2
        Me.radMonthly.Text = "Monthly"
        Me.radMonthly.UseVisualStyleBackColor = False
        '
        'radWeekly
        '
        Me.radWeekly.BackColor = System.Drawing.Color.WhiteSmoke
        Me.radWeekly.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.radWeekly.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.radWeekly.Location = New System.Drawing.Point(8, 40)
        Me.radWeekly.Name = "radWeekly"
        Me.radWeekly.Size = New System.Drawing.Size(64, 24)
        Me.radWeekly.TabIndex = 1
        Me.radWeekly.Text = "Weekly"
        Me.radWeekly.UseVisualStyleBackColor = False
        '
        'radDaily
        '
        Me.radDaily.BackColor = System.Drawing.Color.WhiteSmoke
        Me.radDaily.Checked = True
        Me.radDaily.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.radDaily.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.radDaily.Location = New System.Drawing.Point(8, 16)
        Me.radDaily.Name = "radDaily"
        Me.radDaily.Size = New System.Drawing.Size(64, 24)
        Me.radDaily.TabIndex = 0
        Me.radDaily.TabStop = True
        Me.radDaily.Text = "Daily"
        Me.radDaily.UseVisualStyleBackColor = False
        '
        'grpWeekly
        '
        Me.grpWeekly.Controls.Add(Me.chkWeeklySat)
        Me.grpWeekly.Controls.Add(Me.chkWeeklyFri)
        Me.grpWeekly.Controls.Add(Me.chkWeeklyThur)
        Me.grpWeekly.Controls.Add(Me.chkWeeklyWed)
        Me.grpWeekly.Controls.Add(Me.chkWeeklyTue)
        Me.grpWeekly.Controls.Add(Me.chkWeeklyMon)
        Me.grpWeekly.Controls.Add(Me.chkWeeklySun)
        Me.grpWeekly.Controls.Add(Me.lblWeeklyWeeks)
        Me.grpWeekly.Controls.Add(Me.numWeeklyWeeks)
        Me.grpWeekly.Controls.Add(Me.lblWeeklyEvery)
        Me.grpWeekly.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.grpWeekly.Location = New System.Drawing.Point(96, 4)
        Me.grpWeekly.Name = "grpWeekly"
        Me.grpWeekly.Size = New System.Drawing.Size(360, 96)
        Me.grpWeekly.TabIndex = 17
        Me.grpWeekly.TabStop = False
        Me.grpWeekly.Text = "Weekly"
        Me.grpWeekly.Visible = False
        '
        'chkWeeklySat
        '
        Me.chkWeeklySat.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkWeeklySat.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.chkWeeklySat.Location = New System.Drawing.Point(256, 40)
        Me.chkWeeklySat.Name = "chkWeeklySat"
        Me.chkWeeklySat.Size = New System.Drawing.Size(44, 24)
        Me.chkWeeklySat.TabIndex = 9
        Me.chkWeeklySat.Text = "Sat"
        '
        'chkWeeklyFri
        '
        Me.chkWeeklyFri.Checked = True
        Me.chkWeeklyFri.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkWeeklyFri.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkWeeklyFri.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.chkWeeklyFri.Location = New System.Drawing.Point(208, 40)
        Me.chkWeeklyFri.Name = "chkWeeklyFri"
        Me.chkWeeklyFri.Size = New System.Drawing.Size(44, 24)
        Me.chkWeeklyFri.TabIndex = 8
        Me.chkWeeklyFri.Text = "Fri"
        '
        'chkWeeklyThur
        '
        Me.chkWeeklyThur.Checked = True
        Me.chkWeeklyThur.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkWeeklyThur.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkWeeklyThur.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.chkWeeklyThur.Location = New System.Drawing.Point(156, 40)
        Me.chkWeeklyThur.Name = "chkWeeklyThur"
        Me.chkWeeklyThur.Size = New System.Drawing.Size(48, 24)
        Me.chkWeeklyThur.TabIndex = 7
        Me.chkWeeklyThur.Text = "Thur"
        '
        'chkWeeklyWed
        '
        Me.chkWeeklyWed.Checked = True
        Me.chkWeeklyWed.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkWeeklyWed.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkWeeklyWed.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.chkWeeklyWed.Location = New System.Drawing.Point(104, 40)
        Me.chkWeeklyWed.Name = "chkWeeklyWed"
        Me.chkWeeklyWed.Size = New System.Drawing.Size(48, 24)
        Me.chkWeeklyWed.TabIndex = 6
        Me.chkWeeklyWed.Text = "Wed"
        '
        'chkWeeklyTue
        '
        Me.chkWeeklyTue.Checked = True
        Me.chkWeeklyTue.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkWeeklyTue.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkWeeklyTue.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.chkWeeklyTue.Location = New System.Drawing.Point(56, 40)
        Me.chkWeeklyTue.Name = "chkWeeklyTue"
        Me.chkWeeklyTue.Size = New System.Drawing.Size(44, 24)
        Me.chkWeeklyTue.TabIndex = 5
        Me.chkWeeklyTue.Text = "Tue"
        '
        'chkWeeklyMon
        '
        Me.chkWeeklyMon.Checked = True
        Me.chkWeeklyMon.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkWeeklyMon.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkWeeklyMon.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.chkWeeklyMon.Location = New System.Drawing.Point(8, 40)
        Me.chkWeeklyMon.Name = "chkWeeklyMon"
        Me.chkWeeklyMon.Size = New System.Drawing.Size(44, 24)
        Me.chkWeeklyMon.TabIndex = 4
        Me.chkWeeklyMon.Text = "Mon"
        '
        'chkWeeklySun
        '
        Me.chkWeeklySun.Checked = True
        Me.chkWeeklySun.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkWeeklySun.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkWeeklySun.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.chkWeeklySun.Location = New System.Drawing.Point(304, 40)
        Me.chkWeeklySun.Name = "chkWeeklySun"
        Me.chkWeeklySun.Size = New System.Drawing.Size(48, 24)
        Me.chkWeeklySun.TabIndex = 3
        Me.chkWeeklySun.Text = "Sun"
        '
        'lblWeeklyWeeks
        '
        Me.lblWeeklyWeeks.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.lblWeeklyWeeks.Location = New System.Drawing.Point(100, 16)
        Me.lblWeeklyWeeks.Name = "lblWeeklyWeeks"
        Me.lblWeeklyWeeks.Size = New System.Drawing.Size(72, 23)
        Me.lblWeeklyWeeks.TabIndex = 2
        Me.lblWeeklyWeeks.Text = "week(s) on:"
        Me.lblWeeklyWeeks.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'numWeeklyWeeks
        '
        Me.numWeeklyWeeks.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.numWeeklyWeeks.Location = New System.Drawing.Point(48, 16)
        Me.numWeeklyWeeks.Maximum = New Decimal(New Integer() {52, 0, 0, 0})
        Me.numWeeklyWeeks.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.numWeeklyWeeks.Name = "numWeeklyWeeks"
        Me.numWeeklyWeeks.Size = New System.Drawing.Size(48, 21)
        Me.numWeeklyWeeks.TabIndex = 1
        Me.numWeeklyWeeks.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.numWeeklyWeeks.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'lblWeeklyEvery
        '
        Me.lblWeeklyEvery.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.lblWeeklyEvery.Location = New System.Drawing.Point(8, 16)
        Me.lblWeeklyEvery.Name = "lblWeeklyEvery"
        Me.lblWeeklyEvery.Size = New System.Drawing.Size(40, 23)
        Me.lblWeeklyEvery.TabIndex = 0
        Me.lblWeeklyEvery.Text = "Every"
        Me.lblWeeklyEvery.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'grpMonthly
        '
        Me.grpMonthly.Controls.Add(Me.lblMonths2)
        Me.grpMonthly.Controls.Add(Me.numMonthlyMonths2)
        Me.grpMonthly.Controls.Add(Me.lblMonthlyOfEvery2)
        Me.grpMonthly.Controls.Add(Me.cmbMonthlyTheDay)
        Me.grpMonthly.Controls.Add(Me.cmbMonthlyTheNum)
        Me.grpMonthly.Controls.Add(Me.radMonthlyThe)
        Me.grpMonthly.Controls.Add(Me.numMonthlyDay)
        Me.grpMonthly.Controls.Add(Me.radMonthlyDay)
        Me.grpMonthly.Controls.Add(Me.lblMonths)
        Me.grpMonthly.Controls.Add(Me.numMonthlyMonths)
        Me.grpMonthly.Controls.Add(Me.lblMonthlyOfEvery)
        Me.grpMonthly.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.grpMonthly.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.grpMonthly.Location = New System.Drawing.Point(96, 4)
        Me.grpMonthly.Name = "grpMonthly"
        Me.grpMonthly.Size = New System.Drawing.Size(360, 96)
        Me.grpMonthly.TabIndex = 20
        Me.grpMonthly.TabStop = False
        Me.grpMonthly.Text = "Monthly"
        Me.grpMonthly.Visible = False
        '
        'lblMonths2
        '
        Me.lblMonths2.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.lblMonths2.Location = New System.Drawing.Point(304, 40)
        Me.lblMonths2.Name = "lblMonths2"
        Me.lblMonths2.Size = New System.Drawing.Size(52, 23)
        Me.lblMonths2.TabIndex = 10
        Me.lblMonths2.Text = "month(s)"
        Me.lblMonths2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'numMonthlyMonths2
        '
        Me.numMonthlyMonths2.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.numMonthlyMonths2.Location = New System.Drawing.Point(256, 40)
        Me.numMonthlyMonths2.Maximum = New Decimal(New Integer() {12, 0, 0, 0})
        Me.numMonthlyMonths2.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.numMonthlyMonths2.Name = "numMonthlyMonths2"
        Me.numMonthlyMonths2.Size = New System.Drawing.Size(48, 21)
        Me.numMonthlyMonths2.TabIndex = 9
        Me.numMonthlyMonths2.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.numMonthlyMonths2.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'lblMonthlyOfEvery2
        '
        Me.lblMonthlyOfEvery2.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.lblMonthlyOfEvery2.Location = New System.Drawing.Point(208, 40)
        Me.lblMonthlyOfEvery2.Name = "lblMonthlyOfEvery2"
        Me.lblMonthlyOfEvery2.Size = New System.Drawing.Size(48, 23)
        Me.lblMonthlyOfEvery2.TabIndex = 8
        Me.lblMonthlyOfEvery2.Text = "of every"
        Me.lblMonthlyOfEvery2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cmbMonthlyTheDay
        '
        Me.cmbMonthlyTheDay.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbMonthlyTheDay.DropDownWidth = 56
        Me.cmbMonthlyTheDay.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.cmbMonthlyTheDay.Items.AddRange(New Object() {"Sunday", "Monday", "Tuesday", "Wednesday", "Thursday", "Friday", "Saturday", "Day", "Weekday", "Weekend day"})
        Me.cmbMonthlyTheDay.Location = New System.Drawing.Point(100, 40)
        Me.cmbMonthlyTheDay.Name = "cmbMonthlyTheDay"
        Me.cmbMonthlyTheDay.Size = New System.Drawing.Size(104, 21)
        Me.cmbMonthlyTheDay.TabIndex = 7
        '
        'cmbMonthlyTheNum
        '
        Me.cmbMonthlyTheNum.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbMonthlyTheNum.DropDownWidth = 56
        Me.cmbMonthlyTheNum.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.cmbMonthlyTheNum.Items.AddRange(New Object() {"1st", "2nd", "3rd", "4th", "Last"})
        Me.cmbMonthlyTheNum.Location = New System.Drawing.Point(52, 40)
        Me.cmbMonthlyTheNum.Name = "cmbMonthlyTheNum"
        Me.cmbMonthlyTheNum.Size = New System.Drawing.Size(48, 21)
        Me.cmbMonthlyTheNum.TabIndex = 6
        '
        'radMonthlyThe
        '
        Me.radMonthlyThe.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.radMonthlyThe.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.radMonthlyThe.Location = New System.Drawing.Point(8, 40)
        Me.radMonthlyThe.Name = "radMonthlyThe"
        Me.radMonthlyThe.Size = New System.Drawing.Size(44, 24)
        Me.radMonthlyThe.TabIndex = 5
        Me.radMonthlyThe.Text = "The"
        '
        'numMonthlyDay
        '
        Me.numMonthlyDay.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.numMonthlyDay.Location = New System.Drawing.Point(52, 16)
        Me.numMonthlyDay.Maximum = New Decimal(New Integer() {31, 0, 0, 0})
        Me.numMonthlyDay.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.numMonthlyDay.Name = "numMonthlyDay"
        Me.numMonthlyDay.Size = New System.Drawing.Size(48, 21)
        Me.numMonthlyDay.TabIndex = 4
        Me.numMonthlyDay.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.numMonthlyDay.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'radMonthlyDay
        '
        Me.radMonthlyDay.Checked = True
        Me.radMonthlyDay.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.radMonthlyDay.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.radMonthlyDay.Location = New System.Drawing.Point(8, 16)
        Me.radMonthlyDay.Name = "radMonthlyDay"
        Me.radMonthlyDay.Size = New System.Drawing.Size(44, 24)
        Me.radMonthlyDay.TabIndex = 3
        Me.radMonthlyDay.TabStop = True
        Me.radMonthlyDay.Text = "Day"
        '
        'lblMonths
        '
        Me.lblMonths.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.lblMonths.Location = New System.Drawing.Point(208, 16)
        Me.lblMonths.Name = "lblMonths"
        Me.lblMonths.Size = New System.Drawing.Size(52, 23)
        Me.lblMonths.TabIndex = 2
        Me.lblMonths.Text = "month(s)"
        Me.lblMonths.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'numMonthlyMonths
        '
        Me.numMonthlyMonths.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.numMonthlyMonths.Location = New System.Drawing.Point(156, 16)
        Me.numMonthlyMonths.Maximum = New Decimal(New Integer() {12, 0, 0, 0})
        Me.numMonthlyMonths.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.numMonthlyMonths.Name = "numMonthlyMonths"
        Me.numMonthlyMonths.Size = New System.Drawing.Size(48, 21)
        Me.numMonthlyMonths.TabIndex = 1
        Me.numMonthlyMonths.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.numMonthlyMonths.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'lblMonthlyOfEvery
        '
        Me.lblMonthlyOfEvery.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.lblMonthlyOfEvery.Location = New System.Drawing.Point(104, 16)
        Me.lblMonthlyOfEvery.Name = "lblMonthlyOfEvery"
        Me.lblMonthlyOfEvery.Size = New System.Drawing.Size(52, 23)
        Me.lblMonthlyOfEvery.TabIndex = 0
        Me.lblMonthlyOfEvery.Text = "of every"
        Me.lblMonthlyOfEvery.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'grpDaily
        '
        Me.grpDaily.BackColor = System.Drawing.Color.WhiteSmoke
        Me.grpDaily.Controls.Add(Me.lblDailyDays)
        Me.grpDaily.Controls.Add(Me.numDailyDays)
        Me.grpDaily.Controls.Add(Me.lblDailyEvery)
        Me.grpDaily.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.grpDaily.Location = New System.Drawing.Point(96, 4)
        Me.grpDaily.Name = "grpDaily"
        Me.grpDaily.Size = New System.Drawing.Size(360, 96)
        Me.grpDaily.TabIndex = 21
        Me.grpDaily.TabStop = False
        Me.grpDaily.Text = "Daily"
        '
        'lblDailyDays
        '
        Me.lblDailyDays.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.lblDailyDays.Location = New System.Drawing.Point(112, 16)
        Me.lblDailyDays.Name = "lblDailyDays"
        Me.lblDailyDays.Size = New System.Drawing.Size(48, 23)
        Me.lblDailyDays.TabIndex = 2
        Me.lblDailyDays.Text = "day(s)"
        Me.lblDailyDays.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'numDailyDays
        '
        Me.numDailyDays.Location = New System.Drawing.Point(56, 16)
        Me.numDailyDays.Maximum = New Decimal(New Integer() {365, 0, 0, 0})
        Me.numDailyDays.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.numDailyDays.Name = "numDailyDays"
        Me.numDailyDays.Size = New System.Drawing.Size(48, 21)
        Me.numDailyDays.TabIndex = 1
        Me.numDailyDays.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.numDailyDays.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'lblDailyEvery
        '
        Me.lblDailyEvery.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.lblDailyEvery.Location = New System.Drawing.Point(8, 16)
        Me.lblDailyEvery.Name = "lblDailyEvery"
        Me.lblDailyEvery.Size = New System.Drawing.Size(48, 23)
        Me.lblDailyEvery.TabIndex = 0
        Me.lblDailyEvery.Text = "Every"
        Me.lblDailyEvery.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'btnOK
        '
        Me.btnOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnOK.BackColor = System.Drawing.SystemColors.Control
        Me.btnOK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnOK.Location = New System.Drawing.Point(4, 228)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(75, 23)
        Me.btnOK.TabIndex = 22
        Me.btnOK.Text = "OK"
        Me.btnOK.UseVisualStyleBackColor = False
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.BackColor = System.Drawing.SystemColors.Control
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(381, 228)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 23
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = False
        '
        'frmSchedule
        '
        Me.AcceptButton = Me.btnOK
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.BackColor = System.Drawing.Color.WhiteSmoke
        Me.CancelButton = Me.btnCancel
        Me.ControlBox = False
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.grpDuration)
        Me.Controls.Add(Me.grpFrequency)
        Me.Controls.Add(Me.grpOccurs)
        Me.Controls.Add(Me.grpDaily)
        Me.Controls.Add(Me.grpWeekly)
        Me.Controls.Add(Me.grpMonthly)
        Me.DoubleBuffered = True
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmSchedule"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = " Schedule Settings"
        Me.ClientSize = New System.Drawing.Size(458, 256)
        Me.grpDuration.ResumeLayout(False)
        Me.grpFrequency.ResumeLayout(False)
        CType(Me.numFreqEvery, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpOccurs.ResumeLayout(False)
        Me.grpWeekly.ResumeLayout(False)
        CType(Me.numWeeklyWeeks, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpMonthly.ResumeLayout(False)
        CType(Me.numMonthlyMonths2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numMonthlyDay, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numMonthlyMonths, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpDaily.ResumeLayout(False)
        CType(Me.numDailyDays, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
