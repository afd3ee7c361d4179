''' <summary>
''' Holds the steps of one job as SqlJobStep objects in the inherited list, loading them from the
''' server when built with a server and job. CreateCollection reads each row that
''' msdb..sp_help_jobstep returns and passes it through Add, which turns the subsystem text into the
''' enum and wraps the values in a step. AddStep checks that the caller holds the server
''' administrator privilege, lets AddStepSecure run sp_add_jobstep and append a local copy, and then
''' writes an audit entry. The lookups and both Remove members only scan the local list and never
''' reach the server.
''' </summary>
Public Class SqlJobStepCollection
    Inherits CollectionBase

    Private m_objServer As SQLServerBASE
    Private m_objJobParent As SqlJob

    ''' <summary>
    ''' Leaves the server and job as Nothing and loads nothing, so the list starts empty; members
    ''' that build T-SQL from the job name need the other constructor.
    ''' </summary>
    Public Sub New()

    End Sub

    ''' <summary>
    ''' The fields are set before CreateCollection because it reads the query object and the job
    ''' name through them.
    ''' </summary>
    Public Sub New(ByRef objServer As SQLServerBASE, ByRef objJobParent As SqlJob)
        m_objServer = objServer
        m_objJobParent = objJobParent
        CreateCollection()
    End Sub

    ''' <summary>
    ''' Internal function that returns an instance 
    ''' to the parent server
    ''' </summary>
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
    ''' A null column falls back on a default: 0 for numbers, empty text for names and "TSQL" for
    ''' the subsystem. The action and outcome integers are passed where enums are expected and
    ''' convert implicitly, so a 0 action is kept even though it matches no OnStepActionEnum member.
    ''' Single quotes in the job name are doubled so it stays inside the N'...' literal, e.g.
    ''' Nightly's becomes Nightly''s.
    ''' </summary>
    Private Sub CreateCollection()
        With Server.Query.ExecuteDataSelect("EXEC msdb..sp_help_jobstep @job_name = N'" & JobParent.Name.Replace("'", "''") & "'", 60, "", True, Nothing)
            For Each MyRow As DataRow In .Rows
                Add(IgnoreNullInteger(MyRow("step_id"), 0), IgnoreNullString(MyRow("step_name"), ""), IgnoreNullString(MyRow("subsystem"), "TSQL"), IgnoreNullString(MyRow("command"), ""), IgnoreNullInteger(MyRow("cmdexec_success_code"), 0), IgnoreNullInteger(MyRow("on_success_action"), 0), IgnoreNullInteger(MyRow("on_success_step_id"), 0), IgnoreNullInteger(MyRow("on_fail_action"), 0), IgnoreNullInteger(MyRow("on_fail_step_id"), 0), IgnoreNullString(MyRow("database_name"), ""), IgnoreNullString(MyRow("database_user_name"), ""), IgnoreNullInteger(MyRow("retry_attempts"), 0), IgnoreNullInteger(MyRow("retry_interval"), 0), IgnoreNullInteger(MyRow("last_run_outcome"), 0), IgnoreNullInteger(MyRow("last_run_duration"), 0), IgnoreNullInteger(MyRow("last_run_retries"), 0), IgnoreNullInteger(MyRow("last_run_date"), 0), IgnoreNullInteger(MyRow("last_run_time"), 0))
            Next
        End With
    End Sub

    ''' <summary>
    ''' this property allows you to extract a step by its id
    ''' </summary>
    Public Default ReadOnly Property [Step](ByVal intStepId As Integer) As SqlJobStep
        Get
            ' A linear scan that returns the first step whose Id matches. Steps added through
            ' AddStepSecure without an id are stored with Id 0, so a lookup by 0 finds only the
            ' first of them.
            For Each objJobstep As SqlJobStep In List
                If objJobstep.Id = intStepId Then
                    Return objJobstep
                End If
            Next
            ' Nothing is returned when no step matches, so callers must check before use.
            Return Nothing
        End Get
    End Property

    ''' <summary>
    ''' this property allows you to extract a step by its name
    ''' </summary>
    Public Default ReadOnly Property [Step](ByVal strStepName As String) As SqlJobStep
        Get
            ' The first step whose name matches wins, and Nothing is returned when none does.
            For Each objJobstep As SqlJobStep In List
                If objJobstep.Name = strStepName Then
                    Return objJobstep
                End If
            Next
            Return Nothing
        End Get
    End Property

    ''' <summary>
    ''' this procedure adds a step to the collection
    ''' </summary>
    Public Sub Add(ByVal intStepId As Integer, _
                    ByVal strStepName As String, _
                    ByVal strStepSubsystem As String, _
                    ByVal strCommand As String, _
                    ByVal intCmdExecSuccessCode As Integer, _
                    ByVal enuOnSuccessAction As SqlJobStep.OnStepActionEnum, _
                    ByVal intOnSuccessStepId As Integer, _
                    ByVal enuOnFailAction As SqlJobStep.OnStepActionEnum, _
                    ByVal intOnFailStepId As Integer, _
                    ByVal strDatabaseName As String, _
                    ByVal strDatabaseUserName As String, _
                    ByVal intRetryAttempts As Integer, _
                    ByVal intRetryInterval As Integer, _
                    ByVal enuLastRunOutcome As SqlJob.SqlJobLastRunOutcomeEnum, _
                    ByVal intLastRunDuration As Integer, _
                    ByVal intLastRunRetries As Integer, _
                    ByVal intLastRunDate As Integer, _
                    ByVal intLastRunTime As Integer)
        ' The text is uppercased before matching, so "CmdExec" and "CMDEXEC" both give CmdExec;
        ' any other subsystem, e.g. "PowerShell", falls back to TSQL.
        Dim enuStepSubsystemObj As SqlJobStep.StepSubSystemEnum
        Select Case strStepSubsystem.ToUpper
            Case "TSQL"
                enuStepSubsystemObj = SqlJobStep.StepSubSystemEnum.TSQL
            Case "CMDEXEC"
                enuStepSubsystemObj = SqlJobStep.StepSubSystemEnum.CmdExec
            Case Else
                enuStepSubsystemObj = SqlJobStep.StepSubSystemEnum.TSQL
        End Select
        ' Each step gets this collection's server and job, so its own update and delete calls
        ' target the same job.
        List.Add(New SqlJobStep(Server, JobParent, intStepId, strStepName, enuStepSubsystemObj, strCommand, intCmdExecSuccessCode, enuOnSuccessAction, intOnSuccessStepId, enuOnFailAction, intOnFailStepId, strDatabaseName, strDatabaseUserName, intRetryAttempts, intRetryInterval, enuLastRunOutcome, intLastRunDuration, intLastRunRetries, intLastRunDate, intLastRunTime))
    End Sub

    ''' <summary>
    ''' this procedure adds a step to the collection and in the sql server
    ''' </summary>
    Public Sub AddStep(ByVal strStepName As String, _
                    ByVal enuStepSubsystem As SqlJobStep.StepSubSystemEnum, _
                    ByVal strCommand As String, _
                    ByVal enuOnSuccessAction As SqlJobStep.OnStepActionEnum, _
                    ByVal intOnSuccessStepId As Integer, _
                    ByVal enuOnFailAction As SqlJobStep.OnStepActionEnum, _
                    ByVal intOnFailStepId As Integer, _
                    ByVal strDatabaseName As String, _
                    ByVal strDatabaseUserName As String, _
                    ByVal intRetryAttempts As Integer, _
                    ByVal intRetryInterval As Integer, _
                    Optional ByVal intStepId As Integer = 0)
        ' The privilege check runs before anything is sent to the server, and the audit entry is
        ' written only after AddStepSecure returns.
        Server.ValidateSecurity(PrivilegesBASE.PrivilegesEnum.ServerAdministrator, True)
        AddStepSecure(strStepName, enuStepSubsystem, strCommand, enuOnSuccessAction, intOnSuccessStepId, enuOnFailAction, intOnFailStepId, strDatabaseName, strDatabaseUserName, intRetryAttempts, intRetryInterval, intStepId)
        Server.Audit("Scheduled Operations", "Job step was added", "Job [" & JobParent.Name & "] step was added [" & strStepName & "]", "", JobParent.Name)
    End Sub

    Public Sub AddStepSecure(ByVal strStepName As String, _
                    ByVal enuStepSubsystem As SqlJobStep.StepSubSystemEnum, _
                    ByVal strCommand As String, _
                    ByVal enuOnSuccessAction As SqlJobStep.OnStepActionEnum, _
                    ByVal intOnSuccessStepId As Integer, _
                    ByVal enuOnFailAction As SqlJobStep.OnStepActionEnum, _
                    ByVal intOnFailStepId As Integer, _
                    ByVal strDatabaseName As String, _
                    ByVal strDatabaseUserName As String, _
                    ByVal intRetryAttempts As Integer, _
                    ByVal intRetryInterval As Integer, _
                    Optional ByVal intStepId As Integer = 0)
        ' An id of 0 is sent as NULL so that sp_add_jobstep chooses the step id; any other value
        ' is sent as given.
        Dim strStepId As String = ""
        If intStepId = 0 Then
            strStepId = "NULL"
        Else
            strStepId = intStepId.ToString
        End If
        Dim strTSQL As String = ""
        ' Each text argument is trimmed and has its single quotes doubled. The subsystem goes in
        ' by its enum name and the actions by their numeric values, e.g. GoToNextStep becomes 3.
        strTSQL = "EXEC msdb..sp_add_jobstep @job_name = N'" & JobParent.Name.Replace("'", "''") & "', @step_id = " & strStepId & ", @step_name = N'" & Trim(strStepName).Replace("'", "''") & "', @subsystem = N'" & enuStepSubsystem.ToString & "', @command = N'" & Trim(strCommand).Replace("'", "''") & "', @on_success_action = " & enuOnSuccessAction & ", @on_success_step_id = " & intOnSuccessStepId & ", @on_fail_action = " & enuOnFailAction & ", @on_fail_step_id = " & intOnFailStepId & ", @database_name = N'" & Trim(strDatabaseName).Replace("'", "''") & "', @database_user_name = N'" & Trim(strDatabaseUserName).Replace("'", "''") & "', @retry_attempts = " & intRetryAttempts & ", @retry_interval = " & intRetryInterval
        Server.Query.ExecuteNonQuery(strTSQL, 60, "", Nothing)
        ' The local copy keeps intStepId as passed, so with the default 0 it does not hold the id
        ' the server chose. Its success code and last-run fields start at 0, and its outcome
        ' starts as Unknown.
        List.Add(New SqlJobStep(Server, JobParent, intStepId, strStepName, enuStepSubsystem, strCommand, 0, enuOnSuccessAction, intOnSuccessStepId, enuOnFailAction, intOnFailStepId, strDatabaseName, strDatabaseUserName, intRetryAttempts, intRetryInterval, SqlJob.SqlJobLastRunOutcomeEnum.Unknown, 0, 0, 0, 0))
        JobParent.ClearStepsCache()
    End Sub

    ''' <summary>
    ''' this procedure remove the step from the collection
    ''' </summary>
    Public Sub Remove(ByVal intStepId As Integer)
        ' Only the first step with that id is removed, and only from the local list. Leaving right
        ' after List.Remove also keeps the For Each from moving on over a list that has just
        ' changed.
        For Each objStep As SqlJobStep In List
            If objStep.Id = intStepId Then
                List.Remove(objStep)
                Exit Sub
            End If
        Next
    End Sub

    ''' <summary>
    ''' this procedure remove the step from the collection
    ''' </summary>
    Public Sub Remove(ByVal strStepName As String)
        ' Works like the id version: the first name match is removed locally and the loop ends at
        ' once.
        For Each objStep As SqlJobStep In List
            If objStep.Name = strStepName Then
                List.Remove(objStep)
                Exit Sub
            End If
        Next
    End Sub

End Class
