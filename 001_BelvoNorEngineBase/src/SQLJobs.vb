' Loads SQL Server Agent jobs and their run history from msdb into typed collections, and creates
' new jobs. SqlJobCollection fills its list in its constructor. One batch joins job, category,
' step and live agent state, which yields one row per job step, and the private Add folds those
' rows into one SqlJob per job id by collecting the step database names. If that batch throws, the
' load retries with sp_help_job, which reports no step databases. AddJob checks administrator
' rights, creates the job through AddJobSecure and then audits it. SqlJobHistoryCollection
' likewise fills itself at construction from sp_help_jobhistory for one parent job, and wraps each
' row in a read-only SqlJobHistory.
Imports System
Imports System.Data
Imports System.Data.SqlClient

#Region "Sql Job Collection Object"
''' <summary>
''' Holds at most one SqlJob per job id, since both Add overloads merge on the id. CreateCollection
''' is private and runs only from the constructor, so newer server state needs a new instance.
''' </summary>
Public Class SqlJobCollection
    Inherits CollectionBase

#Region "    Attributes  "

    ''' <summary>
    ''' Server that the load and job creation go through; it is Nothing only when the parameterless
    ''' constructor was used.
    ''' </summary>
    Private m_objServer As SQLServerBASE
    ''' <summary>
    ''' Optional filter on step database names; Nothing or an empty collection loads jobs for every
    ''' database.
    ''' </summary>
    Private m_colDatabaseNames As Collection
    ''' <summary>
    ''' Optional exact job name filter; an empty string loads all jobs.
    ''' </summary>
    Private m_strJobName As String

#End Region


#Region "    Constructors | Destructor  "

    ''' <summary>
    ''' Builds an empty collection with no server and no load, so AddJob and AddJobSecure would fail
    ''' on the unset Server; only the public Add and the indexers are usable.
    ''' </summary>
    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByRef objServer As SQLServerBASE)
        ' Loads every job on the server, because Nothing and an empty name both mean no filter.
        Me.new(objServer, Nothing, "")
    End Sub

    Public Sub New(ByRef objServer As SQLServerBASE, ByVal colDatabaseNames As Collection)
        ' Loads the jobs whose steps use any of the given databases, with no name filter.
        Me.new(objServer, colDatabaseNames, "")
    End Sub


    Public Sub New(ByRef objServer As SQLServerBASE, ByVal colDatabaseNames As Collection, ByVal strJobName As String)
        MyBase.New()
        m_objServer = objServer
        m_colDatabaseNames = colDatabaseNames
        m_strJobName = strJobName

        ' The load runs here, so constructing the collection queries the server, and an error from
        ' the fallback query reaches the caller.
        CreateCollection()
    End Sub

#End Region


#Region "    Properties  "

    Private ReadOnly Property Server() As SQLServerBASE
        Get
            Return m_objServer
        End Get
    End Property

    Private ReadOnly Property DatabaseNames() As Collection
        Get
            Return m_colDatabaseNames
        End Get
    End Property

    Private ReadOnly Property JobName() As String
        Get
            Return m_strJobName
        End Get
    End Property

#End Region


#Region "    Methods  "

    Private Sub CreateCollection()
        ' Express edition has no agent, so the collection stays empty instead of querying msdb.
        If Server.IsEditionSqlExpress Then
            Exit Sub
        End If

        Try
            ' Clear sits inside the Try, so rows added before a failure stay in the list when the
            ' fallback runs. The private Add then matches their ids instead of adding second
            ' entries.
            Me.Clear()

            Dim strSQLQuery As String = ""

            ' xp_sqlagent_enum_jobs fills a temporary table with live agent state for the given
            ' sysadmin flag and owner login. That table is left joined, so jobs it does not report
            ' still appear with null run dates. Each history subquery takes the newest row by
            ' instance_id: step 0 for the whole-job outcome and message, and start_step_id for the
            ' first step's message.
            strSQLQuery = _
                "SET NOCOUNT ON " & vbCrLf & _
                "DECLARE @IS_SYSADMIN INT " & vbCrLf & _
                "DECLARE @JOB_OWNER NVARCHAR(256) " & vbCrLf & _
                "SELECT @IS_SYSADMIN = ISNULL(IS_SRVROLEMEMBER(N'sysadmin'), 0) " & vbCrLf & _
                "SELECT @JOB_OWNER = CAST(SUSER_SNAME() AS NVARCHAR(256)) " & vbCrLf & _
                "" & vbCrLf & _
                "CREATE TABLE #xp_results ( " & vbCrLf & _
                " [job_id] UNIQUEIDENTIFIER, " & vbCrLf & _
                " [last_run_date] INT, " & vbCrLf & _
                " [last_run_time] INT, " & vbCrLf & _
                " [next_run_date] INT, " & vbCrLf & _
                " [next_run_time] INT, " & vbCrLf & _
                " [next_run_schedule_id] INT, " & vbCrLf & _
                " [requested_to_run] INT, " & vbCrLf & _
                " [request_source] INT, " & vbCrLf & _
                " [request_source_id] NVARCHAR(512) NULL, " & vbCrLf & _
                " [running] INT, " & vbCrLf & _
                " [current_step] INT, " & vbCrLf & _
                " [current_retry_attempt] INT, " & vbCrLf & _
                " [job_state] INT " & vbCrLf & _
                ") " & vbCrLf & _
                "" & vbCrLf & _
                "INSERT INTO #xp_results EXEC master..xp_sqlagent_enum_jobs @IS_SYSADMIN, @JOB_OWNER " & vbCrLf & _
                "" & vbCrLf & _
                "SELECT " & vbCrLf & _
                "job.[job_id], " & vbCrLf & _
                "job.[name], " & vbCrLf & _
                "job.[enabled], " & vbCrLf & _
                "job.[description], " & vbCrLf & _
                "job.[start_step_id], " & vbCrLf & _
                "cat.[name] as [category], " & vbCrLf & _
                "ISNULL(suser_sname(job.[owner_sid]), N'') as [owner], " & vbCrLf & _
                "job.[date_created], " & vbCrLf & _
                "job.[date_modified], " & vbCrLf & _
                "stp.[database_name], " & vbCrLf & _
                "xpa.[last_run_date], " & vbCrLf & _
                "xpa.[last_run_time], " & vbCrLf & _
                "(SELECT TOP 1 [run_status] FROM msdb..sysjobhistory WHERE [job_id] = job.[job_id] AND [step_id] = 0 ORDER BY instance_id DESC) as [last_run_outcome], " & vbCrLf & _
                "(SELECT TOP 1 [message] FROM msdb..sysjobhistory WHERE [job_id] = job.[job_id] AND [step_id] = 0 ORDER BY instance_id DESC) as [last_job_outcome], " & vbCrLf & _
                "(SELECT TOP 1 [message] FROM msdb..sysjobhistory WHERE [job_id] = job.[job_id] AND [step_id] = job.[start_step_id] ORDER BY instance_id DESC) as [last_step_outcome], " & vbCrLf & _
                "xpa.[next_run_date], " & vbCrLf & _
                "xpa.[next_run_time], " & vbCrLf & _
                "(SELECT COUNT(*) FROM msdb..sysjobsteps WHERE [job_id] = job.[job_id]) as [step_count], " & vbCrLf & _
                "(SELECT COUNT(*) FROM msdb..sysjobschedules WHERE [job_id] = job.[job_id]) as [schedule_count], " & vbCrLf & _
                "xpa.[job_state] as [current_execution_status] " & vbCrLf & _
                "FROM " & vbCrLf & _
                "msdb..sysjobs job " & vbCrLf & _
                "INNER JOIN " & vbCrLf & _
                "msdb..syscategories cat " & vbCrLf & _
                vbTab & "ON job.[category_id] = cat.[category_id] " & vbCrLf & _
                "LEFT OUTER JOIN " & vbCrLf & _
                "msdb..sysjobsteps stp " & vbCrLf & _
                vbTab & "ON job.[job_id] = stp.[job_id] " & vbCrLf & _
                "LEFT OUTER JOIN " & vbCrLf & _
                "#xp_results xpa " & vbCrLf & _
                vbTab & "ON job.[job_id] = xpa.[job_id] " & vbCrLf & _
                "WHERE " & vbCrLf & _
                "job.[name] IS NOT NULL " & vbCrLf & _
                "AND job.[name] != N'' " & vbCrLf

            ' Filter on database names, if several
            If Not DatabaseNames Is Nothing Then
                ' This filter tests stp.[database_name] in the WHERE clause, so when it is set,
                ' jobs without steps drop out and only step rows for the listed databases remain.
                ' Quotes are doubled, so Sales and It's become N'Sales', N'It''s'.
                If DatabaseNames.Count > 0 Then
                    Dim strDatabaseNames As String = ""
                    Dim strDatabaseName As String

                    For Each strDatabaseName In DatabaseNames
                        If strDatabaseNames <> "" Then
                            strDatabaseNames &= ", "
                        End If
                        strDatabaseNames &= "N'" & strDatabaseName.Replace("'", "''") & "'"
                    Next
                    strSQLQuery &= "AND stp.[database_name] IN (" & strDatabaseNames & ") " & vbCrLf
                End If
            End If

            ' Filter on job name, if defined
            If JobName <> "" Then
                ' Exact match on the job name, with quotes doubled as for the database names.
                strSQLQuery &= "AND job.[name] = N'" & JobName.Replace("'", "''") & "' " & vbCrLf
            End If

            ' ORDER BY has to follow every appended WHERE condition, so it goes last, and the
            ' temporary table is dropped within the same batch.
            strSQLQuery &= _
                "ORDER BY " & vbCrLf & _
                "job.[name] ASC " & vbCrLf & _
                "" & vbCrLf & _
                "DROP TABLE #xp_results"

            Dim objRow As DataRow


            ' Each returned row is one job step, or one job with no steps. Rows with the same job
            ' id are merged by the private Add, which keeps the first row's other values.
            ' last_run_outcome passes 5 as its null fallback and schedule_count passes -1; the
            ' other integers pass 0.
            For Each objRow In Server.Query.ExecuteDataSelect(strSQLQuery, 60, "", True, Nothing).Rows
                Me.Add(CType(objRow.Item("job_id"), Guid), _
                    IgnoreNullString(objRow.Item("name"), ""), _
                    IgnoreNullBoolean(objRow.Item("enabled"), False), _
                    IgnoreNullString(objRow.Item("description"), ""), _
                    IgnoreNullInteger(objRow.Item("start_step_id"), 0), _
                    IgnoreNullString(objRow.Item("category"), ""), _
                    IgnoreNullString(objRow.Item("owner"), ""), _
                    IgnoreNullDate(objRow.Item("date_created"), DateTime.MinValue), _
                    IgnoreNullDate(objRow.Item("date_modified"), DateTime.MinValue), _
                    IgnoreNullInteger(objRow.Item("last_run_date"), 0), _
                    IgnoreNullInteger(objRow.Item("last_run_time"), 0), _
                    CType(IgnoreNullInteger(objRow.Item("last_run_outcome"), 5), SqlJob.SqlJobLastRunOutcomeEnum), _
                    IgnoreNullInteger(objRow.Item("next_run_date"), 0), _
                    IgnoreNullInteger(objRow.Item("next_run_time"), 0), _
                    CType(IgnoreNullInteger(objRow.Item("current_execution_status"), 0), SqlJob.SqlJobRunStatusEnum), _
                    IgnoreNullInteger(objRow.Item("step_count"), 0), _
                    IgnoreNullInteger(objRow.Item("schedule_count"), -1), _
                    IgnoreNullString(objRow.Item("database_name"), ""), _
                    IgnoreNullString(objRow.Item("last_job_outcome"), ""), _
                    IgnoreNullString(objRow.Item("last_step_outcome"), ""))
            Next

        Catch ex As Exception
            ' A thread abort leaves without running the fallback; any other exception switches to
            ' sp_help_job.
            If ex.GetType Is GetType(System.Threading.ThreadAbortException) Then Exit Try

            ' The fallback keeps the job name filter but drops the database filter, since
            ' sp_help_job reports no step databases.
            Dim strSQLQuery As String = "EXEC msdb..sp_help_job"

            If Me.JobName <> "" Then
                strSQLQuery &= " @job_name = N'" & Me.JobName.Replace("'", "''") & "'"
            End If

            ' DataTable.Select with an empty filter keeps every row and sorts by name, matching
            ' the main query's order. has_step and has_schedule fill the step and schedule counts,
            ' and the last-run outcome falls back to 0 instead of 5. The database name and both
            ' message fields are passed as empty strings.
            For Each objRow As DataRow In Server.Query.ExecuteDataSelect(strSQLQuery, 60, "", True, Nothing).Select("", "name ASC")
                Me.Add(CType(objRow.Item("job_id"), Guid), _
                    IgnoreNullString(objRow.Item("name"), ""), _
                    IgnoreNullBoolean(objRow.Item("enabled"), False), _
                    IgnoreNullString(objRow.Item("description"), ""), _
                    IgnoreNullInteger(objRow.Item("start_step_id"), 0), _
                    IgnoreNullString(objRow.Item("category"), ""), _
                    IgnoreNullString(objRow.Item("owner"), ""), _
                    IgnoreNullDate(objRow.Item("date_created"), DateTime.MinValue), _
                    IgnoreNullDate(objRow.Item("date_modified"), DateTime.MinValue), _
                    IgnoreNullInteger(objRow.Item("last_run_date"), 0), _
                    IgnoreNullInteger(objRow.Item("last_run_time"), 0), _
                    CType(IgnoreNullInteger(objRow.Item("last_run_outcome"), 0), SqlJob.SqlJobLastRunOutcomeEnum), _
                    IgnoreNullInteger(objRow.Item("next_run_date"), 0), _
                    IgnoreNullInteger(objRow.Item("next_run_time"), 0), _
                    CType(IgnoreNullInteger(objRow.Item("current_execution_status"), 0), SqlJob.SqlJobRunStatusEnum), _
                    IgnoreNullInteger(objRow.Item("has_step"), 0), _
                    IgnoreNullInteger(objRow.Item("has_schedule"), -1), _
                    "", "", "")
            Next
        End Try
    End Sub
#End Region

#Region "Properties"
    ''' <summary>
    ''' Linear search that returns the first job whose Name equals the argument, or Nothing when
    ''' none matches.
    ''' </summary>
    Default Public ReadOnly Property Job(ByVal strJobName As String) As SqlJob
        Get
            For Each objJob As SqlJob In List
                If objJob.Name = strJobName Then
                    Return objJob
                End If
            Next
            Return Nothing
        End Get
    End Property
    ''' <summary>
    ''' Lookup by job id; both Add overloads rely on a Nothing result to choose between adding and
    ''' merging.
    ''' </summary>
    Default Public ReadOnly Property Job(ByVal gidJobId As Guid) As SqlJob
        Get
            For Each objJob As SqlJob In List
                If objJob.Id = gidJobId Then
                    Return objJob
                End If
            Next
            Return Nothing
        End Get
    End Property
    ''' <summary>
    ''' Both the name and ServerName must match; returns Nothing when no job matches both.
    ''' </summary>
    Default Public ReadOnly Property Job(ByVal strServerName As String, ByVal strJobName As String) As SqlJob
        Get
            For Each objJob As SqlJob In List
                If objJob.Name = strJobName AndAlso objJob.ServerName = strServerName Then
                    Return objJob
                End If
            Next
            Return Nothing
        End Get
    End Property
    ''' <summary>
    ''' Positional access; an index outside 0 to Count - 1 throws from the underlying list.
    ''' </summary>
    Default Public ReadOnly Property Job(ByVal intJobIndex As Integer) As SqlJob
        Get
            Return CType(List.Item(intJobIndex), SqlJob)
        End Get
    End Property

    ''' <summary>
    ''' Adds the job unless one with the same Id is already present. In that case the incoming
    ''' StepDatabasesName is merged into the existing job if it is not already contained, and the
    ''' incoming object itself is discarded.
    ''' </summary>
    Public Sub Add(ByVal objJob As SqlJob)
        If Job(objJob.Id) Is Nothing Then
            List.Add(objJob)
        Else
            Dim objAjoutJob As SqlJob = Job(objJob.Id)
            If objAjoutJob.StepDatabasesName.Contains(objJob.StepDatabasesName) = False Then
                objAjoutJob.AddStepDatabaseName(objJob.StepDatabasesName)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Called only by the load. The first row of a job id creates the SqlJob, and later rows of
    ''' that id only record their step database name. A job with steps in two databases therefore
    ''' arrives as two rows and ends up as one entry listing both.
    ''' </summary>
    Private Sub Add(ByVal gidJobId As Guid, _
    ByVal strName As String, _
    ByVal bolEnabled As Boolean, _
    ByVal strDescription As String, _
    ByVal intStartStepId As Integer, _
    ByVal strCategory As String, _
    ByVal strOwner As String, _
    ByVal dtmDateCreated As DateTime, _
    ByVal dtmDateModified As DateTime, _
    ByVal intLastRunDate As Integer, _
    ByVal intLastRunTime As Integer, _
    ByVal enuLastRunOutcome As SqlJob.SqlJobLastRunOutcomeEnum, _
    ByVal intNextRunDate As Integer, _
    ByVal intNextRunTime As Integer, _
    ByVal enuCurrentExecutionStatus As SqlJob.SqlJobRunStatusEnum, _
    ByVal intStepCount As Integer, _
    ByVal intScheduleCount As Integer, _
    ByVal strDatabaseName As String, _
    ByVal strLastJobOutcome As String, _
    ByVal strLastStepOutcome As String)
        If Job(gidJobId) Is Nothing Then
            List.Add(New SqlJob(Server, gidJobId, strName, bolEnabled, _
                                strDescription, intStartStepId, strCategory, _
                                strOwner, dtmDateCreated, dtmDateModified, _
                                intLastRunDate, intLastRunTime, enuLastRunOutcome, _
                                intNextRunDate, intNextRunTime, enuCurrentExecutionStatus, _
                                intStepCount, intScheduleCount, _
                                strDatabaseName, strLastJobOutcome, strLastStepOutcome))
        Else
            Dim objAjoutJob As SqlJob = Job(gidJobId)
            If objAjoutJob.StepDatabasesName.Contains(strDatabaseName) = False Then
                objAjoutJob.AddStepDatabaseName(strDatabaseName)
            End If
        End If
    End Sub

    Public Function AddJob( _
    ByVal strJobName As String, _
    ByVal bolEnabled As Boolean, _
    ByVal strDescription As String, _
    ByVal strCategory As String, _
    ByVal strOwnerLoginName As String, _
    Optional ByVal intStartStepId As Integer = 1) As String

        ' The privilege check runs before anything is created, so a caller without rights changes
        ' nothing on the server.
        Server.ValidateSecurity(PrivilegesBASE.PrivilegesEnum.ServerAdministrator, True)

        Dim strAuditMessage As String = AddJobSecure( _
            strJobName, bolEnabled, strDescription, _
            strCategory, strOwnerLoginName, intStartStepId)

        ' Audit runs only after AddJobSecure returns, so a failed creation throws past it and is
        ' never logged as added.
        Server.Audit("Scheduled Operations", _
            "Job was added", _
            "Job [" & strJobName & "] was added to the server", _
            "", strJobName)

        Return strAuditMessage
    End Function

    ''' <summary>
    ''' Creates the job without the privilege check and audit that AddJob adds. Returns the name as
    ''' passed, untrimmed, although the SQL uses the trimmed name.
    ''' </summary>
    Public Function AddJobSecure( _
    ByVal strJobName As String, _
    ByVal bolEnabled As Boolean, _
    ByVal strDescription As String, _
    ByVal strCategory As String, _
    ByVal strOwnerLoginName As String, _
    Optional ByVal intStartStepId As Integer = 1) As String

        If Server.IsEditionSqlExpress Then
            Throw New Exception("Unable to create jobs on SQL Express edition, this edition has no agent to handle scheduled operations.")
        End If

        ' Category creation and sp_add_job go in one batch, so the category exists before the job
        ' refers to it. The existence check skips sp_add_category when a matching category row is
        ' already there, so repeated calls do not try to create it twice.
        Dim strSQLQuery As String = ""

        ' CATEGORY
        strSQLQuery = _
            "IF NOT EXISTS (SELECT * FROM msdb..syscategories " & _
                "WHERE [name] = N'" & Replace(strCategory, "'", "''") & "' " & _
                    "AND [category_class] = 1 " & _
                    "AND [category_type] = 1) " & _
                " EXEC msdb..sp_add_category @class = N'JOB', @type = N'LOCAL', @name = N'" & Replace(strCategory, "'", "''") & "' " & vbCrLf

        'JOB
        strSQLQuery &= _
            "EXEC msdb..sp_add_job @job_name = N'" & Trim(strJobName).Replace("'", "''") & "', " & _
            "@enabled = " & CStr(BooleanToBit(bolEnabled)) & ", " & _
            "@description = N'" & Trim(strDescription).Replace("'", "''") & "', " & _
            "@start_step_id = " & CStr(intStartStepId) & ", " & _
            "@category_name = N'" & Trim(strCategory).Replace("'", "''") & "', " & _
            "@owner_login_name = N'" & Trim(strOwnerLoginName).Replace("'", "''") & "'"

        ' If this batch fails, for example because the job name already exists, it throws and the
        ' server assignment below never runs.
        Server.Query.ExecuteNonQuery(strSQLQuery, 60, "", Nothing)

        ' Assigns the new job to the local server in a second call, once the job exists; without a
        ' target server the agent does not run the job.
        strSQLQuery = "EXEC msdb..sp_add_jobserver @job_name = N'" & Trim(strJobName).Replace("'", "''") & "', @server_name = N'(LOCAL)'"
        Server.Query.ExecuteNonQuery(strSQLQuery, 60, "", Nothing)

        Return strJobName
    End Function


#End Region

End Class
#End Region

#Region "Sql Job History Run"
''' <summary>
''' Read-only record of one job history row, whose values are all set by the constructor.
''' </summary>
Public Class SqlJobHistory
#Region "Declarations"
    Private m_objServer As SQLServerBASE
    Private m_objJobParent As SqlJob
    Private m_intStepId As Integer
    Private m_strStepName As String
    Private m_strMessage As String
    ''' <summary>
    ''' SqlJobHistoryCollection passes -1 as the null fallback for this status, for the run date and
    ''' time, and for the duration.
    ''' </summary>
    Private m_enuRunStatus As SqlJob.SqlJobLastRunOutcomeEnum
    ''' <summary>
    ''' Date and time stay in the integer form msdb stores; HistoryRunDate converts them into
    ''' display text.
    ''' </summary>
    Private m_intRunDate As Integer
    Private m_intRunTime As Integer
    Private m_intRunDuration As Integer
