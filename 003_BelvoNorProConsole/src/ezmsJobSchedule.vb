' Shows a dialog that adds a new schedule to a named job on a named server, or edits one of its
' existing schedules. Private properties convert between the dialog's radio buttons, check boxes,
' combo boxes and pickers and the integer codes a schedule object stores, in both directions. On
' load, the form looks up the job and the schedule: if the schedule exists, its values are pushed
' into the controls through those property setters; otherwise the panels are simply synced to the
' current radio states. On OK, the property getters are read back and passed to AddSchedule or
' UpdateSchedule, and any failure is logged instead of reaching the base OK handler.
Imports BelvoNor.Engine.Base


Public Class ezmsJobSchedule
    Inherits ezmsPopupDialogOkCancel

    ''' <summary>
    ''' The three names are set only by the constructors and serve as lookup keys. m_strScheduleName
    ''' keeps the schedule's name as it was when the dialog opened, while the possibly edited name
    ''' from the text box goes out through NewScheduleName, so a schedule can be renamed on save.
    ''' </summary>
    Private m_strServerName As String
    Private m_strJobName As String
    Private m_strScheduleName As String

    Private ReadOnly Property ServerName() As String
        Get
            Return m_strServerName
        End Get
    End Property

    Private ReadOnly Property JobName() As String
        Get
            Return m_strJobName
        End Get
    End Property

    Private ReadOnly Property JobScheduleName() As String
        Get
            Return m_strScheduleName
        End Get
    End Property

    ''' <summary>
    ''' Only builds the designer controls; the server, job and schedule names stay unset and no
    ''' defaults are applied.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Add mode: the schedule name is blank, so the lookup in Load and in SaveScheduleValues
    ''' decides what happens, and Save goes to AddSchedule when that lookup finds nothing.
    ''' </summary>
    Public Sub New(ByVal strServerName As String, ByVal strJobName As String)
        InitializeComponent()

        m_strServerName = strServerName
        m_strJobName = strJobName
        m_strScheduleName = ""

        Title = "Add New Job Schedule"
        SubTitle = "Job: [" & JobName & "]"

        ' Start date defaults to midnight today and end date to midnight tomorrow; only the date
        ' parts matter here.
        dateStartDate.Value = New Date(Now.Year, Now.Month, Now.Day, 0, 0, 0, 0)
        dateEndDate.Value = Now.AddDays(1).Date

        ' Time defaults drop the milliseconds; for example, at 14:05:30.250 the "once" and
        ' "starting" pickers get 14:05:30 and the ending picker gets 15:05:30.
        timeFreqOnce.Value = New Date(Now.Year, Now.Month, Now.Day, Now.Hour, Now.Minute, Now.Second, 0)
        timeFreqStarting.Value = New Date(Now.Year, Now.Month, Now.Day, Now.Hour, Now.Minute, Now.Second, 0)
        timeFreqEnding.Value = New Date(Now.Year, Now.Month, Now.Day, Now.AddHours(1).Hour, Now.Minute, Now.Second, 0)

        ' Selecting the first item gives each combo a valid SelectedIndex, because the getters
        ' below compare SelectedIndex against the index of fixed item texts and return nothing
        ' useful for -1.
        cmbMonthlyTheNum.SelectedIndex = 0
        cmbMonthlyTheDay.SelectedIndex = 0
        cmbFreqEvery.SelectedIndex = 0
    End Sub

    ''' <summary>
    ''' Edit mode: the defaults match the add constructor and act as fallbacks; Load then overwrites
    ''' them through LoadScheduleToScreen when the named schedule is found.
    ''' </summary>
    Public Sub New(ByVal strServerName As String, _
                    ByVal strJobName As String, _
                    ByVal strJobScheduleName As String)
        InitializeComponent()

        m_strServerName = strServerName
        m_strJobName = strJobName
        m_strScheduleName = strJobScheduleName

        Title = "Edit Job Schedule"
        SubTitle = "Job: [" & JobName & "]"

        dateStartDate.Value = New Date(Now.Year, Now.Month, Now.Day, 0, 0, 0, 0)
        dateEndDate.Value = Now.AddDays(1).Date

        timeFreqOnce.Value = New Date(Now.Year, Now.Month, Now.Day, Now.Hour, Now.Minute, Now.Second, 0)
        timeFreqStarting.Value = New Date(Now.Year, Now.Month, Now.Day, Now.Hour, Now.Minute, Now.Second, 0)
        timeFreqEnding.Value = New Date(Now.Year, Now.Month, Now.Day, Now.AddHours(1).Hour, Now.Minute, Now.Second, 0)

        cmbMonthlyTheNum.SelectedIndex = 0
        cmbMonthlyTheDay.SelectedIndex = 0
        cmbFreqEvery.SelectedIndex = 0
    End Sub

    ''' <summary>
    ''' The getter trims whitespace, so "  Nightly " is saved as "Nightly".
    ''' </summary>
    Private Property NewScheduleName() As String
    Get
            Return Trim(txtScheduleName.Text)
    End Get
    Set(ByVal strValue As String)
            txtScheduleName.Text = strValue
    End Set
    End Property

    Private Property ScheduleEnabled() As Boolean
        Get
            Return chkEnabled.Checked
        End Get
        Set(ByVal bolValue As Boolean)
            chkEnabled.Checked = bolValue
        End Set
    End Property

    ''' <summary>
    ''' Occurrence code: 4 daily, 8 weekly, 16 monthly on a day number, 32 monthly on a relative
    ''' day. In the monthly case, the inner radio pair decides between 16 and 32.
    ''' </summary>
    Private Property FreqType() As Int32
        Get
            If radDaily.Checked Then
                Return 4
            End If
            If radWeekly.Checked Then
                Return 8
            End If
            If radMonthly.Checked Then
                If radMonthlyDay.Checked Then
                    Return 16
                End If
                If radMonthlyThe.Checked Then
                    Return 32
                End If
            End If
        End Get
        Set(ByVal Value As Int32)

            ' A code outside 4, 8, 16 and 32 leaves the radios as they were. Setting a radio
            ' raises CheckedChanged, which shows the matching panel through the handlers below.
            Select Case Value
                Case Is = 4
                    radDaily.Checked = True
                Case Is = 8
                    radWeekly.Checked = True
                Case Is = 16
                    radMonthly.Checked = True
                    radMonthlyDay.Checked = True
                Case Is = 32
                    radMonthly.Checked = True
                    radMonthlyThe.Checked = True
            End Select

            End Set
    End Property

    ''' <summary>
    ''' The meaning of the value depends on the occurrence type: the number of days for daily, a
    ''' weekday bitmask for weekly, a day of the month for monthly-by-day, and a day code from 1 to
    ''' 10 for monthly-relative.
    ''' </summary>
    Private Property FreqInterval() As Int32
        Get
            If radDaily.Checked Then
                Return numDailyDays.Value
            End If
            If radWeekly.Checked Then
                ' Each weekday adds its own bit: Sun 1, Mon 2, Tue 4, Wed 8, Thu 16, Fri 32, Sat
                ' 64. For example, Mon, Wed and Fri give 2 + 8 + 32 = 42.
                Dim lng As Int32 = 0

                If chkWeeklySun.Checked Then
                    lng += 1
                End If
                If chkWeeklyMon.Checked Then
                    lng += 2
                End If

                If chkWeeklyTue.Checked Then
                    lng += 4
                End If
                If chkWeeklyWed.Checked Then
                    lng += 8
                End If
                If chkWeeklyThur.Checked Then
                    lng += 16
                End If
                If chkWeeklyFri.Checked Then
                    lng += 32
                End If
                If chkWeeklySat.Checked Then
                    lng += 64
                End If
                Return lng
            End If

            If radMonthly.Checked Then
                If radMonthlyDay.Checked Then
                    Return numMonthlyDay.Value
                End If
                If radMonthlyThe.Checked Then
                    ' Items are matched by their exact display text, so changing a combo item's
                    ' wording in the designer breaks this mapping and the setter's mapping
                    ' together.
                    If cmbMonthlyTheDay.SelectedIndex = cmbMonthlyTheDay.Items.IndexOf("Sunday") Then
                        Return 1
                    End If
                    If cmbMonthlyTheDay.SelectedIndex = cmbMonthlyTheDay.Items.IndexOf("Monday") Then
                        Return 2
                    End If
                    If cmbMonthlyTheDay.SelectedIndex = cmbMonthlyTheDay.Items.IndexOf("Tuesday") Then
                        Return 3
                    End If
                    If cmbMonthlyTheDay.SelectedIndex = cmbMonthlyTheDay.Items.IndexOf("Wednesday") Then
                        Return 4
                    End If
                    If cmbMonthlyTheDay.SelectedIndex = cmbMonthlyTheDay.Items.IndexOf("Thursday") Then
                        Return 5
                    End If
                    If cmbMonthlyTheDay.SelectedIndex = cmbMonthlyTheDay.Items.IndexOf("Friday") Then
                        Return 6
                    End If
                    If cmbMonthlyTheDay.SelectedIndex = cmbMonthlyTheDay.Items.IndexOf("Saturday") Then
                        Return 7
                    End If
                    If cmbMonthlyTheDay.SelectedIndex = cmbMonthlyTheDay.Items.IndexOf("Day") Then
                        Return 8
                    End If
                    If cmbMonthlyTheDay.SelectedIndex = cmbMonthlyTheDay.Items.IndexOf("Weekday") Then
                        Return 9
                    End If
                    If cmbMonthlyTheDay.SelectedIndex = cmbMonthlyTheDay.Items.IndexOf("Weekend day") Then
                        Return 10
                    End If
                End If
            End If
        End Get
        Set(ByVal Value As Int32)
            ' The setter branches on which occurrence radio is checked, so FreqType has to be
            ' assigned before this. Only the lower bound is clamped: a value below the control's
            ' Minimum becomes Minimum.
            If radDaily.Checked Then
                If Value < numDailyDays.Minimum Then
                    numDailyDays.Value = numDailyDays.Minimum
                Else
                    numDailyDays.Value = Value
                End If
            ElseIf radWeekly.Checked Then
                ' Decodes the weekday bitmask greedily from the highest bit down. For 42: Sat
                ' fails (42-64<0), Fri is set leaving 10, Thu fails, Wed is set leaving 2, Tue
                ' fails, Mon is set leaving 0, and Sun fails.
                Dim intValue As Int32 = Value
                If intValue - 64 >= 0 Then
                    chkWeeklySat.Checked = True
                    intValue -= 64
                Else
                    chkWeeklySat.Checked = False
                End If

                If intValue - 32 >= 0 Then
                    chkWeeklyFri.Checked = True
                    intValue -= 32
                Else
                    chkWeeklyFri.Checked = False
                End If

                If intValue - 16 >= 0 Then
                    chkWeeklyThur.Checked = True
                    intValue -= 16
                Else
                    chkWeeklyThur.Checked = False
                End If

                If intValue - 8 >= 0 Then
                    chkWeeklyWed.Checked = True
                    intValue -= 8
                Else
                    chkWeeklyWed.Checked = False
                End If

                If intValue - 4 >= 0 Then
                    chkWeeklyTue.Checked = True
                    intValue -= 4
                Else
                    chkWeeklyTue.Checked = False
                End If

                If intValue - 2 >= 0 Then
                    chkWeeklyMon.Checked = True
                    intValue -= 2
                Else
                    chkWeeklyMon.Checked = False
                End If

                If intValue - 1 >= 0 Then
                    chkWeeklySun.Checked = True
                    intValue -= 1
                Else
                    chkWeeklySun.Checked = False
                End If


            ElseIf radMonthly.Checked Then
                If radMonthlyDay.Checked Then
                    If Value < numMonthlyDay.Minimum Then
                        numMonthlyDay.Value = numMonthlyDay.Minimum
                    Else
                        numMonthlyDay.Value = Value
                    End If
                ElseIf radMonthlyThe.Checked Then
                    ' This is the reverse of the getter's day mapping; a code outside 1 to 10
                    ' leaves the combo selection unchanged.
                    Select Case Value
                        Case Is = 1
                            cmbMonthlyTheDay.SelectedIndex = cmbMonthlyTheDay.Items.IndexOf("Sunday")
                        Case Is = 2
                            cmbMonthlyTheDay.SelectedIndex = cmbMonthlyTheDay.Items.IndexOf("Monday")
                        Case Is = 3
                            cmbMonthlyTheDay.SelectedIndex = cmbMonthlyTheDay.Items.IndexOf("Tuesday")
                        Case Is = 4
                            cmbMonthlyTheDay.SelectedIndex = cmbMonthlyTheDay.Items.IndexOf("Wednesday")
                        Case Is = 5
                            cmbMonthlyTheDay.SelectedIndex = cmbMonthlyTheDay.Items.IndexOf("Thursday")
                        Case Is = 6
                            cmbMonthlyTheDay.SelectedIndex = cmbMonthlyTheDay.Items.IndexOf("Friday")
                        Case Is = 7
                            cmbMonthlyTheDay.SelectedIndex = cmbMonthlyTheDay.Items.IndexOf("Saturday")
                        Case Is = 8
                            cmbMonthlyTheDay.SelectedIndex = cmbMonthlyTheDay.Items.IndexOf("Day")
                        Case Is = 9
                            cmbMonthlyTheDay.SelectedIndex = cmbMonthlyTheDay.Items.IndexOf("Weekday")
                        Case Is = 10
                            cmbMonthlyTheDay.SelectedIndex = cmbMonthlyTheDay.Items.IndexOf("Weekend day")
                    End Select
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' Sub-day code: 1 runs once at a set time, 4 repeats every N minutes, and 8 repeats every N
    ''' hours. The unit comes from the cmbFreqEvery item text.
    ''' </summary>
    Private Property FreqSubdayType() As Int32
        Get
            If radFreqOnce.Checked Then
                Return 1
            End If
            If radFreqEvery.Checked Then
                If cmbFreqEvery.SelectedIndex = cmbFreqEvery.Items.IndexOf("Minute(s)") Then
                    Return 4
                End If
                If cmbFreqEvery.SelectedIndex = cmbFreqEvery.Items.IndexOf("Hour(s)") Then
                    Return 8
                End If
            End If
        End Get
        Set(ByVal Value As Int32)

            Select Case Value
                Case Is = 1
                    radFreqOnce.Checked = True
                Case Is = 4
                    radFreqEvery.Checked = True
                    cmbFreqEvery.SelectedIndex = cmbFreqEvery.Items.IndexOf("Minute(s)")
                Case Is = 8
                    radFreqEvery.Checked = True
                    cmbFreqEvery.SelectedIndex = cmbFreqEvery.Items.IndexOf("Hour(s)")
            End Select

        End Set
    End Property

    ''' <summary>
    ''' The getter yields the repeat count only when "every" is chosen and 0 for "once". The setter
    ''' turns 0 into 1, so the numeric box always holds a usable count for when the user switches to
    ''' "every".
    ''' </summary>
    Private Property FreqSubdayInterval() As Int32
        Get
            If radFreqEvery.Checked Then
                Return numFreqEvery.Value
            End If
            Return 0
        End Get
        Set(ByVal Value As Int32)
            Select Case Value
                Case Is = 0
                    numFreqEvery.Value = 1
                Case Else
                    If Value < numFreqEvery.Minimum Then
                        numFreqEvery.Value = numFreqEvery.Minimum
                    Else
                        numFreqEvery.Value = Value
                    End If
            End Select
        End Set
    End Property

    ''' <summary>
    ''' Week-of-month codes are powers of two rather than ordinals: 1st=1, 2nd=2, 3rd=4, 4th=8 and
    ''' Last=16. Any occurrence type other than 32 gives 0.
    ''' </summary>
    Private Property FreqRelativeInterval() As Int32
        Get
            If FreqType = 32 Then
                If cmbMonthlyTheNum.SelectedIndex = cmbMonthlyTheNum.Items.IndexOf("1st") Then
                    Return 1
                End If
                If cmbMonthlyTheNum.SelectedIndex = cmbMonthlyTheNum.Items.IndexOf("2nd") Then
                    Return 2
                End If
                If cmbMonthlyTheNum.SelectedIndex = cmbMonthlyTheNum.Items.IndexOf("3rd") Then
                    Return 4
                End If
                If cmbMonthlyTheNum.SelectedIndex = cmbMonthlyTheNum.Items.IndexOf("4th") Then
                    Return 8
                End If
                If cmbMonthlyTheNum.SelectedIndex = cmbMonthlyTheNum.Items.IndexOf("Last") Then
                    Return 16
                End If
            Else
                Return 0
            End If

        End Get
        Set(ByVal Value As Int32)
            Select Case Value
                Case Is = 1
                    cmbMonthlyTheNum.SelectedIndex = cmbMonthlyTheNum.Items.IndexOf("1st")
                Case Is = 2
                    cmbMonthlyTheNum.SelectedIndex = cmbMonthlyTheNum.Items.IndexOf("2nd")
                Case Is = 4
                    cmbMonthlyTheNum.SelectedIndex = cmbMonthlyTheNum.Items.IndexOf("3rd")
                Case Is = 8
                    cmbMonthlyTheNum.SelectedIndex = cmbMonthlyTheNum.Items.IndexOf("4th")
                Case Is = 16
                    cmbMonthlyTheNum.SelectedIndex = cmbMonthlyTheNum.Items.IndexOf("Last")
            End Select
        End Set
    End Property

    ''' <summary>
    ''' The repeat factor is read from the numeric box of the active occurrence panel; daily has no
    ''' such box and gives 0. For example, monthly-relative every 3 months reads numMonthlyMonths2
    ''' and returns 3.
    ''' </summary>
    Private Property FreqRecurrenceFactor() As Int32
        Get
            Select Case FreqType
            Case Is = 8
                Return numWeeklyWeeks.Value
            Case Is = 16
                Return numMonthlyMonths.Value
            Case Is = 32
                Return numMonthlyMonths2.Value
            Case Else
                Return 0
            End Select
        End Get
        Set(ByVal Value As Int32)
            ' This also branches on FreqType, so the occurrence radios must already be set; under
            ' daily the value is dropped.
            Select Case FreqType
                Case Is = 8
                    If Value < numWeeklyWeeks.Minimum Then
                        numWeeklyWeeks.Value = numWeeklyWeeks.Minimum
                    Else
                        numWeeklyWeeks.Value = Value
                    End If
                Case Is = 16
                    If Value < numMonthlyMonths.Minimum Then
                        numMonthlyMonths.Value = numMonthlyMonths.Minimum
                    Else
                        numMonthlyMonths.Value = Value
                    End If
                Case Is = 32
                    If Value < numMonthlyMonths2.Minimum Then
                        numMonthlyMonths2.Value = numMonthlyMonths2.Minimum
                    Else
                        numMonthlyMonths2.Value = Value
                    End If
            End Select
        End Set
    End Property

    ''' <summary>
    ''' The date is converted through DateToInteger and IntegerToDate. A stored 0 is treated as "no
    ''' value" and shows the current date instead.
    ''' </summary>
    Private Property ActiveStartDate() As Int32
        Get
            Return DateToInteger(dateStartDate.Value)
        End Get
        Set(ByVal Value As Int32)
            Select Case Value
                Case Is = 0
                    dateStartDate.Value = Now()
                Case Else
                    dateStartDate.Value = IntegerToDate(Value)
            End Select
        End Set
    End Property

    ''' <summary>
    ''' "No end date" is stored as 99991231, and reading that value back selects radNoEndDate.
    ''' </summary>
    Private Property ActiveEndDate() As Int32

        Get
            If radNoEndDate.Checked Then
                Return 99991231
            End If
            If radEndDate.Checked Then
                Return DateToInteger(dateEndDate.Value)
            End If
        End Get
        Set(ByVal Value As Int32)

            Select Case Value
                Case Is = 99991231
                    radNoEndDate.Checked = True
                ' 0 is treated as unset: an end date is enabled and defaults to one day from now.
                Case Is = 0
                    radEndDate.Checked = True
                    dateEndDate.Value = Now.AddDays(1)
                Case Else
                    radEndDate.Checked = True
                    dateEndDate.Value = IntegerToDate(Value)
            End Select

        End Set
    End Property

    ''' <summary>
    ''' The start time lives in one of two pickers, depending on the sub-day type, so FreqSubdayType
    ''' must be set before this setter runs or the value lands in the wrong picker.
    ''' </summary>
    Private Property ActiveStartTime() As Int32
        Get
            If FreqSubdayType = 1 Then
                Return TimeToInteger(timeFreqOnce.Value)
            End If

            Return TimeToInteger(timeFreqStarting.Value)
        End Get
        Set(ByVal Value As Int32)

            Select Case Value
                ' 0 is treated as unset and resets both pickers to now, whichever mode is active.
                Case Is = 0
                    timeFreqStarting.Value = Now()
                    timeFreqOnce.Value = Now()
                Case Else
                    If FreqSubdayType = 1 Then
                        timeFreqOnce.Value = IntegerToTime(Value)
                    Else
                        timeFreqStarting.Value = IntegerToTime(Value)
                    End If
            End Select

        End Set
    End Property

    ''' <summary>
    ''' The end time is always read from timeFreqEnding, even in "once" mode where that picker is
    ''' disabled. A stored 0 defaults it to one hour from now.
    ''' </summary>
    Private Property ActiveEndTime() As Int32

        Get
            Return TimeToInteger(timeFreqEnding.Value)
        End Get
        Set(ByVal Value As Int32)

            Select Case Value
                Case Is = 0
                    timeFreqEnding.Value = Now.AddHours(1)
                Case Else
                    timeFreqEnding.Value = IntegerToTime(Value)
            End Select

        End Set
    End Property

    ''' <summary>
    ''' Copies a stored schedule into the controls. The order is required: FreqType comes before
    ''' FreqInterval and FreqRecurrenceFactor, and FreqSubdayType comes before ActiveStartTime,
    ''' because those setters branch on radios that the earlier assignments check.
    ''' </summary>
    Private Sub LoadScheduleToScreen()

        ' The schedule is looked up by the name given at construction, not by the text box value.
        Dim objJobSchedule As SqlJobSchedule = CType(Servers(ServerName), SQLServerBASE).Agent.SqlJobs.Job(JobName).Schedules.Schedule(JobScheduleName)

        If objJobSchedule Is Nothing Then
            Throw New Exception("Unable to read job schedule object")
        Else
            NewScheduleName = objJobSchedule.Name
            ScheduleEnabled = objJobSchedule.Enabled
            FreqType = objJobSchedule.FreqType
            FreqSubdayType = objJobSchedule.FreqSubdayType
            FreqSubdayInterval = objJobSchedule.FreqSubdayInterval
            FreqInterval = objJobSchedule.FreqInterval
            FreqRecurrenceFactor = objJobSchedule.FreqRecurrenceFactor
            FreqRelativeInterval = objJobSchedule.FreqRelativeInterval
            ActiveEndDate = objJobSchedule.ActiveEndDate
            ActiveEndTime = objJobSchedule.ActiveEndTime
            ActiveStartDate = objJobSchedule.ActiveStartDate
            ActiveStartTime = objJobSchedule.ActiveStartTime
        End If

    End Sub

