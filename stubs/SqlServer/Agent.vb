' Stands in for Microsoft SQL Server: SQL Server Agent. Jobs live in msdb (msdb.sql); a started
' job runs its steps on a session of its own, follows each step's success and failure actions and
' writes sysjobhistory, sysjobsteps and sysjobservers as it goes.

''' <summary>Messages of a session that no client reads: kept for the job history.</summary>
Public Class MessageLog
    Implements IResults
    Public ReadOnly Text As New StringBuilder
    Public Failed As Boolean

    Public Sub Rows(ByVal rs As ResultTable) Implements IResults.Rows
    End Sub

    Public Sub Message(ByVal intNumber As Integer, ByVal intClass As Integer, ByVal strText As String, ByVal strProc As String, ByVal intLine As Integer) Implements IResults.Message
        If intClass > 10 Then Failed = True
        Text.Append(If(intClass > 10, "Msg " & intNumber & ", Sev " & intClass & ": ", "") & strText & " ")
    End Sub

    Public Sub Done(ByVal lngCount As Long, ByVal bolCount As Boolean, ByVal bolInProc As Boolean, ByVal bolError As Boolean, Optional ByVal intCommand As Integer = &HC1) Implements IResults.Done
    End Sub

    Public Sub DatabaseChanged(ByVal strNew As String, ByVal strOld As String) Implements IResults.DatabaseChanged
    End Sub
End Class

Public Module Agent
    ''' <summary>Running jobs by instance and job id: the step each one is on.</summary>
    Private ReadOnly s_running As New Dictionary(Of String, Session)(StringComparer.OrdinalIgnoreCase)

    Public Sub Register()
        Builtins.Procedures("xp_sqlagent_enum_jobs") = AddressOf EnumJobs
        Builtins.Procedures("sp_start_job") = AddressOf StartJob
        Builtins.Procedures("sp_stop_job") = AddressOf StopJob
        Builtins.Procedures("sp_sqlagent_notify") = AddressOf Notify
    End Sub

    Private Function Key(ByVal s As Session, ByVal strJobId As String) As String
        Return s.Instance.Name & "|" & strJobId
    End Function

    ''' <summary>The job's id and name from @job_name or @job_id, or error 14262.</summary>
    Private Function FindJob(ByVal s As Session, ByVal args As List(Of ProcArgument)) As Object()
        Dim p As New Dictionary(Of String, Object) From {{"@n", Arg(args, "@job_name", 0)}, {"@i", Arg(args, "@job_id", 1)}}
        Dim rs = s.Query("SELECT job_id, name, start_step_id FROM msdb.sysjobs WHERE name = @n OR job_id = @i COLLATE NOCASE", p)
        If rs.Rows.Count = 0 Then Throw New TSqlError(14262, 16, "The specified @job_name ('" & Session.AsText(p("@n")) & "') does not exist.")
        Return rs.Rows(0)
    End Function

    Private Function EnumJobs(ByVal s As Session, ByVal args As List(Of ProcArgument), ByVal f As Frame) As Integer
        s.Attach("msdb")
        ' the next run is the earliest of the job's schedules
        Dim strNext = "(SELECT {0} FROM msdb.sysjobschedules c WHERE c.job_id = j.job_id AND c.enabled = 1 AND c.next_run_date > 0 ORDER BY c.next_run_date, c.next_run_time LIMIT 1)"
        Dim rs = s.Query("SELECT j.job_id, IFNULL(v.last_run_date, 0), IFNULL(v.last_run_time, 0), IFNULL(" & String.Format(strNext, "next_run_date") & ", 0), IFNULL(" & String.Format(strNext, "next_run_time") & ", 0), IFNULL(" &
                         String.Format(strNext, "schedule_id") & ", 0), 0, 0, NULL, 0, 0, 0, 4 " &
                         "FROM msdb.sysjobs j LEFT JOIN msdb.sysjobservers v ON j.job_id = v.job_id")
        Dim names = {"job_id", "last_run_date", "last_run_time", "next_run_date", "next_run_time", "next_run_schedule_id", "requested_to_run", "request_source", "request_source_id", "running", "current_step", "current_retry_attempt", "job_state"}
        For i = 0 To names.Length - 1 : rs.Columns(i).Name = names(i) : Next
        rs.Columns(0).Type = TdsType.Guid : rs.Columns(0).Size = 16
        For Each row In rs.Rows
            Dim job As Session = Nothing
            SyncLock s_running
                s_running.TryGetValue(Key(s, CStr(row(0))), job)
            End SyncLock
            ' job_state 1 = executing, 4 = idle
            If job IsNot Nothing Then row(9) = 1L : row(10) = CLng(job.RowCount) : row(12) = 1L
        Next
        s.Out.Rows(rs)
        Return 0
    End Function

    Private Function StopJob(ByVal s As Session, ByVal args As List(Of ProcArgument), ByVal f As Frame) As Integer
        s.Attach("msdb")
        Dim job = FindJob(s, args)
        Dim running As Session = Nothing
        SyncLock s_running
            s_running.TryGetValue(Key(s, CStr(job(0))), running)
        End SyncLock
        If running Is Nothing Then Throw New TSqlError(22022, 16, "SQLServerAgent Error: Request to stop job " & CStr(job(1)) & " refused because the job is not currently running.")
        running.Cancelled = Function() True
        s.Out.Message(0, 0, "Job '" & CStr(job(1)) & "' stopped successfully.", f.ProcName, 1)
        Return 0
    End Function

    ''' <summary>msdb tells the agent of a change; a deleted job that runs stops, and the deletion waits for it.</summary>
    Private Function Notify(ByVal s As Session, ByVal args As List(Of ProcArgument), ByVal f As Frame) As Integer
        If Session.AsText(Arg(args, "@action_type", 2)) <> "D" Then Return 0
        Dim strKey = Key(s, Session.AsText(Arg(args, "@job_id", 1)))
        Dim running As Session = Nothing
        SyncLock s_running
            s_running.TryGetValue(strKey, running)
        End SyncLock
        If running Is Nothing Then Return 0
        running.Cancelled = Function() True
        Dim started = Now
        Do While (Now - started).TotalSeconds < 10
            SyncLock s_running
                If Not s_running.ContainsKey(strKey) Then Return 0
            End SyncLock
            Threading.Thread.Sleep(50)
        Loop
        Return 0
    End Function

    Private Function StartJob(ByVal s As Session, ByVal args As List(Of ProcArgument), ByVal f As Frame) As Integer
        s.Attach("msdb")
        Dim job = FindJob(s, args)
        If Configure.ServiceState(s.Instance, "SQLSERVERAGENT") <> 4 Then Throw New TSqlError(22022, 16, "SQLServerAgent is not currently running so it cannot be notified of this action.")
        If Not Launch(s.Instance, s.Login, CStr(job(0)), CStr(job(1)), CInt(job(2)), Session.AsText(Arg(args, "@step_name", 3)), "User " & s.Login) Then
            Throw New TSqlError(22022, 16, "SQLServerAgent Error: Request to run job " & CStr(job(1)) & " refused because the job is already running.")
        End If
        s.Out.Message(0, 0, "Job '" & CStr(job(1)) & "' started successfully.", f.ProcName, 1)
        Return 0
    End Function

    ''' <summary>Runs a job in the background on a session of its own; False when it is running already.</summary>
    Private Function Launch(ByVal objInstance As Instance, ByVal strLogin As String, ByVal strJobId As String, ByVal strJobName As String, ByVal intStep As Integer, ByVal strStep As String, ByVal strInvokedBy As String) As Boolean
        Dim strKey = objInstance.Name & "|" & strJobId
        SyncLock s_running
            If s_running.ContainsKey(strKey) Then Return False
            s_running(strKey) = New Session(objInstance, objInstance.NextSpid(), strLogin, "msdb", objInstance.Name, "SQLAgent - TSQL JobStep")
        End SyncLock
        Dim t As New Threading.Thread(Sub() RunJob(s_running(strKey), strJobId, strJobName, intStep, If(strStep, ""), strLogin, strInvokedBy, strKey)) With {.IsBackground = True}
        t.Start()
        Return True
    End Function

    ''' <summary>SQL Server Agent's scheduler: runs each enabled job whose enabled schedule comes due.</summary>
    Public Sub StartScheduler(ByVal objInstance As Instance)
        Dim s As New Session(objInstance, objInstance.NextSpid(), objInstance.Login, "msdb", objInstance.Name, "SQLAgent - Job invocation engine") With {.Out = New MessageLog}
        Dim t As New Threading.Thread(Sub()
                                          Do
                                              Threading.Thread.Sleep(1000)
                                              Try
                                                  If Configure.ServiceState(objInstance, "SQLSERVERAGENT") = 4 Then Tick(s)
                                              Catch ex As Exception
                                                  Program.Log(objInstance, "scheduler: " & ex.Message)
                                              End Try
                                          Loop
                                      End Sub) With {.IsBackground = True}
        t.Start()
    End Sub

    Private Sub Tick(ByVal s As Session)
        s.Attach("msdb")
        Dim rs = s.Query("SELECT c.schedule_id, c.name, c.job_id, j.name, j.start_step_id, j.owner_login_name, j.enabled * c.enabled, c.next_run_date, c.next_run_time, c.freq_type, c.freq_interval, " &
                         "c.freq_subday_type, c.freq_subday_interval, c.freq_relative_interval, c.freq_recurrence_factor, c.active_start_date, c.active_end_date, c.active_start_time, c.active_end_time " &
                         "FROM msdb.sysjobschedules c JOIN msdb.sysjobs j ON c.job_id = j.job_id")
        For Each r In rs.Rows
            Dim due = If(CLng(r(7)) = 0, Nothing, CType(ToDate(CLng(r(7)), CLng(r(8))), DateTime?))
            Dim dtmNext As DateTime? = due
            If due Is Nothing Then
                dtmNext = NextRun(r.Skip(9).Select(Function(v) CLng(If(IsDBNull(v), 0L, v))).ToArray(), Now)
            ElseIf Now >= due.Value Then
                If CLng(r(6)) = 1 Then Launch(s.Instance, Session.AsText(r(5)), CStr(r(2)), CStr(r(3)), CInt(r(4)), "", "Schedule " & CLng(r(0)) & " (" & CStr(r(1)) & ")")
                dtmNext = NextRun(r.Skip(9).Select(Function(v) CLng(If(IsDBNull(v), 0L, v))).ToArray(), Now)
            End If
            If Not Nullable.Equals(dtmNext, due) Then
                s.Run("UPDATE msdb.sysjobschedules SET next_run_date = @d, next_run_time = @t WHERE schedule_id = @i", New Dictionary(Of String, Object) From {
                      {"@d", If(dtmNext Is Nothing, -1L, DateInt(dtmNext.Value))}, {"@t", If(dtmNext Is Nothing, 0L, TimeInt(dtmNext.Value))}, {"@i", r(0)}})
            End If
        Next
    End Sub

    Private Function ToDate(ByVal lngDate As Long, ByVal lngTime As Long) As DateTime
        If lngDate < 19000101 Then Return DateTime.MaxValue
        Return New DateTime(CInt(lngDate \ 10000), CInt(lngDate \ 100 Mod 100), CInt(lngDate Mod 100), CInt(lngTime \ 10000), CInt(lngTime \ 100 Mod 100), CInt(lngTime Mod 100))
    End Function

    ''' <summary>The first run after a moment: f holds freq_type, freq_interval, freq_subday_type, freq_subday_interval,
    ''' freq_relative_interval, freq_recurrence_factor, active_start_date, active_end_date, active_start_time, active_end_time.</summary>
    Private Function NextRun(ByVal f As Long(), ByVal after As DateTime) As DateTime?
        Dim startDay = ToDate(f(6), 0), endDay = ToDate(Math.Min(f(7), 99991231), 0)
        Dim intEvery = CInt(Math.Max(1, f(5)))
        For d = 0 To 800
            Dim day = If(after.Date > startDay, after.Date, startDay).AddDays(d)
            If day > endDay Then Return Nothing
            Dim bolRuns As Boolean
            Select Case f(0)
                Case 1 : bolRuns = day = startDay
                Case 4 : bolRuns = (day - startDay).Days Mod Math.Max(1, f(1)) = 0
                Case 8 : bolRuns = ((f(1) >> day.DayOfWeek) And 1) = 1 AndAlso ((day.AddDays(-day.DayOfWeek) - startDay.AddDays(-startDay.DayOfWeek)).Days \ 7) Mod intEvery = 0
                Case 16, 32
                    Dim intMonths = (day.Year - startDay.Year) * 12 + day.Month - startDay.Month
                    bolRuns = intMonths Mod intEvery = 0 AndAlso If(f(0) = 16, day.Day = f(1), RelativeDay(day, f(1), f(4)))
                Case Else : Return Nothing   ' 64 when the agent starts, 128 when idle
            End Select
            If Not bolRuns Then Continue For
            Dim first = ToDate(DateInt(day), f(8)), last = ToDate(DateInt(day), If(f(9) = 0, 235959, f(9)))
            Dim stepSeconds = If(f(2) = 2, 1, If(f(2) = 4, 60, If(f(2) = 8, 3600, 0))) * Math.Max(1, f(3))
            Dim at = first
            Do While at <= last
                If at > after Then Return at
                If stepSeconds = 0 Then Exit Do
                at = at.AddSeconds(stepSeconds)
            Loop
            If f(0) = 1 AndAlso day >= startDay Then Return Nothing
        Next
        Return Nothing
    End Function

    ''' <summary>Monthly relative schedules: the first..fourth or last Sunday..Saturday, day, weekday or weekend day.</summary>
    Private Function RelativeDay(ByVal day As DateTime, ByVal lngKind As Long, ByVal lngWhich As Long) As Boolean
        Dim matches = Enumerable.Range(1, DateTime.DaysInMonth(day.Year, day.Month)).Select(Function(n) New DateTime(day.Year, day.Month, n)).Where(
            Function(x) If(lngKind <= 7, CInt(x.DayOfWeek) = lngKind - 1, If(lngKind = 8, True, If(lngKind = 9, x.DayOfWeek <> DayOfWeek.Saturday AndAlso x.DayOfWeek <> DayOfWeek.Sunday, x.DayOfWeek = DayOfWeek.Saturday OrElse x.DayOfWeek = DayOfWeek.Sunday)))).ToList()
        Dim i = If(lngWhich = 16, matches.Count - 1, CInt(Math.Log(Math.Max(1, lngWhich), 2)))
        Return i < matches.Count AndAlso matches(i) = day
    End Function

    Private Function DateInt(ByVal d As DateTime) As Long
        Return d.Year * 10000L + d.Month * 100 + d.Day
    End Function

    Private Function TimeInt(ByVal d As DateTime) As Long
        Return d.Hour * 10000L + d.Minute * 100 + d.Second
    End Function

    Private Function DurationInt(ByVal t As TimeSpan) As Long
        Return CLng(Math.Floor(t.TotalHours)) * 10000L + t.Minutes * 100 + t.Seconds
    End Function

    Private Sub RunJob(ByVal s As Session, ByVal strJobId As String, ByVal strJobName As String, ByVal intStep As Integer, ByVal strStartStep As String, ByVal strInvoker As String, ByVal strInvokedBy As String, ByVal strKey As String)
        Dim started = Now, bolSucceeded As Boolean, intLast As Integer, strLastName As String = ""
        Try
            s.Attach("msdb")
            Dim steps = s.Query("SELECT step_id, step_name, subsystem, command, database_name, on_success_action, on_success_step_id, on_fail_action, on_fail_step_id, retry_attempts " &
                                "FROM msdb.sysjobsteps WHERE job_id = @j ORDER BY step_id", New Dictionary(Of String, Object) From {{"@j", strJobId}}).Rows
            If strStartStep <> "" Then intStep = CInt(If(steps.FirstOrDefault(Function(r) String.Equals(CStr(r(1)), strStartStep, StringComparison.OrdinalIgnoreCase))?(0), intStep))
            Do
                Dim row = steps.FirstOrDefault(Function(r) CInt(r(0)) = intStep)
                If row Is Nothing OrElse s.Cancelled() Then Exit Do
                intLast = intStep : strLastName = CStr(row(1)) : s.RowCount = intStep
                Dim log As New MessageLog, stepStart = Now
                s.Out = log
                RunStep(s, Session.AsText(row(2)), Tokens(Session.AsText(row(3)), strJobId, intStep, started, s), Session.AsText(row(4)), log)
                Dim bolOk = Not log.Failed AndAlso Not s.Cancelled()
                Dim strMessage = "Executed as user: " & strInvoker & ". " & log.Text.ToString() & If(bolOk, "The step succeeded.", "The step failed.")
                History(s, strJobId, intStep, strLastName, strMessage, If(bolOk, 1, 0), stepStart)
                s.Run("UPDATE msdb.sysjobsteps SET last_run_outcome = @o, last_run_duration = @d, last_run_date = @rd, last_run_time = @rt WHERE job_id = @j AND step_id = @s",
                      New Dictionary(Of String, Object) From {{"@o", If(bolOk, 1, 0)}, {"@d", DurationInt(Now - stepStart)}, {"@rd", DateInt(stepStart)}, {"@rt", TimeInt(stepStart)}, {"@j", strJobId}, {"@s", intStep}})
                ' actions: 1 quit with success, 2 quit with failure, 3 next step, 4 go to the step given
                Dim intAction = CInt(If(bolOk, row(5), row(7)))
                Select Case intAction
                    Case 1 : bolSucceeded = True : Exit Do
                    Case 3 : intStep += 1 : bolSucceeded = bolOk
                    Case 4 : intStep = CInt(If(bolOk, row(6), row(8))) : bolSucceeded = bolOk
                    Case Else : bolSucceeded = False : Exit Do
                End Select
            Loop
            Dim strOutcome = If(s.Cancelled(), "The job was stopped prior to completion by User " & strInvoker & ".", "The job " & If(bolSucceeded, "succeeded", "failed") & ".") &
                             "  The Job was invoked by " & strInvokedBy & ".  The last step to run was step " & intLast & " (" & strLastName & ")."
            Dim intStatus = If(s.Cancelled(), 3, If(bolSucceeded, 1, 0))
            Dim p As New Dictionary(Of String, Object) From {{"@o", intStatus}, {"@m", strOutcome}, {"@rd", DateInt(started)}, {"@rt", TimeInt(started)}, {"@d", DurationInt(Now - started)}, {"@j", strJobId}}
            If s.Run("UPDATE msdb.sysjobservers SET last_run_outcome = @o, last_outcome_message = @m, last_run_date = @rd, last_run_time = @rt, last_run_duration = @d WHERE job_id = @j", p) = 0 Then
                s.Run("INSERT INTO msdb.sysjobservers VALUES (@j, 0, @o, @m, @rd, @rt, @d)", p)
            End If
            ' the job outcome row goes in last, so whoever finds it also finds the outcome recorded and the job no longer running
            SyncLock s_running : s_running.Remove(strKey) : End SyncLock
            History(s, strJobId, 0, "(Job outcome)", strOutcome, intStatus, started)
        Catch ex As Exception
            Program.Log(s.Instance, "job " & strJobName & ": " & ex.ToString())
        Finally
            SyncLock s_running : s_running.Remove(strKey) : End SyncLock
            s.Dispose()
        End Try
    End Sub

    ''' <summary>The agent's tokens in a step's command, $(X) or $(ESCAPE_NONE|SQUOTE|DQUOTE|RBRACKET(X)): JOBID (binary),
    ''' STEPID, STEPCT, SRVR, MACH, INST, DATE, TIME, STRTDT, STRTTM.</summary>
    Private Function Tokens(ByVal strCommand As String, ByVal strJobId As String, ByVal intStep As Integer, ByVal started As DateTime, ByVal s As Session) As String
        Return RegularExpressions.Regex.Replace(strCommand, "\$\((?:ESCAPE_(NONE|SQUOTE|DQUOTE|RBRACKET)\()?([A-Z]+)\)\)?",
            Function(m)
                Dim strValue As String
                Select Case m.Groups(2).Value
                    Case "JOBID" : strValue = "0x" & BitConverter.ToString(New Guid(strJobId).ToByteArray()).Replace("-", "")
                    Case "STEPID" : strValue = CStr(intStep)
                    Case "STEPCT" : strValue = "0"
                    Case "SRVR", "MACH" : strValue = s.Instance.Name
                    Case "INST" : strValue = ""
                    Case "DATE" : strValue = CStr(DateInt(Now))
                    Case "TIME" : strValue = CStr(TimeInt(Now))
                    Case "STRTDT" : strValue = CStr(DateInt(started))
                    Case "STRTTM" : strValue = CStr(TimeInt(started))
                    Case Else : Return m.Value
                End Select
                Select Case m.Groups(1).Value
                    Case "SQUOTE" : Return strValue.Replace("'", "''")
                    Case "DQUOTE" : Return strValue.Replace("""", """""")
                    Case "RBRACKET" : Return strValue.Replace("]", "]]")
                    Case Else : Return strValue
                End Select
            End Function)
    End Function

    Private Sub RunStep(ByVal s As Session, ByVal strSubsystem As String, ByVal strCommand As String, ByVal strDatabase As String, ByVal log As MessageLog)
        Select Case strSubsystem.ToUpperInvariant()
            Case "TSQL"
                s.BatchFailed = False
                s.RunBatch("USE [" & strDatabase.Replace("]", "]]") & "]")
                If Not log.Failed Then s.RunBatch(strCommand)
            Case "CMDEXEC"
                Dim p = Diagnostics.Process.Start(New Diagnostics.ProcessStartInfo("/bin/sh", "-c """ & strCommand.Replace("\", "\\").Replace("""", "\""") & """") With {
                    .UseShellExecute = False, .RedirectStandardOutput = True, .RedirectStandardError = True})
                log.Text.Append(p.StandardOutput.ReadToEnd() & p.StandardError.ReadToEnd())
                p.WaitForExit()
                If p.ExitCode <> 0 Then log.Message(0, 16, "Process Exit Code " & p.ExitCode & ".", "", 0)
            Case Else
                log.Message(50000, 16, "Job step subsystem " & strSubsystem & " is not supported by the stand-in.", "", 0)
        End Select
    End Sub

    Private Sub History(ByVal s As Session, ByVal strJobId As String, ByVal intStep As Integer, ByVal strStepName As String, ByVal strMessage As String, ByVal intStatus As Integer, ByVal started As DateTime)
        s.Run("INSERT INTO msdb.sysjobhistory (job_id, step_id, step_name, sql_message_id, sql_severity, message, run_status, run_date, run_time, run_duration, retries_attempted, server) " &
              "VALUES (@j, @s, @n, 0, 0, @m, @st, @rd, @rt, @d, 0, @sv)", New Dictionary(Of String, Object) From {
              {"@j", strJobId}, {"@s", intStep}, {"@n", strStepName}, {"@m", If(strMessage.Length > 1024, strMessage.Substring(0, 1024), strMessage)}, {"@st", intStatus},
              {"@rd", DateInt(started)}, {"@rt", TimeInt(started)}, {"@d", DurationInt(Now - started)}, {"@sv", s.Instance.Name}})
    End Sub
End Module