#End Region

#Region "Constructor and Destructor"
    Public Sub New(ByRef objServer As SQLServerBASE, ByRef objJobParent As SqlJob, _
                   ByVal intStepId As Integer, ByVal strStepName As String, _
                   ByVal strMessage As String, ByVal enuRunStatus As SqlJob.SqlJobLastRunOutcomeEnum, _
                   ByVal intRunDate As Integer, ByVal intRunTime As Integer, _
                   ByVal intRunDuration As Integer)
        m_objServer = objServer
        m_objJobParent = objJobParent
        m_intStepId = intStepId
        m_strStepName = strStepName
        m_strMessage = strMessage
        m_enuRunStatus = enuRunStatus
        m_intRunDate = intRunDate
        m_intRunTime = intRunTime
        m_intRunDuration = intRunDuration
    End Sub

#End Region

#Region "Properties"

    Private ReadOnly Property Server() As SQLServerBASE
        Get
            Return Me.m_objServer
        End Get
    End Property

    Private ReadOnly Property JobParent() As SqlJob
        Get
            Return Me.m_objJobParent
        End Get
    End Property

    Public ReadOnly Property StepId() As Integer
        Get
            Return Me.m_intStepId
        End Get
    End Property

    Public ReadOnly Property StepName() As String
        Get
            Return Me.m_strStepName
        End Get
    End Property

    Public ReadOnly Property Message() As String
        Get
            Return Me.m_strMessage
        End Get
    End Property

    Public ReadOnly Property RunStatus() As SqlJob.SqlJobLastRunOutcomeEnum
        Get
            Return Me.m_enuRunStatus
        End Get
    End Property

    Public ReadOnly Property RunDate() As Integer
        Get
            Return Me.m_intRunDate
        End Get
    End Property

    Public ReadOnly Property RunTime() As Integer
        Get
            Return Me.m_intRunTime
        End Get
    End Property

    Public ReadOnly Property HistoryRunDate() As String
        Get
            Dim dtmDate As DateTime
            Dim strTime As String
            ' A run logged at exactly midnight has run_time 0; no date, or a null read as -1,
            ' gives an empty string. Run time 143005 means 14:30:05.
            If RunDate > 0 And RunTime >= 0 Then
                ' Both conversion helpers take the stored integer as text.
                dtmDate = TranslateIntegerDBToDate(CStr(RunDate))
                strTime = TranslateIntegerDBToTime(CStr(RunTime)).ToShortTimeString
                Return dtmDate.ToShortDateString & " " & strTime
            End If
            Return ""
        End Get
    End Property

    Public ReadOnly Property RunDuration() As Integer
        Get
            Return Me.m_intRunDuration
        End Get
    End Property