#Region "OCCURS"
    ''' <summary>
    ''' Shows and enables only the panel for the chosen occurrence type, disables the other two, and
    ''' raises the shown panel to the top of the z-order.
    ''' </summary>
    Private Sub radDaily_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles radDaily.Click

        If radDaily.Checked Then
            grpDaily.Visible = True
            grpDaily.Enabled = True
            grpWeekly.Visible = False
            grpWeekly.Enabled = False
            grpMonthly.Visible = False
            grpMonthly.Enabled = False
            grpDaily.BringToFront()
        End If

    End Sub

    Private Sub radWeekly_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles radWeekly.Click

        If radWeekly.Checked Then
            grpDaily.Visible = False
            grpDaily.Enabled = False
            grpWeekly.Visible = True
            grpWeekly.Enabled = True
            grpMonthly.Visible = False
            grpMonthly.Enabled = False
            grpWeekly.BringToFront()
        End If

    End Sub

    Private Sub radMonthly_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles radMonthly.Click

        If radMonthly.Checked Then
            grpDaily.Visible = False
            grpDaily.Enabled = False
            grpWeekly.Visible = False
            grpWeekly.Enabled = False
            grpMonthly.Visible = True
            grpMonthly.Enabled = True
            grpMonthly.BringToFront()
        End If

    End Sub

