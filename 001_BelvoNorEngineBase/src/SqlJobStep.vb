''' <summary>
''' This class represents a step for a job
''' </summary>
''' <remarks>DO NOT DIRECTLY CREATE AN INSTANCE OF THIS CLASS</remarks>
Public Class SqlJobStep
    ''' <summary>
    ''' Holds a snapshot of one row from msdb..sp_help_jobstep. When the server reference is
    ''' Nothing, the setter and UpdateJobStepSecure change only these fields and send nothing to
    ''' SQL Server.
    ''' </summary>
    Private m_objServer As SQLServerBASE
    Private m_objJobParent As SqlJob
    Private m_intStepId As Integer
    Private m_strStepName As String
    Private m_enuStepSubsystem As StepSubSystemEnum
    Private m_strCommand As String
    Private m_intCmdExecSuccessCode As Integer
    Private m_enuOnSuccessAction As OnStepActionEnum
    Private m_intOnSuccessStepId As Integer
    Private m_enuOnFailAction As OnStepActionEnum
    Private m_intOnFailStepId As Integer
    Private m_strDatabaseName As String
    Private m_strDatabaseUserName As String
    Private m_intRetryAttempts As Integer
    Private m_intRetryInterval As Integer
    ''' <summary>
    ''' The last-run fields hold what sp_help_jobstep reported at read time and never refresh on
    ''' their own.
    ''' </summary>
    Private m_enuLastRunOutcome As SqlJob.SqlJobLastRunOutcomeEnum
    Private m_intLastRunDuration As Integer
    Private m_intLastRunRetries As Integer
    ''' <summary>
    ''' Date and time are integer-encoded as returned by sp_help_jobstep; zero means the step
    ''' has not run.
    ''' </summary>
    Private m_intLastRunDate As Integer
    Private m_intLastRunTime As Integer

    ''' <summary>
    ''' Constructor for the objects...
    ''' </summary>
    Public Sub New(ByRef objServer As SQLServerBASE, _
        ByRef objJobParent As SqlJob, _
                   ByVal intStepId As Integer, _
                   ByVal strStepName As String, _
                   ByVal enuStepSubsystem As StepSubSystemEnum, _
                   ByVal strCommand As String, _
                   ByVal intCmdExecSuccessCode As Integer, _
                   ByVal enuOnSuccessAction As OnStepActionEnum, _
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
        ' Only stores the values and runs no query, so the object matches the server only as
        ' of the read that produced the arguments.
        m_objServer = objServer
        m_objJobParent = objJobParent
        m_intStepId = intStepId
        m_strStepName = strStepName
        m_enuStepSubsystem = enuStepSubsystem
        m_strCommand = strCommand
        m_intCmdExecSuccessCode = intCmdExecSuccessCode
        m_enuOnSuccessAction = enuOnSuccessAction
        m_intOnSuccessStepId = intOnSuccessStepId
        m_enuOnFailAction = enuOnFailAction
        m_intOnFailStepId = intOnFailStepId
        m_strDatabaseName = strDatabaseName
        m_strDatabaseUserName = strDatabaseUserName
        m_intRetryAttempts = intRetryAttempts
        m_intRetryInterval = intRetryInterval
        m_enuLastRunOutcome = enuLastRunOutcome
        m_intLastRunDuration = intLastRunDuration
        m_intLastRunRetries = intLastRunRetries
        m_intLastRunDate = intLastRunDate
        m_intLastRunTime = intLastRunTime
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

    ''' <summary>
    ''' This object instance represents the container job
    ''' </summary>
    Public ReadOnly Property JobParent() As SqlJob
        Get
            Return m_objJobParent
        End Get
    End Property

    ''' <summary>
    ''' This property represents the step id. 
    ''' </summary>
    Public ReadOnly Property Id() As Integer
        Get
            Return m_intStepId
        End Get
    End Property

    ''' <summary>
    ''' This propety returns the name of the step
    ''' </summary>
    Public ReadOnly Property Name() As String
        Get
            Return m_strStepName
        End Get
    End Property

    ''' <summary>
    ''' This property represents the step subsystem
    ''' </summary>
    Public ReadOnly Property SubSystem() As StepSubSystemEnum
        Get
            Return m_enuStepSubsystem
        End Get
    End Property

    ''' <summary>
    ''' This represents the command that will be the basis 
    ''' of the execution of the step
    ''' </summary>
    Public ReadOnly Property Command() As String
        Get
            Return m_strCommand
        End Get
    End Property

    ''' <summary>
    ''' This property indicate which success code confirms 
    ''' the successful execution of the command
    ''' </summary>
    Public ReadOnly Property CmdExecSuccessCode() As Integer
        Get
            Return m_intCmdExecSuccessCode
        End Get
    End Property

    ''' <summary>
    ''' This property represents the action to be execute
    ''' in the case of success compliance
    ''' </summary>
    Public ReadOnly Property OnSuccessAction() As OnStepActionEnum
        Get
            Return m_enuOnSuccessAction
        End Get
    End Property

    ''' <summary>
    ''' This property represents a step linked to the 
    ''' success of the current step
    ''' </summary>
    Public ReadOnly Property OnSuccessStepId() As Integer
        Get
            Return m_intOnSuccessStepId
        End Get
    End Property

    ''' <summary>
    ''' This property represents the course of action 
    ''' to follow in case of failure
    ''' </summary>
    Public ReadOnly Property OnFailAction() As OnStepActionEnum
        Get
            Return m_enuOnFailAction
        End Get
    End Property

    ''' <summary>
    ''' this property represents the id of another step
    ''' for which the course will be followed in case of
    ''' failure
    ''' </summary>
    Public ReadOnly Property OnFailStepId() As Integer
        Get
            Return m_intOnFailStepId
        End Get
    End Property

    ''' <summary>
    ''' dataBase associated with the step
    ''' </summary>
    Public ReadOnly Property DatabaseName() As String
        Get
            Return m_strDatabaseName
        End Get
    End Property

    ''' <summary>
    ''' user who will execute the step
    ''' </summary>
    Public Property DatabaseUserName() As String
        Get
            Return m_strDatabaseUserName
        End Get
        Set(ByVal value As String)
            ' The update is sent only when the value differs from the cached one, so assigning
            ' the same value costs no round trip. This setter does no privilege check and
            ' writes no audit entry.
            If m_strDatabaseUserName <> value Then
                If Server IsNot Nothing Then
                    ' Quotes are doubled so that a name containing ' stays inside one N'...'
                    ' literal.
                    Server.Query.ExecuteNonQuery("EXEC msdb..sp_update_jobstep @job_name = N'" & JobParent.Name.Replace("'", "''") & "', @step_id = " & Id & ", @database_user_name = N'" & Trim(value).Replace("'", "''") & "'", 60, "", Nothing)
                End If
            End If
            ' If the query throws, this line is not reached and the cached value stays as it
            ' was.
            m_strDatabaseUserName = value
        End Set
    End Property

    ''' <summary>
    ''' This property represents the number of retry attempts. 
    ''' </summary>
    Public ReadOnly Property RetryAttempts() As Integer
        Get
            Return m_intRetryAttempts
        End Get
    End Property

    ''' <summary>
    ''' Represents the waiting time before launching a retry after
    ''' failure
    ''' </summary>
    Public ReadOnly Property RetryInterval() As Integer
        Get
            Return m_intRetryInterval
        End Get
    End Property

    Public ReadOnly Property LastRunOutcome() As SqlJob.SqlJobLastRunOutcomeEnum
        Get
            Return m_enuLastRunOutcome
        End Get
    End Property

    Public ReadOnly Property LastRunDuration() As Integer
        Get
            Return m_intLastRunDuration
        End Get
    End Property

    Public ReadOnly Property LastRunRetries() As Integer
        Get
            Return m_intLastRunRetries
        End Get
    End Property

    Public ReadOnly Property LastRunDate() As Integer
        Get
            Return m_intLastRunDate
        End Get
    End Property

    Public ReadOnly Property LastRunTime() As Integer
        Get
            Return m_intLastRunTime
        End Get
    End Property

    Public ReadOnly Property LastRun() As String
        Get
            ' A step that never ran reports date 0, and then an empty string is returned
            ' instead of a decoded date; time 0 is midnight. The text follows the current
            ' culture's short date and time formats.
            If LastRunDate > 0 And LastRunTime >= 0 Then
                Return TranslateIntegerDBToDate(LastRunDate).ToShortDateString & " " & TranslateIntegerDBToTime(LastRunTime).ToShortTimeString
            Else
                Return ""
            End If
        End Get
    End Property

    ''' <summary>
    ''' This procedure updates the settings for the step
    ''' </summary>
    Public Sub UpdateJobStep(ByVal strStepName As String, _
                        ByVal enuStepSubsystem As StepSubSystemEnum, _
                        ByVal strDatabaseName As String, _
                        ByVal strStepCommand As String, _
                        ByVal intOnSuccessStepId As Integer, _
                        ByVal enuOnSuccessAction As OnStepActionEnum, _
                        ByVal intOnFailStepId As Integer, _
                        ByVal enuOnFailAction As OnStepActionEnum, _
                        ByVal intStepRetryAttempts As Integer, _
                        ByVal intStepRetryInterval As Integer)
        ' The order is check, change, audit. An audit entry is written only after
        ' UpdateJobStepSecure returns without an exception.
        If Server IsNot Nothing Then
            Server.ValidateSecurity(PrivilegesBASE.PrivilegesEnum.ServerAdministrator, True)
        End If
        UpdateJobStepSecure(strStepName, enuStepSubsystem, strDatabaseName, strStepCommand, intOnSuccessStepId, enuOnSuccessAction, intOnFailStepId, enuOnFailAction, intStepRetryAttempts, intStepRetryInterval)
        ' Name is already the new step name here, because UpdateJobStepSecure has replaced the
        ' cached fields.
        If Server IsNot Nothing Then Server.Audit("Scheduled Operations", "Job step was updated", "Job [" & JobParent.Name & "] step was updated [" & Name & "]", "", JobParent.Name)
    End Sub

    ''' <summary>
    ''' This procedure updates the settings for the step
    ''' </summary>
    Public Sub UpdateJobStepSecure(ByVal strStepName As String, _
                        ByVal enuStepSubsystem As StepSubSystemEnum, _
                        ByVal strDatabaseName As String, _
                        ByVal strStepCommand As String, _
                        ByVal intOnSuccessStepId As Integer, _
                        ByVal enuOnSuccessAction As OnStepActionEnum, _
                        ByVal intOnFailStepId As Integer, _
                        ByVal enuOnFailAction As OnStepActionEnum, _
                        ByVal intStepRetryAttempts As Integer, _
                        ByVal intStepRetryInterval As Integer)
        ' This variant does no privilege check and writes no audit entry; UpdateJobStep adds
        ' both.
        If Server IsNot Nothing Then
            ' One call sends all ten settings together, and only if at least one differs from
            ' the cached value; otherwise no query runs. The comparison uses the untrimmed
            ' inputs, while the query sends trimmed strings.
            If strStepName <> Name Or enuStepSubsystem <> SubSystem Or strDatabaseName <> DatabaseName Or strStepCommand <> Command Or intOnSuccessStepId <> OnSuccessStepId Or enuOnSuccessAction <> OnSuccessAction Or intOnFailStepId <> OnFailStepId Or enuOnFailAction <> OnFailAction Or intStepRetryAttempts <> RetryAttempts Or intStepRetryInterval <> RetryInterval Then
                ' Actions go as their numeric codes and the subsystem as its enum name, such
                ' as N'TSQL' or N'CmdExec'.
                Server.Query.ExecuteNonQuery("EXEC msdb..sp_update_jobstep @job_name = N'" & JobParent.Name.Replace("'", "''") & "', @step_id = " & Id & ",@step_name = N'" & Trim(strStepName).Replace("'", "''") & "', @command = N'" & Trim(strStepCommand).Replace("'", "''") & "',@subsystem = N'" & enuStepSubsystem.ToString & "',@database_name = N'" & Trim(strDatabaseName).Replace("'", "''") & "',@on_success_step_id = " & intOnSuccessStepId & ",@on_success_action = " & enuOnSuccessAction & ",@on_fail_step_id = " & intOnFailStepId & ",@on_fail_action = " & enuOnFailAction & ",@retry_attempts = " & intStepRetryAttempts & ",@retry_interval = " & intStepRetryInterval, 60, "", Nothing)
            End If
        End If
        ' The cache is replaced after the query, so a failing query leaves the object
        ' unchanged. CmdExecSuccessCode and DatabaseUserName are not touched here.
        m_strStepName = strStepName
        m_strCommand = strStepCommand
        m_intOnFailStepId = intOnFailStepId
        m_intOnSuccessStepId = intOnSuccessStepId
        m_enuStepSubsystem = enuStepSubsystem
        m_enuOnFailAction = enuOnFailAction
        m_enuOnSuccessAction = enuOnSuccessAction
        m_strDatabaseName = strDatabaseName
        m_intRetryAttempts = intStepRetryAttempts
        m_intRetryInterval = intStepRetryInterval
    End Sub

    ''' <summary>
    ''' This procedure deletes the current step
    ''' </summary>
    Public Sub Delete()
        ' Unlike UpdateJobStep, Server is used without a Nothing check, so this requires a
        ' step created with a server.
        Server.ValidateSecurity(PrivilegesBASE.PrivilegesEnum.ServerAdministrator, True)
        DeleteSecure()
        Server.Audit("Scheduled Operations", "Job step was deleted", "Job [" & JobParent.Name & "] step was deleted [" & Name & "]", "", JobParent.Name)
    End Sub

    ''' <summary>
    ''' This procedure deletes the current step
    ''' </summary>
    Public Sub DeleteSecure()
        Dim strTSQL As String = ""
        ' The step id is looked up again by job name and step name rather than taken from Id,
        ' so a step whose number changed on the server is still found. TOP 1 takes only the
        ' first match, and if no step has this name, @STEPID stays NULL.
        strTSQL = "DECLARE @STEPID INT " & vbCrLf & "SELECT TOP 1 @STEPID = [step_id] FROM msdb..sysjobsteps WHERE [job_id] = (SELECT TOP 1 [job_id] FROM msdb..sysjobs WHERE [name] = N'" & JobParent.Name.Replace("'", "''") & "') AND [step_name] = N'" & Name.Replace("'", "''") & "' " & vbCrLf & "EXEC msdb..sp_delete_jobstep @job_name = N'" & JobParent.Name.Replace("'", "''") & "', @step_id = @STEPID"
        Server.Query.ExecuteNonQuery(strTSQL, 60, "", Nothing)
        ' The parent's cached step list no longer matches the server after a delete. This
        ' object is not removed from any collection here.
        JobParent.ClearStepsCache()
    End Sub

    ''' <summary>
    ''' represents a subsystem in which a job can be executed
    ''' </summary>
    Public Enum StepSubSystemEnum
        TSQL = 0
        CmdExec = 1
    End Enum

    ''' <summary>
    ''' represents actions that can be identified following the execution 
    ''' of a step
    ''' </summary>
    Public Enum OnStepActionEnum
        QuitJobReportingSuccess = 1
        QuitJobReportingFailure = 2
        GoToNextStep = 3
        GoToStep = 4
    End Enum
End Class
