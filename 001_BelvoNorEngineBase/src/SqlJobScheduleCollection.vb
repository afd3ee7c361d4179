' Holds the schedules of one SQL Server Agent job, loaded from msdb's sp_help_jobschedule when
' built with a server and parent job. Callers read entries through two default indexers, by
' position or by schedule name. AddSchedule checks for server-administrator privilege, hands off
' to AddScheduleSecure, which runs sp_add_jobschedule and then rebuilds the list from the server,
' and finally writes an audit entry. The Remove overloads change only the in-memory list and send
' nothing to the server.
Option Strict On
Option Explicit On 



Public Class SqlJobScheduleCollection
	Inherits CollectionBase

	Private m_objServer As SQLServerBASE
	Private m_objJobParent As SqlJob

	''' <summary>
	''' Leaves the server and job fields as Nothing and skips loading, so the collection starts
	''' empty.
	''' </summary>
	Public Sub New()

	End Sub

	''' <summary>
	''' The job's schedules are fetched right away, so the list reflects the server as of
	''' construction.
	''' </summary>
	Public Sub New(ByRef objServer As SQLServerBASE, ByRef objJobParent As SqlJob)
		m_objServer = objServer
		m_objJobParent = objJobParent
		CreateCollection()
	End Sub

#Region "Properties"

	Default Public ReadOnly Property Schedule(ByVal intIndex As Integer) As SqlJobSchedule
		Get
			Return CType(List(intIndex), SqlJobSchedule)
		End Get
	End Property

	''' <summary>
	''' Scans in list order and returns the first schedule whose name matches, so with duplicate
	''' names only the earliest is reachable; returns Nothing when none match.
	''' </summary>
	Default Public ReadOnly Property Schedule(ByVal strScheduleName As String) As SqlJobSchedule
		Get
			For Each objSched As SqlJobSchedule In List
				If objSched.Name = strScheduleName Then Return objSched
			Next

			Return Nothing
		End Get
	End Property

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


#End Region

#Region "Methods"

