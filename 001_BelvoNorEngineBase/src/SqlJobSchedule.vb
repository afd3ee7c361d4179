Imports System.Data.SqlClient

''' <summary>
''' One SQL Server Agent job schedule, with the msdb sysjobschedules values (freq_* and
''' active_*). Built from a job's sp_help_jobschedule row it is attached to its server and job,
''' and its updates and deletes go to msdb. Built from values alone it only holds them, as a
''' rule's schedule does before it is written to a job.
''' </summary>
Public Class SqlJobSchedule

    Private m_objServer As SQLServerBASE
    Private m_objJobParent As SqlJob
    Private m_intScheduleId As Integer
    Private m_strScheduleName As String = ""
    Private m_bolEnabled As Boolean = True
    Private m_intFreqType As Integer
    Private m_intFreqInterval As Integer
    Private m_intFreqSubdayType As Integer
    Private m_intFreqSubdayInterval As Integer
    Private m_intFreqRelativeInterval As Integer
    Private m_intFreqRecurrenceFactor As Integer
    Private m_intActiveStartDate As Integer
    Private m_intActiveEndDate As Integer
    Private m_intActiveStartTime As Integer
    Private m_intActiveEndTime As Integer

    ''' <summary>
    ''' freq_interval of a weekly schedule: one bit per day, which can be summed.
    ''' </summary>
    Public Enum WeekDaysEnum
        Sun = 1
        Mon = 2
        Tue = 4
        Wed = 8
        Thu = 16
        Fri = 32
        Sat = 64
    End Enum

    ''' <summary>
    ''' freq_type: how often the schedule runs.
    ''' </summary>
    Public Enum RecurrrencyTypeEnum
        Once = 1
        Daily = 4
        Weekly = 8
        Monthly = 16
        MonthlyRelative = 32
        AgentStart = 64
        Idle = 128
    End Enum

#Region "Constructors"

    ''' <summary>
    ''' An empty schedule with no server or job, filled later through UpdateSchedule.
    ''' </summary>
    Public Sub New()
    End Sub

    ''' <summary>
    ''' A schedule of a job on the server, from one sp_help_jobschedule row. The creation date and
    ''' the next run come with the row, and nothing here reads them.
    ''' </summary>
    Public Sub New(ByRef objServer As SQLServerBASE, ByRef objJobParent As SqlJob, ByVal intScheduleId As Integer, ByVal strScheduleName As String, ByVal bolEnabled As Boolean, ByVal intFreqType As Integer, ByVal intFreqInterval As Integer, ByVal intFreqSubdayType As Integer, ByVal intFreqSubdayInterval As Integer, _
        ByVal intFreqRelativeInterval As Integer, ByVal intFreqRecurrenceFactor As Integer, ByVal intActiveStartDate As Integer, ByVal intActiveEndDate As Integer, ByVal intActiveStartTime As Integer, _
        ByVal intActiveEndTime As Integer, ByVal dtmDateCreated As Date, ByVal intNextRunDate As Integer, ByVal intNextRunTime As Integer)
        Me.New(intFreqType, intFreqInterval, intFreqSubdayType, intFreqSubdayInterval, intFreqRelativeInterval, intFreqRecurrenceFactor, intActiveStartDate, intActiveEndDate, intActiveStartTime, intActiveEndTime)
        m_objServer = objServer
        m_objJobParent = objJobParent
        m_intScheduleId = intScheduleId
        m_strScheduleName = strScheduleName
        m_bolEnabled = bolEnabled
    End Sub

    ''' <summary>
    ''' A schedule that only holds its values, in sp_add_jobschedule's order.
    ''' </summary>
    Public Sub New(ByVal intFreqType As Integer, ByVal intFreqInterval As Integer, ByVal intFreqSubdayType As Integer, ByVal intFreqSubdayInterval As Integer, _
        ByVal intFreqRelativeInterval As Integer, ByVal intFreqRecurrenceFactor As Integer, ByVal intActiveStartDate As Integer, ByVal intActiveEndDate As Integer, ByVal intActiveStartTime As Integer, _
        ByVal intActiveEndTime As Integer)
        m_intFreqType = intFreqType
        m_intFreqInterval = intFreqInterval
        m_intFreqSubdayType = intFreqSubdayType
        m_intFreqSubdayInterval = intFreqSubdayInterval
        m_intFreqRelativeInterval = intFreqRelativeInterval
        m_intFreqRecurrenceFactor = intFreqRecurrenceFactor
        m_intActiveStartDate = intActiveStartDate
        m_intActiveEndDate = intActiveEndDate
        m_intActiveStartTime = intActiveStartTime
        m_intActiveEndTime = intActiveEndTime
    End Sub

    ''' <summary>
    ''' The same, with the day (freq_interval) and the recurrence (freq_type) given by name:
    ''' (WeekDaysEnum.Sun, RecurrrencyTypeEnum.Weekly, 1, ...) runs every Sunday.
    ''' </summary>
    Public Sub New(ByVal enuWeekDays As WeekDaysEnum, ByVal enuRecurrencyType As RecurrrencyTypeEnum, ByVal intFreqSubdayType As Integer, ByVal intFreqSubdayInterval As Integer, _
        ByVal intFreqRelativeInterval As Integer, ByVal intFreqRecurrenceFactor As Integer, ByVal intActiveStartDate As Integer, ByVal intActiveEndDate As Integer, ByVal intActiveStartTime As Integer, _
        ByVal intActiveEndTime As Integer)
        Me.New(CInt(enuRecurrencyType), CInt(enuWeekDays), intFreqSubdayType, intFreqSubdayInterval, intFreqRelativeInterval, intFreqRecurrenceFactor, intActiveStartDate, intActiveEndDate, intActiveStartTime, intActiveEndTime)
    End Sub

#End Region

#Region "Properties"

    Private ReadOnly Property Server() As SQLServerBASE
        Get
            Return m_objServer
        End Get
    End Property

    Private ReadOnly Property JobParent() As SqlJob
        Get
            Return m_objJobParent
        End Get
    End Property

    ''' <summary>
    ''' msdb schedule_id; 0 for a schedule that is not on a server.
    ''' </summary>
    Public ReadOnly Property Id() As Integer
        Get
            Return m_intScheduleId
        End Get
    End Property

    Public ReadOnly Property Name() As String
        Get
            Return m_strScheduleName
        End Get
    End Property

    Public ReadOnly Property Enabled() As Boolean
        Get
            Return m_bolEnabled
        End Get
    End Property

    Public ReadOnly Property FreqType() As Integer
        Get
            Return m_intFreqType
        End Get
    End Property

    Public ReadOnly Property FreqInterval() As Integer
        Get
            Return m_intFreqInterval
        End Get
    End Property

    Public ReadOnly Property FreqSubdayType() As Integer
        Get
            Return m_intFreqSubdayType
        End Get
    End Property

    Public ReadOnly Property FreqSubdayInterval() As Integer
        Get
            Return m_intFreqSubdayInterval
        End Get
    End Property

    Public ReadOnly Property FreqRelativeInterval() As Integer
        Get
            Return m_intFreqRelativeInterval
        End Get
    End Property

    Public ReadOnly Property FreqRecurrenceFactor() As Integer
        Get
            Return m_intFreqRecurrenceFactor
        End Get
    End Property

    ''' <summary>
    ''' YYYYMMDD
    ''' </summary>
    Public ReadOnly Property ActiveStartDate() As Integer
        Get
            Return m_intActiveStartDate
        End Get
    End Property

    ''' <summary>
    ''' YYYYMMDD; 99991231 means no end date.
    ''' </summary>
    Public ReadOnly Property ActiveEndDate() As Integer
        Get
            Return m_intActiveEndDate
        End Get
    End Property

    ''' <summary>
    ''' HHMMSS
    ''' </summary>
    Public ReadOnly Property ActiveStartTime() As Integer
        Get
            Return m_intActiveStartTime
        End Get
    End Property

    Public ReadOnly Property ActiveEndTime() As Integer
        Get
            Return m_intActiveEndTime
        End Get
    End Property

    ''' <summary>
    ''' The schedule in words, rebuilt from the values on every read, e.g. "Occurs every week on
    ''' Sunday at 21:00:00. Schedule starts on 12/14/2026." An unknown freq_type gives "".
    ''' </summary>
    Public ReadOnly Property Description() As String
        Get
            Dim strRet As String = ""

            Select Case FreqType
                Case RecurrrencyTypeEnum.Once
                    Return "Occurs once on " & FormatDate(ActiveStartDate) & " at " & FormatTime(ActiveStartTime) & "."
                Case RecurrrencyTypeEnum.AgentStart
                    Return "Starts automatically when SQL Server Agent starts."
                Case RecurrrencyTypeEnum.Idle
                    Return "Starts whenever the CPUs become idle."
                Case RecurrrencyTypeEnum.Daily
                    strRet = "Occurs every " & Units(FreqInterval, "day")
                Case RecurrrencyTypeEnum.Weekly
                    ' Every day whose bit is set, Sunday first.
                    Dim strDays As String = ""
                    For Each enuDay As WeekDaysEnum In [Enum].GetValues(GetType(WeekDaysEnum))
                        If (FreqInterval And enuDay) <> 0 Then
                            If strDays <> "" Then strDays &= ", "
                            strDays &= TranslateDaysDBValuesToInt(enuDay)
                        End If
                    Next
                    strRet = "Occurs every " & Units(FreqRecurrenceFactor, "week") & " on " & strDays
                Case RecurrrencyTypeEnum.Monthly
                    strRet = "Occurs every " & Units(FreqRecurrenceFactor, "month") & " on day " & FreqInterval.ToString
                Case RecurrrencyTypeEnum.MonthlyRelative
                    strRet = "Occurs every " & Units(FreqRecurrenceFactor, "month") & " on the " & TranslateDBMonthRelativeToString(FreqRelativeInterval) & " " & TranslateDBMonthDateToString(FreqInterval)
                Case Else
                    Return ""
            End Select

            ' freq_subday_type: 1 once at the start time, 2 seconds, 4 minutes, 8 hours.
            Select Case FreqSubdayType
                Case 2
                    strRet &= " every " & Units(FreqSubdayInterval, "second") & " between " & FormatTime(ActiveStartTime) & " and " & FormatTime(ActiveEndTime)
                Case 4
                    strRet &= " every " & Units(FreqSubdayInterval, "minute") & " between " & FormatTime(ActiveStartTime) & " and " & FormatTime(ActiveEndTime)
                Case 8
                    strRet &= " every " & Units(FreqSubdayInterval, "hour") & " between " & FormatTime(ActiveStartTime) & " and " & FormatTime(ActiveEndTime)
                Case Else
                    strRet &= " at " & FormatTime(ActiveStartTime)
            End Select

            strRet &= ". Schedule starts on " & FormatDate(ActiveStartDate)
            If ActiveEndDate <> 99991231 Then strRet &= " and ends on " & FormatDate(ActiveEndDate)
            Return strRet & "."
        End Get
    End Property

#End Region

#Region "Methods"

    ''' <summary>
    ''' "week" for 0 or 1, "3 weeks" for 3.
    ''' </summary>
    Private Shared Function Units(ByVal intCount As Integer, ByVal strUnit As String) As String
        If intCount <= 1 Then Return strUnit
        Return intCount.ToString & " " & strUnit & "s"
    End Function

    Private Shared Function FormatDate(ByVal intDate As Integer) As String
        Return TranslateIntegerDBToDate(intDate.ToString).ToShortDateString
    End Function

    Private Shared Function FormatTime(ByVal intTime As Integer) As String
        Return TranslateIntegerDBToTime(intTime.ToString).ToString("HH:mm:ss")
    End Function

    ''' <summary>
    ''' Replaces the values and keeps the name and the enabled state. The arguments come in
    ''' UpdateSchedule's order, not the constructor's.
    ''' </summary>
    Public Sub UpdateSchedule(ByVal intFreqType As Integer, ByVal intFreqSubdayType As Integer, ByVal intFreqSubdayInterval As Integer, ByVal intFreqInterval As Integer, ByVal intFreqRecurrenceFactor As Integer, ByVal intFreqRelativeInterval As Integer, _
        ByVal intActiveEndDate As Integer, ByVal intActiveEndTime As Integer, ByVal intActiveStartDate As Integer, ByVal intActiveStartTime As Integer)
        UpdateSchedule(Name, Enabled, intFreqType, intFreqSubdayType, intFreqSubdayInterval, intFreqInterval, intFreqRecurrenceFactor, intFreqRelativeInterval, intActiveEndDate, intActiveEndTime, intActiveStartDate, intActiveStartTime)
    End Sub

    ''' <summary>
    ''' Checks the rights, updates and audits, when the schedule belongs to a server; otherwise
    ''' only the values change.
    ''' </summary>
    Public Sub UpdateSchedule(ByVal strScheduleName As String, ByVal bolEnabled As Boolean, ByVal intFreqType As Integer, ByVal intFreqSubdayType As Integer, ByVal intFreqSubdayInterval As Integer, ByVal intFreqInterval As Integer, ByVal intFreqRecurrenceFactor As Integer, ByVal intFreqRelativeInterval As Integer, _
        ByVal intActiveEndDate As Integer, ByVal intActiveEndTime As Integer, ByVal intActiveStartDate As Integer, ByVal intActiveStartTime As Integer)
        If Server IsNot Nothing Then
            Server.ValidateSecurity(PrivilegesBASE.PrivilegesEnum.ServerAdministrator, True)
        End If
        ' The audit names the schedule as it was before the update.
        Dim strOldName As String = Name
        UpdateScheduleSecure(strScheduleName, bolEnabled, intFreqType, intFreqSubdayType, intFreqSubdayInterval, intFreqInterval, intFreqRecurrenceFactor, intFreqRelativeInterval, intActiveEndDate, intActiveEndTime, intActiveStartDate, intActiveStartTime)
        If Server IsNot Nothing Then Server.Audit("Scheduled Operations", "Job schedule was updated", "Job [" & JobParent.Name & "] schedule was updated [" & strOldName & "]", "", JobParent.Name)
    End Sub

    ''' <summary>
    ''' Does no rights check and writes no audit entry. When the schedule belongs to a server,
    ''' msdb..sp_update_jobschedule changes it there first (a failure leaves this object as it
    ''' was). A date or time left out keeps its value, here and on the server.
    ''' </summary>
    Public Sub UpdateScheduleSecure(ByVal strScheduleName As String, ByVal bolEnabled As Boolean, ByVal intFreqType As Integer, ByVal intFreqSubdayType As Integer, ByVal intFreqSubdayInterval As Integer, ByVal intFreqInterval As Integer, ByVal intFreqRecurrenceFactor As Integer, ByVal intFreqRelativeInterval As Integer, _
        Optional ByVal intActiveEndDate As Integer? = Nothing, Optional ByVal intActiveEndTime As Integer? = Nothing, Optional ByVal intActiveStartDate As Integer? = Nothing, Optional ByVal intActiveStartTime As Integer? = Nothing)
        If Server IsNot Nothing Then
            ' The schedule is found by its job and its current name. A NULL argument leaves the
            ' value as it is.
            Server.Query.ExecuteNonQuery("EXEC msdb..sp_update_jobschedule @job_name = @job_name, @name = @name, @new_name = @new_name, @enabled = @enabled, " & _
                "@freq_type = @freq_type, @freq_interval = @freq_interval, @freq_subday_type = @freq_subday_type, @freq_subday_interval = @freq_subday_interval, " & _
                "@freq_relative_interval = @freq_relative_interval, @freq_recurrence_factor = @freq_recurrence_factor, @active_start_date = @active_start_date, " & _
                "@active_end_date = @active_end_date, @active_start_time = @active_start_time, @active_end_time = @active_end_time", 60, "", Nothing, _
                objParameters:=New SqlParameter() { _
                    SqlParameterOf("@job_name", JobParent.Name), SqlParameterOf("@name", Name), SqlParameterOf("@new_name", Trim(strScheduleName)), _
                    SqlParameterOf("@enabled", BooleanToBit(bolEnabled)), SqlParameterOf("@freq_type", intFreqType), SqlParameterOf("@freq_interval", intFreqInterval), _
                    SqlParameterOf("@freq_subday_type", intFreqSubdayType), SqlParameterOf("@freq_subday_interval", intFreqSubdayInterval), _
                    SqlParameterOf("@freq_relative_interval", intFreqRelativeInterval), SqlParameterOf("@freq_recurrence_factor", intFreqRecurrenceFactor), _
                    SqlParameterOf("@active_start_date", intActiveStartDate), SqlParameterOf("@active_end_date", intActiveEndDate), _
                    SqlParameterOf("@active_start_time", intActiveStartTime), SqlParameterOf("@active_end_time", intActiveEndTime)})
        End If

        m_strScheduleName = strScheduleName
        m_bolEnabled = bolEnabled
        m_intFreqType = intFreqType
        m_intFreqInterval = intFreqInterval
        m_intFreqSubdayType = intFreqSubdayType
        m_intFreqSubdayInterval = intFreqSubdayInterval
        m_intFreqRelativeInterval = intFreqRelativeInterval
        m_intFreqRecurrenceFactor = intFreqRecurrenceFactor
        If intActiveStartDate.HasValue Then m_intActiveStartDate = intActiveStartDate.Value
        If intActiveEndDate.HasValue Then m_intActiveEndDate = intActiveEndDate.Value
        If intActiveStartTime.HasValue Then m_intActiveStartTime = intActiveStartTime.Value
        If intActiveEndTime.HasValue Then m_intActiveEndTime = intActiveEndTime.Value
    End Sub

    ''' <summary>
    ''' Like SqlJobStep.Delete, this needs a schedule read from a server.
    ''' </summary>
    Public Sub Delete()
        Server.ValidateSecurity(PrivilegesBASE.PrivilegesEnum.ServerAdministrator, True)
        DeleteSecure()
        Server.Audit("Scheduled Operations", "Job schedule was deleted", "Job [" & JobParent.Name & "] schedule was deleted [" & Name & "]", "", JobParent.Name)
    End Sub

    ''' <summary>
    ''' Deletes the schedule from the job on the server. This object stays in the list it came
    ''' from, so a caller can go on looping over that list; the job reads its schedules again
    ''' on the next use.
    ''' </summary>
    Public Sub DeleteSecure()
        Server.Query.ExecuteNonQuery("EXEC msdb..sp_delete_jobschedule @job_name = @job_name, @name = @name", 60, "", Nothing, _
            objParameters:=New SqlParameter() {SqlParameterOf("@job_name", JobParent.Name), SqlParameterOf("@name", Name)})
        JobParent.ClearScheduleCache()
    End Sub

#End Region

End Class