#End Region

#Region "FREQUENCY"

    ''' <summary>
    ''' In "once" mode, only the single time picker is usable; the repeat count, its unit and the
    ''' start and end window are disabled.
    ''' </summary>
    Private Sub radFreqOnce_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles radFreqOnce.Click

        If radFreqOnce.Checked Then
            timeFreqOnce.Enabled = True
            numFreqEvery.Enabled = False
            cmbFreqEvery.Enabled = False
            lblFreqStarting.Enabled = False
            timeFreqStarting.Enabled = False
            lblFreqEnding.Enabled = False
            timeFreqEnding.Enabled = False
        End If

    End Sub

    ''' <summary>
    ''' This is the mirror of the "once" case: it enables the repeat count, the unit and the start
    ''' and end window, and disables the single time picker.
    ''' </summary>
    Private Sub radFreqEvery_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles radFreqEvery.Click

        If radFreqEvery.Checked Then
            timeFreqOnce.Enabled = False
            numFreqEvery.Enabled = True
            cmbFreqEvery.Enabled = True
            lblFreqStarting.Enabled = True
            timeFreqStarting.Enabled = True
            lblFreqEnding.Enabled = True
            timeFreqEnding.Enabled = True
        End If

    End Sub

#End Region

#Region "DURATION"

    ''' <summary>
    ''' This enables the end date picker only; radNoEndDate_Click disables it again.
    ''' </summary>
    Private Sub radEndDate_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles radEndDate.Click

        If radEndDate.Checked Then
            dateEndDate.Enabled = True
        End If

    End Sub

    Private Sub radNoEndDate_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles radNoEndDate.Click

        If radNoEndDate.Checked Then
            dateEndDate.Enabled = False
        End If

    End Sub

#End Region

#Region "MONTHLY"
    ''' <summary>
    ''' This enables the day-of-month controls and disables the relative-day controls, which keeps
    ''' only the inputs that FreqInterval and FreqRecurrenceFactor will read for code 16.
    ''' </summary>
    Private Sub radMonthlyDay_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles radMonthlyDay.Click

        If radMonthlyDay.Checked Then
            numMonthlyDay.Enabled = True
            lblMonthlyOfEvery.Enabled = True
            numMonthlyMonths.Enabled = True
            lblMonths.Enabled = True
            cmbMonthlyTheNum.Enabled = False
            cmbMonthlyTheDay.Enabled = False
            lblMonthlyOfEvery2.Enabled = False
            numMonthlyMonths2.Enabled = False
            lblMonths2.Enabled = False
        End If

    End Sub

    ''' <summary>
    ''' This enables the relative-day controls used for code 32 and disables the day-of-month ones.
    ''' </summary>
    Private Sub radMonthlyThe_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles radMonthlyThe.Click

        If radMonthlyThe.Checked Then
            numMonthlyDay.Enabled = False
            lblMonthlyOfEvery.Enabled = False
            numMonthlyMonths.Enabled = False
            lblMonths.Enabled = False
            cmbMonthlyTheNum.Enabled = True
            cmbMonthlyTheDay.Enabled = True
            lblMonthlyOfEvery2.Enabled = True
            numMonthlyMonths2.Enabled = True
            lblMonths2.Enabled = True
        End If

    End Sub