#Region "Helper Methods"

	Private Sub CreateCollection()
		Dim row As DataRow

		' Single quotes in the job name are doubled so it stays inside the N'...' literal, e.g.
		' O'Brien is sent as O''Brien.
		For Each row In Server.Query.ExecuteDataSelect("EXEC msdb..sp_help_jobschedule @job_name = N'" & JobParent.Name.Replace("'", "''") & "'", 60, "", False, Nothing).Rows
			' Every column goes through an IgnoreNull helper, so a DBNull becomes 0, an empty
			' string, False or midnight instead of raising a cast error; dates and times stay as
			' the integers the procedure returns.
			Add(SQLManageModule.IgnoreNullInteger(row("schedule_id"), 0), SQLManageModule.IgnoreNullString(row("schedule_name"), ""), SQLManageModule.IgnoreNullBoolean(row("enabled"), False), SQLManageModule.IgnoreNullInteger(row("freq_type"), 0), SQLManageModule.IgnoreNullInteger(row("freq_interval"), 0), SQLManageModule.IgnoreNullInteger(row("freq_subday_type"), 0), SQLManageModule.IgnoreNullInteger(row("freq_subday_interval"), 0), SQLManageModule.IgnoreNullInteger(row("freq_relative_interval"), 0), SQLManageModule.IgnoreNullInteger(row("freq_recurrence_factor"), 0), SQLManageModule.IgnoreNullInteger(row("active_start_date"), 0), SQLManageModule.IgnoreNullInteger(row("active_end_date"), 0), SQLManageModule.IgnoreNullInteger(row("active_start_time"), 0), SQLManageModule.IgnoreNullInteger(row("active_end_time"), 0), SQLManageModule.IgnoreNullDate(row("date_created"), #12:00:00 AM#), SQLManageModule.IgnoreNullInteger(row("next_run_date"), 0), SQLManageModule.IgnoreNullInteger(row("next_run_time"), 0))
		Next
	End Sub

	''' <summary>
	''' Builds the item only in memory and never calls the server; CreateCollection uses it for each
	''' fetched row.
	''' </summary>
	Public Sub Add(ByVal intScheduleId As Integer, ByVal strScheduleName As String, ByVal bolEnabled As Boolean, ByVal intFreqType As Integer, ByVal intFreqInterval As Integer, ByVal intFreqSubdayType As Integer, ByVal intFreqSubdayInterval As Integer, _
		ByVal intFreqRelativeInterval As Integer, ByVal intFreqRecurrenceFactor As Integer, ByVal intActiveStartDate As Integer, ByVal intActiveEndDate As Integer, ByVal intActiveStartTime As Integer, _
		ByVal intActiveEndTime As Integer, ByVal dtmDateCreated As Date, ByVal intNextRunDate As Integer, ByVal intNextRunTime As Integer)

		List.Add(New SqlJobSchedule(Server, JobParent, intScheduleId, strScheduleName, bolEnabled, intFreqType, intFreqInterval, intFreqSubdayType, intFreqSubdayInterval, intFreqRelativeInterval, intFreqRecurrenceFactor, intActiveStartDate, intActiveEndDate, intActiveStartTime, intActiveEndTime, dtmDateCreated, intNextRunDate, intNextRunTime))

	End Sub

#End Region

	Public Sub AddSchedule(ByVal strScheduleName As String, ByVal bolEnabled As Boolean, ByVal intFreqType As Integer, ByVal intFreqInterval As Integer, ByVal intFreqSubdayType As Integer, ByVal intFreqSubdayInterval As Integer, _
		ByVal intFreqRelativeInterval As Integer, ByVal intFreqRecurrenceFactor As Integer, ByVal intActiveStartDate As Integer, ByVal intActiveEndDate As Integer, ByVal intActiveStartTime As Integer, ByVal intActiveEndTime As Integer)

		' The privilege check runs before anything is sent to the server.
		Server.ValidateSecurity(PrivilegesBASE.PrivilegesEnum.ServerAdministrator, True)

		AddScheduleSecure(strScheduleName, bolEnabled, intFreqType, intFreqInterval, intFreqSubdayType, intFreqSubdayInterval, intFreqRelativeInterval, intFreqRecurrenceFactor, intActiveStartDate, intActiveEndDate, intActiveStartTime, intActiveEndTime)

		' The audit entry is written only if the add and reload returned without an exception.
		Server.Audit("Scheduled Operations", "Job schedule was added", "Job [" & JobParent.Name & "] schedule was added [" & strScheduleName & "]", "", JobParent.Name)
	End Sub

	''' <summary>
	''' Does no privilege check or auditing itself; those happen in AddSchedule.
	''' </summary>
	Public Sub AddScheduleSecure(ByVal strScheduleName As String, ByVal bolEnabled As Boolean, ByVal intFreqType As Integer, ByVal intFreqInterval As Integer, ByVal intFreqSubdayType As Integer, ByVal intFreqSubdayInterval As Integer, _
		ByVal intFreqRelativeInterval As Integer, ByVal intFreqRecurrenceFactor As Integer, ByVal intActiveStartDate As Integer, ByVal intActiveEndDate As Integer, ByVal intActiveStartTime As Integer, ByVal intActiveEndTime As Integer)

		Dim strSQL As String = ""

		' Only the two names are quote-escaped; the integers and the bit from BooleanToBit are
		' concatenated directly as numeric literals.
		strSQL = "EXEC msdb..sp_add_jobschedule @job_name = N'" & JobParent.Name.Replace("'", "''") & "', @name = N'" & strScheduleName.Replace("'", "''") & "', @enabled = " & SQLManageModule.BooleanToBit(bolEnabled) & ", @freq_type = " & intFreqType & ", @freq_interval = " & intFreqInterval & ", @freq_subday_type = " & intFreqSubdayType & ", @freq_subday_interval = " & intFreqSubdayInterval & ", " & _
			"@freq_relative_interval = " & intFreqRelativeInterval & ", @freq_recurrence_factor = " & intFreqRecurrenceFactor & ", @active_start_date = " & intActiveStartDate & ", @active_end_date = " & intActiveEndDate & ", @active_start_time = " & intActiveStartTime & ", @active_end_time = " & intActiveEndTime

		Server.Query.ExecuteNonQuery(strSQL, 60, "", Nothing)
		' Clearing and reloading lets the new schedule appear with the id and next-run values the
		' server assigned, which the local parameters do not carry.
		List.Clear()
		CreateCollection()

	End Sub

	''' <summary>
	''' Removes at most the first schedule with this id, and only locally; returning right after the
	''' removal stops the loop from going on over a list that has just changed.
	''' </summary>
	Public Sub Remove(ByVal intScheduleId As Integer)
		For Each objSched As SqlJobSchedule In List
			If objSched.Id = intScheduleId Then
				List.Remove(objSched)
				Return
			End If
		Next
	End Sub

	Public Sub Remove(ByVal strScheduleName As String)
		For Each objSched As SqlJobSchedule In List
			If objSched.Name = strScheduleName Then
				List.Remove(objSched)
				Return
			End If
		Next
	End Sub
#End Region
End Class