#End Region
End Class
#End Region

#Region "Sql Job History Collection"
''' <summary>
''' Run history of one job, loaded once in the constructor. There is no refresh, so newer runs need
''' a new instance.
''' </summary>
Public Class SqlJobHistoryCollection
    Inherits CollectionBase

#Region "    Attributes  "
    Private m_objServer As SQLServerBASE
    Private m_objJobParent As SqlJob

#End Region

#Region "    Constructors | Destructor  "

    ''' <summary>
    ''' The parent job must be set, because the load reads its Name at once.
    ''' </summary>
    Public Sub New(ByRef objServer As SQLServerBASE, ByRef objJobParent As SqlJob)
        m_objServer = objServer
        m_objJobParent = objJobParent
        Me.CreateCollection()
    End Sub

#End Region

#Region "    Properties  "
    Private ReadOnly Property Server() As SQLServerBASE
        Get
            Return Me.m_objServer
        End Get
    End Property

    Private ReadOnly Property JobParent() As SqlJob
        Get
            Return Me.m_objJobParent
        End Get
    End Property


#End Region
    Default Public ReadOnly Property Item(ByVal intItemIndex As Integer) As SqlJobHistory
        Get
            Return CType(List.Item(intItemIndex), SqlJobHistory)
        End Get
    End Property

    Private Sub CreateCollection()
        ' The job is identified by its parent's Name with quotes doubled. Rows are kept in the
        ' order the procedure returns them, since no sort is applied here.
        For Each objRow As DataRow In Server.Query.ExecuteDataSelect( _
            "EXEC msdb..sp_help_jobhistory @job_name = N'" & JobParent.Name.Replace("'", "''") & "', @mode = N'SEM'", 60, "", True, Nothing).Rows

            ' Null step_id takes 0 and null strings take empty text; the status, date, time and
            ' duration take -1. A -1 date makes HistoryRunDate return an empty string.
            Add(IgnoreNullInteger(objRow.Item("step_id"), 0), _
                IgnoreNullString(objRow.Item("step_name"), ""), _
                IgnoreNullString(objRow.Item("message"), ""), _
                CType(IgnoreNullInteger(objRow.Item("run_status"), -1), SqlJob.SqlJobLastRunOutcomeEnum), _
                IgnoreNullInteger(objRow.Item("run_date"), -1), _
                IgnoreNullInteger(objRow.Item("run_time"), -1), _
                IgnoreNullInteger(objRow.Item("run_duration"), -1))
        Next
    End Sub

    ''' <summary>
    ''' Unlike SqlJobCollection's Add, this does no deduplication, so every history row becomes its
    ''' own entry.
    ''' </summary>
    Private Sub Add(ByVal intStepId As Integer, _
                    ByVal strStepName As String, _
                    ByVal strMessage As String, _
                    ByVal enuRunStatus As SqlJob.SqlJobLastRunOutcomeEnum, _
                    ByVal intRunDate As Integer, _
                    ByVal intRunTime As Integer, _
                    ByVal intRunDuration As Integer)
        List.Add(New SqlJobHistory(Server, JobParent, intStepId, strStepName, strMessage, enuRunStatus, intRunDate, intRunTime, intRunDuration))
    End Sub

End Class
#End Region