#End Region

#Region "EVENT HANDLERS"

    ''' <summary>
    ''' CheckedChanged fires on both the radio that loses the check and the one that gains it, so
    ''' the handler looks at which radio is now checked rather than at sender. This lets the
    ''' property setters, not just mouse clicks, update the panels.
    ''' </summary>
    Private Sub Occurance_CheckedChanged(ByVal sender As Object, _
                                            ByVal e As System.EventArgs) Handles radDaily.CheckedChanged, _
                                            radWeekly.CheckedChanged, _
                                            radMonthly.CheckedChanged

        If radDaily.Checked Then
            radDaily_Click(sender, e)
        ElseIf radWeekly.Checked Then
            radWeekly_Click(sender, e)
        ElseIf radMonthly.Checked Then
            radMonthly_Click(sender, e)
        End If

    End Sub

    Private Sub Frequency_CheckedChanged(ByVal sender As Object, _
                                            ByVal e As System.EventArgs) Handles radFreqEvery.CheckedChanged, _
                                            radFreqOnce.CheckedChanged

        If radFreqEvery.Checked Then
            radFreqEvery_Click(sender, e)
        ElseIf radFreqOnce.Checked Then
            radFreqOnce_Click(sender, e)
        End If

    End Sub

    Private Sub Monthly_CheckedChanged(ByVal sender As Object, _
                                            ByVal e As System.EventArgs) Handles radMonthlyDay.CheckedChanged, _
                                            radMonthlyThe.CheckedChanged

        If radMonthlyDay.Checked Then
            radMonthlyDay_Click(sender, e)
        ElseIf radMonthlyThe.Checked Then
            radMonthlyThe_Click(sender, e)
        End If

    End Sub

    ''' <summary>
    ''' Only radEndDate is subscribed. Because the two duration radios toggle each other,
    ''' radEndDate's CheckedChanged also fires when radNoEndDate becomes checked, and the ElseIf
    ''' branch handles that case.
    ''' </summary>
    Private Sub Duration_CheckedChanged(ByVal sender As Object, _
                                            ByVal e As System.EventArgs) Handles radEndDate.CheckedChanged

        If radEndDate.Checked Then
            radEndDate_Click(sender, e)
        ElseIf radNoEndDate.Checked Then
            radNoEndDate_Click(sender, e)
        End If

    End Sub

    ''' <summary>
    ''' Save runs first. If it throws, the exception is logged and the base OK handler is never
    ''' reached.
    ''' </summary>
    Protected Overrides Sub BtnOk_Click(ByVal sender As Object, ByVal e As EventArgs)
        Try
            SaveScheduleValues()
            MyBase.BtnOk_Click(sender, e)
        Catch ex As Exception
            ActivityLogger.Exception(ex, Me.GetType().Name, System.Reflection.MethodBase.GetCurrentMethod.Name, True)
        End Try
    End Sub

