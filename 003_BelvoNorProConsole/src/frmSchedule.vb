' Dialog that edits a SqlJobSchedule by mapping radio buttons, check boxes, numeric spinners,
' combo boxes and date/time pickers to and from integer schedule codes. Assigning Schedule stores
' the object and pushes its values through the freq_ and active_ property setters into the
' controls. Reading Schedule, or pressing OK, reads the same properties back and passes them to
' UpdateSchedule on the held object. Several setters act on whichever radio button is currently
' checked, so freq_type and freq_subday_type must be applied before the properties that depend on
' them. CheckedChanged handlers forward to the Click handlers, so the visible and enabled panels
' follow both user clicks and changes made in code.
Option Explicit On

Imports System.Windows.Forms
Imports BelvoNor.Engine.Base
Public Class frmSchedule


    ''' <summary>
    ''' The schedule being edited. The Schedule setter assigns it, and LoadScheduleFromScreen
    ''' creates it when it is Nothing. Whether it is Nothing also decides which path
    ''' frmSchedule_Load takes.
    ''' </summary>
    Private m_objSchedule As SqlJobSchedule

    ''' <summary>
    ''' Occurrence code taken from the radios: Daily 4, Weekly 8, Monthly by day number 16, Monthly
    ''' relative ("The") 32. If no branch matches, for example Monthly with neither sub-radio
    ''' checked, Get returns the Integer default of 0.
    ''' </summary>
    Public Property freq_type() As Integer
        Get
            If radDaily.Checked Then
                Return 4
            ElseIf radWeekly.Checked Then
                Return 8
            ElseIf radMonthly.Checked Then
                If radMonthlyDay.Checked Then
                    Return 16
                ElseIf radMonthlyThe.Checked Then
                    Return 32
                End If
            End If
        End Get
        Set(ByVal Value As Integer)
            ' Setting Checked raises CheckedChanged, which Occurance_CheckedChanged and
            ' Monthly_CheckedChanged use to show and enable the matching group. Values not listed
            ' leave the radios as they are.
            Select Case Value
                Case 4
                    radDaily.Checked = True

                Case 8
                    radWeekly.Checked = True

                Case 16
                    radMonthly.Checked = True
                    radMonthlyDay.Checked = True

                Case 32
                    radMonthly.Checked = True
                    radMonthlyThe.Checked = True

            End Select
        End Set
    End Property


    ''' <summary>
    ''' The meaning depends on the occurrence type: a day count for Daily, a day-of-week bitmask for
    ''' Weekly, a day of the month for Monthly by day, or a day code for Monthly relative.
    ''' </summary>
    Public Property freq_interval() As Integer
        Get
            'WINFORMS DAILY
            If radDaily.Checked Then
                Return numDailyDays.Value()
                'WINFORMS WEEKLY
            ElseIf radWeekly.Checked Then
                ' Each checked day adds its own power of two. For example, Mon, Wed and Fri give 2
                ' + 8 + 32 = 42.
                Dim bitDaysOfWeek As Integer = 0
                If chkWeeklySun.Checked Then bitDaysOfWeek += 1
                If chkWeeklyMon.Checked Then bitDaysOfWeek += 2
                If chkWeeklyTue.Checked Then bitDaysOfWeek += 4
                If chkWeeklyWed.Checked Then bitDaysOfWeek += 8
                If chkWeeklyThur.Checked Then bitDaysOfWeek += 16
                If chkWeeklyFri.Checked Then bitDaysOfWeek += 32
                If chkWeeklySat.Checked Then bitDaysOfWeek += 64
                Return bitDaysOfWeek
                'WINFORMS MONTHLY   
            ElseIf radMonthly.Checked Then
                If Me.radMonthlyDay.Checked Then
                    Return numMonthlyDay.Value
                ElseIf Me.radMonthlyThe.Checked Then
                    ' The lookup matches the selected position against the position of each item's
                    ' text, so the combo items must carry exactly these strings. The codes are
                    ' Sunday 1 through Saturday 7, then Day 8, Weekday 9 and Weekend day 10.
                    If Me.cmbMonthlyTheDay.SelectedIndex = Me.cmbMonthlyTheDay.Items.IndexOf("Sunday") Then
                        Return 1
                    ElseIf Me.cmbMonthlyTheDay.SelectedIndex = Me.cmbMonthlyTheDay.Items.IndexOf("Monday") Then
                        Return 2
                    ElseIf Me.cmbMonthlyTheDay.SelectedIndex = Me.cmbMonthlyTheDay.Items.IndexOf("Tuesday") Then
                        Return 3
                    ElseIf Me.cmbMonthlyTheDay.SelectedIndex = Me.cmbMonthlyTheDay.Items.IndexOf("Wednesday") Then
                        Return 4
                    ElseIf Me.cmbMonthlyTheDay.SelectedIndex = Me.cmbMonthlyTheDay.Items.IndexOf("Thursday") Then
                        Return 5
                    ElseIf Me.cmbMonthlyTheDay.SelectedIndex = Me.cmbMonthlyTheDay.Items.IndexOf("Friday") Then
                        Return 6
                    ElseIf Me.cmbMonthlyTheDay.SelectedIndex = Me.cmbMonthlyTheDay.Items.IndexOf("Saturday") Then
                        Return 7
                    ElseIf Me.cmbMonthlyTheDay.SelectedIndex = Me.cmbMonthlyTheDay.Items.IndexOf("Day") Then
                        Return 8
                    ElseIf Me.cmbMonthlyTheDay.SelectedIndex = Me.cmbMonthlyTheDay.Items.IndexOf("Weekday") Then
                        Return 9
                    ElseIf Me.cmbMonthlyTheDay.SelectedIndex = Me.cmbMonthlyTheDay.Items.IndexOf("Weekend day") Then
                        Return 10
                    End If
                End If
            End If
        End Get
        Set(ByVal Value As Integer)
            ' Value is read according to the radio checked at this moment, so freq_type must be
            ' set first, as LoadScheduleToScreen does. Only values below Minimum are clamped, so
            ' callers must stay within the spinner's Maximum, since NumericUpDown throws for
            ' larger values.
            If radDaily.Checked Then
                If Value < numDailyDays.Minimum Then numDailyDays.Value = numDailyDays.Minimum Else numDailyDays.Value = Value
            ElseIf radWeekly.Checked Then
                ' Decodes the bitmask by subtracting the largest power first. For 42: Sat is off
                ' (42-64<0); Fri is on, leaving 10; Thu is off; Wed is on, leaving 2; Tue is off;
                ' Mon is on, leaving 0; Sun is off. Every box is set either on or off, so earlier
                ' checks are cleared.
                Dim bitDaysOfWeek As Integer = Value
                If bitDaysOfWeek - 64 >= 0 Then
                    chkWeeklySat.Checked = True
                    bitDaysOfWeek = bitDaysOfWeek - 64
                Else
                    chkWeeklySat.Checked = False
                End If
                If bitDaysOfWeek - 32 >= 0 Then
                    chkWeeklyFri.Checked = True
                    bitDaysOfWeek = bitDaysOfWeek - 32
                Else
                    chkWeeklyFri.Checked = False
                End If
                If bitDaysOfWeek - 16 >= 0 Then
                    chkWeeklyThur.Checked = True
                    bitDaysOfWeek = bitDaysOfWeek - 16
                Else
                    chkWeeklyThur.Checked = False
                End If
                If bitDaysOfWeek - 8 >= 0 Then
                    chkWeeklyWed.Checked = True
                    bitDaysOfWeek = bitDaysOfWeek - 8
                Else
                    chkWeeklyWed.Checked = False
                End If
                If bitDaysOfWeek - 4 >= 0 Then
                    chkWeeklyTue.Checked = True
                    bitDaysOfWeek = bitDaysOfWeek - 4
                Else
                    chkWeeklyTue.Checked = False
                End If
                If bitDaysOfWeek - 2 >= 0 Then
                    chkWeeklyMon.Checked = True
                    bitDaysOfWeek = bitDaysOfWeek - 2
                Else
                    chkWeeklyMon.Checked = False
                End If
                If bitDaysOfWeek - 1 >= 0 Then
                    chkWeeklySun.Checked = True
                    bitDaysOfWeek = bitDaysOfWeek - 1
                Else
                    chkWeeklySun.Checked = False
                End If
            ElseIf radMonthly.Checked Then
                If radMonthlyDay.Checked Then
                    ' Same lower-bound clamp as the daily spinner.
                    If Value < numMonthlyDay.Minimum Then numMonthlyDay.Value = numMonthlyDay.Minimum Else numMonthlyDay.Value = Value
                ElseIf radMonthlyThe.Checked Then
                    ' Values not listed leave the selection untouched. If an item's text is
                    ' absent, IndexOf gives -1 and the combo ends up with no selection.
                    Select Case Value
                        Case 1
                            Me.cmbMonthlyTheDay.SelectedIndex = Me.cmbMonthlyTheDay.Items.IndexOf("Sunday")
                        Case 2
                            Me.cmbMonthlyTheDay.SelectedIndex = Me.cmbMonthlyTheDay.Items.IndexOf("Monday")
                        Case 3
                            Me.cmbMonthlyTheDay.SelectedIndex = Me.cmbMonthlyTheDay.Items.IndexOf("Tuesday")
                        Case 4
                            Me.cmbMonthlyTheDay.SelectedIndex = Me.cmbMonthlyTheDay.Items.IndexOf("Wednesday")
                        Case 5
                            Me.cmbMonthlyTheDay.SelectedIndex = Me.cmbMonthlyTheDay.Items.IndexOf("Thursday")
                        Case 6
                            Me.cmbMonthlyTheDay.SelectedIndex = Me.cmbMonthlyTheDay.Items.IndexOf("Friday")
                        Case 7
                            Me.cmbMonthlyTheDay.SelectedIndex = Me.cmbMonthlyTheDay.Items.IndexOf("Saturday")
                        Case 8
                            Me.cmbMonthlyTheDay.SelectedIndex = Me.cmbMonthlyTheDay.Items.IndexOf("Day")
                        Case 9
                            Me.cmbMonthlyTheDay.SelectedIndex = Me.cmbMonthlyTheDay.Items.IndexOf("Weekday")
                        Case 10
                            Me.cmbMonthlyTheDay.SelectedIndex = Me.cmbMonthlyTheDay.Items.IndexOf("Weekend day")
                    End Select
                End If
            End If
        End Set
    End Property


    ''' <summary>
    ''' Sub-day code: run once is 1, repeat every N minutes is 4, repeat every N hours is 8. Get
    ''' returns 0 when nothing matches.
    ''' </summary>
    Public Property freq_subday_type() As Integer
        Get
            If radFreqOnce.Checked Then
                Return 1
            ElseIf radFreqEvery.Checked Then
                If Me.cmbFreqEvery.SelectedIndex = Me.cmbFreqEvery.Items.IndexOf("Minute(s)") Then
                    Return 4
                ElseIf Me.cmbFreqEvery.SelectedIndex = Me.cmbFreqEvery.Items.IndexOf("Hour(s)") Then
                    Return 8
                End If
            End If
        End Get
        Set(ByVal Value As Integer)
            Select Case Value
                Case 1
                    radFreqOnce.Checked = True
                Case 4
                    radFreqEvery.Checked = True
                    Me.cmbFreqEvery.SelectedIndex = Me.cmbFreqEvery.Items.IndexOf("Minute(s)")
                Case 8
                    radFreqEvery.Checked = True
                    Me.cmbFreqEvery.SelectedIndex = Me.cmbFreqEvery.Items.IndexOf("Hour(s)")
            End Select
        End Set
    End Property


    ''' <summary>
    ''' The count only has a meaning in repeat mode; in run-once mode the getter reports 0.
    ''' </summary>
    Public Property freq_subday_interval() As Integer
        Get
            If radFreqEvery.Checked Then
                Return numFreqEvery.Value()
            Else
                Return 0
            End If
        End Get
        Set(ByVal Value As Integer)
            Select Case Value
                ' A stored 0 resets the spinner to 1 instead of going through the Minimum clamp
                ' below.
                Case 0
                    Me.numFreqEvery.Value() = 1
                Case Else
                    If Value < Me.numFreqEvery.Minimum Then
                        Me.numFreqEvery.Value = Me.numFreqEvery.Minimum
                    Else
                        Me.numFreqEvery.Value = Value
                    End If
            End Select
        End Set
    End Property


    ''' <summary>
    ''' Ordinal codes are powers of two: 1st 1, 2nd 2, 3rd 4, 4th 8, Last 16. Any occurrence type
    ''' other than Monthly relative (32, read live from the radios) yields 0.
    ''' </summary>
    Public Property freq_relative_interval() As Integer
        Get
            If Me.freq_type = 32 Then
                If Me.cmbMonthlyTheNum.SelectedIndex = Me.cmbMonthlyTheNum.Items.IndexOf("1st") Then
                    Return 1
                ElseIf Me.cmbMonthlyTheNum.SelectedIndex = Me.cmbMonthlyTheNum.Items.IndexOf("2nd") Then
                    Return 2
                ElseIf Me.cmbMonthlyTheNum.SelectedIndex = Me.cmbMonthlyTheNum.Items.IndexOf("3rd") Then
                    Return 4
                ElseIf Me.cmbMonthlyTheNum.SelectedIndex = Me.cmbMonthlyTheNum.Items.IndexOf("4th") Then
                    Return 8
                ElseIf Me.cmbMonthlyTheNum.SelectedIndex = Me.cmbMonthlyTheNum.Items.IndexOf("Last") Then
                    Return 16
                End If
            Else
                Return 0
            End If
        End Get
        Set(ByVal Value As Integer)
            Select Case Value
                Case 1
                    Me.cmbMonthlyTheNum.SelectedIndex = Me.cmbMonthlyTheNum.Items.IndexOf("1st")
                Case 2
                    Me.cmbMonthlyTheNum.SelectedIndex = Me.cmbMonthlyTheNum.Items.IndexOf("2nd")
                Case 4
                    Me.cmbMonthlyTheNum.SelectedIndex = Me.cmbMonthlyTheNum.Items.IndexOf("3rd")
                Case 8
                    Me.cmbMonthlyTheNum.SelectedIndex = Me.cmbMonthlyTheNum.Items.IndexOf("4th")
                Case 16
                    Me.cmbMonthlyTheNum.SelectedIndex = Me.cmbMonthlyTheNum.Items.IndexOf("Last")

            End Select
        End Set
    End Property

    ''' <summary>
    ''' Weekly and the two monthly modes each have their own spinner. Monthly by day uses
    ''' numMonthlyMonths and Monthly relative uses numMonthlyMonths2. For Daily no case matches, so
    ''' Get returns 0 and Set does nothing.
    ''' </summary>
    Public Property freq_recurrence_factor() As Integer
        Get
            Select Case Me.freq_type
                Case 8
                    Return numWeeklyWeeks.Value
                Case 16
                    Return numMonthlyMonths.Value
                Case 32
                    Return numMonthlyMonths2.Value
            End Select
        End Get
        Set(ByVal Value As Integer)
            ' Picks the spinner from the current radio state, so freq_type has to be applied
            ' before this setter runs.
            Select Case Me.freq_type
                Case 8
                    If Value < numWeeklyWeeks.Minimum Then
                        numWeeklyWeeks.Value = numWeeklyWeeks.Minimum
                    Else
                        numWeeklyWeeks.Value = Value
                    End If
                Case 16
                    If Value < numMonthlyMonths.Minimum Then
                        numMonthlyMonths.Value = numMonthlyMonths.Minimum
                    Else
                        numMonthlyMonths.Value = Value
                    End If
                Case 32
                    If Value < numMonthlyMonths2.Minimum Then
                        numMonthlyMonths2.Value = numMonthlyMonths2.Minimum
                    Else
                        numMonthlyMonths2.Value = Value
                    End If
            End Select
        End Set
    End Property


    ''' <summary>
    ''' Conversion between the picker's date and the integer form is done by DateToInteger and
    ''' IntegerToDate.
    ''' </summary>
    Public Property active_start_date() As Integer
        Get
            Return DateToInteger(dateStartDate.Value())
        End Get
        Set(ByVal Value As Integer)
            Select Case Value
                ' A stored 0 puts the current moment in the start picker.
                Case 0
                    Me.dateStartDate.Value = Now()
                Case Else
                    Me.dateStartDate.Value = IntegerToDate(Value)
            End Select
        End Set
    End Property

    ''' <summary>
    ''' 99991231 is the marker for "no end date" in both directions. Get returns 0 if neither
    ''' end-date radio is checked.
    ''' </summary>
    Public Property active_end_date() As Integer
        Get
            If Me.radNoEndDate.Checked Then
                Return 99991231
            ElseIf Me.radEndDate.Checked Then
                Return DateToInteger(Me.dateEndDate.Value())
            End If
        End Get
        Set(ByVal Value As Integer)
            Select Case Value
                Case 99991231
                    Me.radNoEndDate.Checked = True

                ' A stored 0 selects an explicit end date and sets it to the same time tomorrow.
                Case 0
                    Me.radEndDate.Checked = True
                    Me.dateEndDate.Value() = Now().AddDays(1)
                Case Else
                    Me.radEndDate.Checked = True
                    Me.dateEndDate.Value = IntegerToDate(Value)
            End Select
        End Set
    End Property


    ''' <summary>
    ''' The start time is held in timeFreqOnce in run-once mode (subday type 1) and in
    ''' timeFreqStarting otherwise. The getter reads freq_subday_type live from the controls.
    ''' </summary>
    Public Property active_start_time() As Integer
        Get
            If Me.freq_subday_type = 1 Then
                Return TimeToInteger(Me.timeFreqOnce.Value())
            Else
                Return TimeToInteger(Me.timeFreqStarting.Value())

            End If
        End Get
        Set(ByVal Value As Integer)
            ' This depends on freq_subday_type having been set already, which is why
            ' LoadScheduleToScreen assigns the start time last.
            If Me.freq_subday_type = 1 Then
                Me.timeFreqOnce.Value = IntegerToTime(Value)
            Else
                Me.timeFreqStarting.Value = IntegerToTime(Value)
            End If
        End Set
    End Property

    ''' <summary>
    ''' Always read from timeFreqEnding, even in run-once mode, where that picker is disabled.
    ''' </summary>
    Public Property active_end_time() As Integer
        Get
            Return TimeToInteger(Me.timeFreqEnding.Value())
        End Get
        Set(ByVal Value As Integer)
            Select Case Value
                ' A stored 0 sets the ending time to one hour from now.
                Case 0
                    Me.timeFreqEnding.Value = Now().AddHours(1)

                Case Else
                    Me.timeFreqEnding.Value = IntegerToTime(Value)
            End Select
        End Set
    End Property

    ''' <summary>
    ''' Each read rebuilds the values from the controls, so the returned object reflects the screen
    ''' at the moment of the read. The setter needs a non-Nothing value, because
    ''' LoadScheduleToScreen reads its members directly.
    ''' </summary>
    Public Property Schedule() As SqlJobSchedule
        Get
            Me.LoadScheduleFromScreen()
            Return m_objSchedule
        End Get
        Set(ByVal Value As SqlJobSchedule)
            m_objSchedule = Value
            Me.LoadScheduleToScreen()
        End Set
    End Property

    

    ''' <summary>
    ''' Creates a schedule on first use, then hands the current control values to UpdateSchedule.
    ''' </summary>
    Private Sub LoadScheduleFromScreen()

        If m_objSchedule Is Nothing Then
            m_objSchedule = New SqlJobSchedule
        End If


        ' The arguments must follow UpdateSchedule's parameter order, which differs from the order
        ' of the properties above: the end date and time come before the start date and time. Each
        ' getter reads only the controls, so the order of evaluation does not change the values.
        m_objSchedule.UpdateSchedule( _
           Me.freq_type, _
           Me.freq_subday_type, _
           Me.freq_subday_interval, _
           Me.freq_interval, _
           Me.freq_recurrence_factor, _
           Me.freq_relative_interval, _
           Me.active_end_date, _
           Me.active_end_time, _
           Me.active_start_date, _
           Me.active_start_time)

    End Sub

    ''' <summary>
    ''' The order is significant. freq_type comes first because freq_interval and
    ''' freq_recurrence_factor branch on the checked occurrence radio. freq_subday_type comes before
    ''' active_start_time, which picks its picker from the sub-day mode.
    ''' </summary>
    Private Sub LoadScheduleToScreen()
        Me.freq_type = m_objSchedule.FreqType
        Me.freq_subday_type = m_objSchedule.FreqSubdayType
        Me.freq_subday_interval = m_objSchedule.FreqSubdayInterval
        Me.freq_interval = m_objSchedule.FreqInterval
        Me.freq_recurrence_factor = m_objSchedule.FreqRecurrenceFactor
        Me.freq_relative_interval = m_objSchedule.FreqRelativeInterval
        Me.active_end_date = m_objSchedule.ActiveEndDate
        Me.active_end_time = m_objSchedule.ActiveEndTime
        Me.active_start_date = m_objSchedule.ActiveStartDate
        Me.active_start_time = m_objSchedule.ActiveStartTime

    End Sub

  



    ''' <summary>
    ''' Sets safe initial values on every picker and combo, so the getters return sensible values
    ''' even when no schedule is ever assigned.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
        ' CheckForIllegalCrossThreadCalls is a Shared Control property, so this affects every
        ' control in the application, not only this form.
        CheckForIllegalCrossThreadCalls = False
        ' The result starts as Cancel; only btnOK_Click switches it to OK, and only after the
        ' screen has been read into the schedule.
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        ' Start is today at midnight and end is tomorrow at midnight, both with the time fields
        ' zeroed.
        Me.dateStartDate.Value = New DateTime(Now.Year, Now.Month, Now.Day, 0, 0, 0, 0)
        Me.dateEndDate.Value = New DateTime(Now.Year, Now.Month, Now.Day, 0, 0, 0, 0).AddDays(1)

        ' The time pickers take the current time with milliseconds dropped. The ending picker
        ' moves the hour forward by one, so 14:25:10 becomes 15:25:10.
        Me.timeFreqOnce.Value = New DateTime(Now.Year, Now.Month, Now.Day, Now.Hour, Now.Minute, Now.Second, 0)
        Me.timeFreqStarting.Value = New DateTime(Now.Year, Now.Month, Now.Day, Now.Hour, Now.Minute, Now.Second, 0)
        Me.timeFreqEnding.Value = New DateTime(Now.Year, Now.Month, Now.Day, Now.AddHours(1).Hour, Now.Minute, Now.Second, 0)

        ' Selecting the first item of each combo lets the combo-based getters match an entry
        ' before the user picks one.
        Me.cmbMonthlyTheNum.SelectedIndex = 0
        Me.cmbMonthlyTheDay.SelectedIndex = 0
        Me.cmbFreqEvery.SelectedIndex = 0

    End Sub

    ''' <summary>
    ''' Shows and enables only the daily group and hides and disables the other two. BringToFront
    ''' places it at the top of its siblings' z-order.
    ''' </summary>
    Private Sub radDaily_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles radDaily.Click
        If radDaily.Checked = True Then
            Me.grpDaily.Visible = True
            Me.grpDaily.Enabled = True
            Me.grpWeekly.Visible = False
            Me.grpWeekly.Enabled = False
            Me.grpMonthly.Visible = False
            Me.grpMonthly.Enabled = False
            Me.grpDaily.BringToFront()
        End If
    End Sub

    ''' <summary>
    ''' Same pattern as radDaily_Click, for the weekly group.
    ''' </summary>
    Private Sub radWeekly_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles radWeekly.Click
        If radWeekly.Checked = True Then
            Me.grpDaily.Visible = False
            Me.grpDaily.Enabled = False
            Me.grpWeekly.Visible = True
            Me.grpWeekly.Enabled = True
            Me.grpMonthly.Visible = False
            Me.grpMonthly.Enabled = False
            Me.grpWeekly.BringToFront()
        End If
    End Sub

    ''' <summary>
    ''' Same pattern as radDaily_Click, for the monthly group.
    ''' </summary>
    Private Sub radMonthly_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles radMonthly.Click
        If radMonthly.Checked = True Then
            Me.grpDaily.Visible = False
            Me.grpDaily.Enabled = False
            Me.grpWeekly.Visible = False
            Me.grpWeekly.Enabled = False
            Me.grpMonthly.Visible = True
            Me.grpMonthly.Enabled = True
            Me.grpMonthly.BringToFront()
        End If
    End Sub

    ''' <summary>
    ''' Run-once mode enables only the single-time picker and disables the repeat count, the unit,
    ''' and the start and end pickers.
    ''' </summary>
    Private Sub radFreqOnce_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles radFreqOnce.Click
        If radFreqOnce.Checked = True Then
            Me.timeFreqOnce.Enabled = True
            Me.numFreqEvery.Enabled = False
            Me.cmbFreqEvery.Enabled = False
            Me.lblFreqStarting.Enabled = False
            Me.timeFreqStarting.Enabled = False
            Me.lblFreqEnding.Enabled = False
            Me.timeFreqEnding.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Repeat mode is the reverse of run-once mode: the single-time picker is disabled and the
    ''' repeat controls are enabled.
    ''' </summary>
    Private Sub radFreqEvery_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles radFreqEvery.Click
        If radFreqEvery.Checked = True Then
            Me.timeFreqOnce.Enabled = False
            Me.numFreqEvery.Enabled = True
            Me.cmbFreqEvery.Enabled = True
            Me.lblFreqStarting.Enabled = True
            Me.timeFreqStarting.Enabled = True
            Me.lblFreqEnding.Enabled = True
            Me.timeFreqEnding.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' The end-date picker is editable only while an explicit end date is chosen.
    ''' </summary>
    Private Sub radEndDate_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles radEndDate.Click
        If radEndDate.Checked = True Then
            Me.dateEndDate.Enabled = True
        End If
    End Sub

    Private Sub radNoEndDate_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles radNoEndDate.Click
        If radNoEndDate.Checked = True Then
            Me.dateEndDate.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Day-number mode enables the day and month-interval controls and disables the relative
    ''' (ordinal, weekday, second interval) controls.
    ''' </summary>
    Private Sub radMonthlyDay_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles radMonthlyDay.Click
        If radMonthlyDay.Checked = True Then
            Me.numMonthlyDay.Enabled = True
            Me.lblMonthlyOfEvery.Enabled = True
            Me.numMonthlyMonths.Enabled = True
            Me.lblMonths.Enabled = True
            Me.cmbMonthlyTheNum.Enabled = False
            Me.cmbMonthlyTheDay.Enabled = False
            Me.lblMonthlyOfEvery2.Enabled = False
            Me.numMonthlyMonths2.Enabled = False
            Me.lblMonths2.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Relative mode is the mirror of day-number mode.
    ''' </summary>
    Private Sub radMonthlyThe_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles radMonthlyThe.Click
        If radMonthlyThe.Checked = True Then
            Me.numMonthlyDay.Enabled = False
            Me.lblMonthlyOfEvery.Enabled = False
            Me.numMonthlyMonths.Enabled = False
            Me.lblMonths.Enabled = False
            Me.cmbMonthlyTheNum.Enabled = True
            Me.cmbMonthlyTheDay.Enabled = True
            Me.lblMonthlyOfEvery2.Enabled = True
            Me.numMonthlyMonths2.Enabled = True
            Me.lblMonths2.Enabled = True
        End If
    End Sub

#Region "Handle multiples"
    ''' <summary>
    ''' RadioButton.Click comes only from user action, while the property setters change Checked in
    ''' code and raise only CheckedChanged. This handler routes both paths to the same panel logic.
    ''' It runs for the radio losing its check as well as the one gaining it, but it decides from
    ''' the current state, so repeated calls give the same result.
    ''' </summary>
    Private Sub Occurance_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles radDaily.CheckedChanged, radWeekly.CheckedChanged, radMonthly.CheckedChanged
        If radDaily.Checked = True Then
            Call Me.radDaily_Click(sender, e)
        ElseIf Me.radWeekly.Checked = True Then
            Call Me.radWeekly_Click(sender, e)
        ElseIf Me.radMonthly.Checked = True Then
            Call Me.radMonthly_Click(sender, e)
        End If
    End Sub

    ''' <summary>
    ''' Keeps the sub-day controls in step with the run-once and repeat radios, in the same way as
    ''' the occurrence handler.
    ''' </summary>
    Private Sub Frequency_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles radFreqEvery.CheckedChanged, radFreqOnce.CheckedChanged
        If radFreqEvery.Checked = True Then
            Call Me.radFreqEvery_Click(sender, e)
        ElseIf Me.radFreqOnce.Checked = True Then
            Call Me.radFreqOnce_Click(sender, e)
        End If
    End Sub


    ''' <summary>
    ''' Keeps the monthly day-number and relative controls in step with their radios, in the same
    ''' way as the occurrence handler.
    ''' </summary>
    Private Sub Monthly_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles radMonthlyDay.CheckedChanged, radMonthlyThe.CheckedChanged
        If radMonthlyDay.Checked = True Then
            Call Me.radMonthlyDay_Click(sender, e)
        ElseIf Me.radMonthlyThe.Checked = True Then
            Call Me.radMonthlyThe_Click(sender, e)
        End If
    End Sub

    ''' <summary>
    ''' Wired only to radEndDate, so the radNoEndDate branch runs when radEndDate's Checked value
    ''' changes, for example when it is cleared.
    ''' </summary>
    Private Sub Duration_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles radEndDate.CheckedChanged
        If radEndDate.Checked = True Then
            Call Me.radEndDate_Click(sender, e)
        ElseIf Me.radNoEndDate.Checked = True Then
            Call Me.radNoEndDate_Click(sender, e)
        End If
    End Sub
#End Region


  

    ''' <summary>
    ''' If reading the screen throws, the exception is logged and Close is never reached, so the
    ''' form stays open with its result still Cancel.
    ''' </summary>
    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Try
            Call Me.LoadScheduleFromScreen()
            Me.DialogResult = Windows.Forms.DialogResult.OK
            Me.Close()
        Catch ex As Exception
            ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodInfo.GetCurrentMethod.Name, True)
        End Try
    End Sub

    ''' <summary>
    ''' With no schedule assigned, each currently checked radio's handler is run so the panels match
    ''' the designer's default checks. Several handlers may run in turn; each sets only its own
    ''' group of controls.
    ''' </summary>
    Private Sub frmSchedule_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Try
            If m_objSchedule Is Nothing Then
                If radDaily.Checked = True Then
                    Call Me.radDaily_Click(sender, e)
                End If
                If radWeekly.Checked = True Then
                    Call Me.radWeekly_Click(sender, e)
                End If
                If radMonthly.Checked = True Then
                    Call Me.radMonthly_Click(sender, e)
                End If
                If radMonthlyDay.Checked = True Then
                    Call Me.radMonthlyDay_Click(sender, e)
                End If
                If radMonthlyThe.Checked = True Then
                    Call Me.radMonthlyThe_Click(sender, e)
                End If

                If radFreqOnce.Checked = True Then
                    Call Me.radFreqOnce_Click(sender, e)
                End If
                If radFreqEvery.Checked = True Then
                    Call Me.radFreqEvery_Click(sender, e)
                End If

                If radEndDate.Checked = True Then
                    Call Me.radEndDate_Click(sender, e)
                End If
                If radNoEndDate.Checked = True Then
                    Call Me.radNoEndDate_Click(sender, e)
                End If

            Else
                ' Applies the assigned schedule again, now during Load, in addition to the push
                ' already done by the Schedule setter.
                Call Me.LoadScheduleToScreen()
            End If
        Catch ex As Exception
            ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodInfo.GetCurrentMethod.Name, True)
        End Try
    End Sub

    ''' <summary>
    ''' Closes with Cancel and does not read the controls, so m_objSchedule is left as it was.
    ''' </summary>
    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub
End Class