#End Region

    ''' <summary>
    ''' Looks the job up again on each load. A found schedule is copied into the controls; otherwise
    ''' the handlers are replayed for whichever radios are checked, so the panel visibility and
    ''' enabled states match the designer defaults.
    ''' </summary>
    Private Sub ezmsJobSchedule_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            Dim objJob As SqlJob = CType(Servers(ServerName), SQLServerBASE).Agent.SqlJobs.Job(JobName)
            If objJob Is Nothing Then
                Throw New Exception("Unable to read job object")
            Else
                Dim objJobSchedule As SqlJobSchedule = objJob.Schedules.Schedule(JobScheduleName)
                If objJobSchedule Is Nothing Then
                    ' Each check is independent rather than ElseIf, because one radio from each of
                    ' the occurrence, monthly, frequency and duration groups can be checked at the
                    ' same time.
                    If radDaily.Checked Then
                        radDaily_Click(sender, e)
                    End If
                    If radWeekly.Checked Then
                        radWeekly_Click(sender, e)
                    End If
                    If radMonthly.Checked Then
                        radMonthly_Click(sender, e)
                    End If
                    If radMonthlyDay.Checked Then
                        radMonthlyDay_Click(sender, e)
                    End If
                    If radMonthlyThe.Checked Then
                        radMonthlyThe_Click(sender, e)
                    End If
                    If radFreqOnce.Checked Then
                        radFreqOnce_Click(sender, e)
                    End If
                    If radFreqEvery.Checked Then
                        radFreqEvery_Click(sender, e)
                    End If
                    If radEndDate.Checked Then
                        radEndDate_Click(sender, e)
                    End If
                    If radNoEndDate.Checked Then
                        radNoEndDate_Click(sender, e)
                    End If
                Else
                    ' Setting the radios inside LoadScheduleToScreen also raises CheckedChanged,
                    ' so the panels update without the explicit calls used in the branch above.
                    LoadScheduleToScreen()
                End If
            End If
        Catch ex As Exception
            ActivityLogger.Exception(ex, Me.GetType().Name, System.Reflection.MethodBase.GetCurrentMethod.Name, True)
        End Try
    End Sub

    ''' <summary>
    ''' Re-fetches the job and schedule at save time, then creates or updates the schedule from the
    ''' values the property getters read from the controls at that moment.
    ''' </summary>
    Private Sub SaveScheduleValues()
        Dim objJob As SqlJob = CType(Servers(ServerName), SQLServerBASE).Agent.SqlJobs.Job(JobName)

        If objJob Is Nothing Then
            Throw New Exception("Unable to read job object")
        Else
            Dim objJobSchedule As SqlJobSchedule = objJob.Schedules.Schedule(JobScheduleName)

            If objJobSchedule Is Nothing Then
                ' This runs when no schedule exists under the original name, which is the add
                ' constructor's case, and it saves under the trimmed text box name.
                objJob.Schedules.AddSchedule(NewScheduleName, _
                                             ScheduleEnabled, _
                                             FreqType, _
                                             FreqInterval, _
                                             FreqSubdayType, _
                                             FreqSubdayInterval, _
                                             FreqRelativeInterval, _
                                             FreqRecurrenceFactor, _
                                             ActiveStartDate, _
                                             ActiveEndDate, _
                                             ActiveStartTime, _
                                             ActiveEndTime)
            Else
                ' UpdateSchedule takes its arguments in a different order from AddSchedule: the
                ' sub-day values come before FreqInterval, the recurrence factor before the
                ' relative interval, and the end date and time before the start. Keep each call
                ' aligned with its own method's parameters.
                objJobSchedule.UpdateSchedule(NewScheduleName, _
                                                 ScheduleEnabled, _
                                                 FreqType, _
                                                 FreqSubdayType, _
                                                 FreqSubdayInterval, _
                                                 FreqInterval, _
                                                 FreqRecurrenceFactor, _
                                                 FreqRelativeInterval, _
                                                 ActiveEndDate, _
                                                 ActiveEndTime, _
                                                 ActiveStartDate, _
                                                 ActiveStartTime)
            End If
        End If
    End Sub

End Class
