''' <summary>
''' Represents one SQL Server Agent job on an SQLServerBASE and keeps a local copy of its
''' attributes, filled once by the constructor. Each writable property and UpdateJob change that
''' copy. When a server is attached and the value actually differs, they also send the change
''' through msdb..sp_update_job, finding the job by its current name. Delete, StartJob and StopJob
''' run ValidateSecurity first, then the matching ...Secure method that issues the msdb procedure,
''' then write an audit entry; the ...Secure methods skip both the check and the audit. Steps,
''' Schedules and History are loaded from the server on first read and cached, and the Clear methods
''' drop the first two.
''' </summary>
Public Class SqlJob
    Private m_objServer As SQLServerBASE
    Private m_gidJobId As Guid
    Private m_strName As String
    Private m_bolEnabled As Boolean
    Private m_strDescription As String
    Private m_intStartStepId As Integer
    Private m_strCategory As String
    Private m_strOwner As String
    Private m_dtmDateCreated As Date
    Private m_dtmDateModified As Date
    ''' <summary>
    ''' Run dates and times are kept as the integers received; LastRun and NextRun turn them into
    ''' text.
    ''' </summary>
    Private m_intLastRunDate As Integer
    Private m_intLastRunTime As Integer
    Private m_enuLastRunOutcome As SqlJobLastRunOutcomeEnum
    Private m_intNextRunDate As Integer
    Private m_intNextRunTime As Integer
    Private m_enuCurrentExecutionStatus As SqlJobRunStatusEnum
    Private m_intStepCount As Integer
    Private m_intScheduleCount As Integer
    ''' <summary>
    ''' Display text for the step databases: either the constructor value or a rebuilt "[count] a;b"
    ''' string. An empty value makes StepDatabasesName rebuild it from Steps.
    ''' </summary>
    Private m_strDatabaseName As String
    Private m_strLastJobOutcome As String
    Private m_strLastStepOutcome As String

    ''' <summary>
    ''' Names behind m_strDatabaseName; nothing removes repeats, so the same database can be counted
    ''' twice.
    ''' </summary>
    Private m_colDatabases As Collection

    ''' <summary>
    ''' Nothing means not loaded yet; History, Steps and Schedules create these on first read.
    ''' </summary>
    Private m_colJobHistory As SqlJobHistoryCollection
    Private m_colJobSteps As SqlJobStepCollection
    Private m_colJobSchedule As SqlJobScheduleCollection

#Region "Constructor"

    ''' <summary>
    ''' Copies each value as given and makes no server call, so the object reflects the job as the
    ''' caller last read it.
    ''' </summary>
    Public Sub New(ByRef objServer As SQLServerBASE, ByVal gidJobId As System.Guid, ByVal strName As String, ByVal bolEnabled As Boolean, ByVal strDescription As String, ByVal intStartStepId As Integer, ByVal strCategory As String, ByVal strOwner As String, ByVal dtmDateCreated As Date, ByVal dtmDateModified As Date, ByVal intLastRunDate As Integer, ByVal intLastRunTime As Integer, ByVal enuLastRunOutcome As SqlJobLastRunOutcomeEnum, ByVal intNextRunDate As Integer, ByVal intNextRunTime As Integer, ByVal enuCurrentExecutionStatus As SqlJobRunStatusEnum, ByVal intStepCount As Integer, ByVal intScheduleCount As Integer, ByVal strDatabaseName As String, ByVal strLastJobOutcome As String, ByVal strLastStepOutcome As String)
        Me.m_objServer = objServer
        Me.m_gidJobId = gidJobId
        Me.m_strName = strName
        Me.m_bolEnabled = bolEnabled
        Me.m_strDescription = strDescription
        Me.m_intStartStepId = intStartStepId
        Me.m_strCategory = strCategory
        Me.m_strOwner = strOwner
        Me.m_dtmDateCreated = dtmDateCreated
        Me.m_dtmDateModified = dtmDateModified
        Me.m_intLastRunDate = intLastRunDate
        Me.m_intLastRunTime = intLastRunTime
        Me.m_enuLastRunOutcome = enuLastRunOutcome
        Me.m_intNextRunDate = intNextRunDate
        Me.m_intNextRunTime = intNextRunTime
        Me.m_enuCurrentExecutionStatus = enuCurrentExecutionStatus
        Me.m_intStepCount = intStepCount
        Me.m_intScheduleCount = intScheduleCount
        ' The field is always Nothing here, so the collection is created and seeded with the given
        ' name, even an empty one, which AddStepDatabaseName later counts.
        If Me.m_colDatabases Is Nothing Then
            Me.m_colDatabases = New Collection
        End If
        Me.m_colDatabases.Add(strDatabaseName)
        Me.m_strDatabaseName = strDatabaseName
        Me.m_strLastJobOutcome = strLastJobOutcome
        Me.m_strLastStepOutcome = strLastStepOutcome
    End Sub

#End Region

#Region "Property: Server"

    ''' <summary>
    ''' Every server call in this class goes through this property rather than the field, so a
    ''' subclass override changes which server is used.
    ''' </summary>
    Protected Overridable ReadOnly Property Server() As SQLServerBASE
        Get
            Return Me.m_objServer
        End Get
    End Property

#End Region

#Region "Property Server.Name"

    Public ReadOnly Property ServerName() As String
        Get
            ' With no server this dereferences Nothing and throws; the setters check for that
            ' case, but this property does not.
            Return Me.[Server].Name
        End Get
    End Property

#End Region

#Region "Property: Id"

    Public ReadOnly Property Id() As Guid
        Get
            Return Me.m_gidJobId
        End Get
    End Property

#End Region

#Region "Property: Name"

    Public Property Name() As String
        Get
            Return Me.m_strName
        End Get
        Set(ByVal Value As String)
            ' The comparison only decides whether to contact the server; the field is assigned
            ' afterwards in every case, so with no server the change stays local.
            If Me.m_strName <> Value Then
                If Not Me.[Server] Is Nothing Then
                    Me.[Server].ValidateSecurity(PrivilegesBASE.PrivilegesEnum.ServerAdministrator, True)
                    ' Me.Name still returns the old name here, and sp_update_job uses it to find
                    ' the job, so the field must only be updated after this call. The new name is
                    ' trimmed and its quotes doubled for the SQL literal.
                    Me.[Server].Query.ExecuteNonQuery("EXEC msdb..sp_update_job @job_name = N'" + Me.Name.Replace("'", "''") + "', @new_name = N'" + Trim(Value).Replace("'", "''") + "'", 60, "", Nothing)
                    ' The brackets still show the old name, and Value appears untrimmed.
                    Me.[Server].Audit("Scheduled Operations", "Job property [Name] changed", "Job [" + Me.Name + "] Name changed to [" + Value.ToString + "]", "", Me.Name)
                End If
            End If
            Me.m_strName = Value
        End Set
    End Property

#End Region

#Region "Property: Enabled"

    Public Property Enabled() As Boolean
        Get
            Return Me.m_bolEnabled
        End Get
        Set(ByVal Value As Boolean)
            If Me.m_bolEnabled <> Value Then
                If Not Me.[Server] Is Nothing Then
                    Me.[Server].ValidateSecurity(PrivilegesBASE.PrivilegesEnum.ServerAdministrator, True)
                    ' BooleanToBit turns the flag into the numeric value written into the
                    ' statement.
                    Me.[Server].Query.ExecuteNonQuery("EXEC msdb..sp_update_job @job_name = N'" + Me.Name.Replace("'", "''") + "', @enabled = " + CStr(BooleanToBit(Value)), 60, "", Nothing)
                    Me.[Server].Audit("Scheduled Operations", "Job property [Enabled] changed", "Job [" + Me.Name + "] Enabled changed to [" + Value.ToString + "]", "", Me.Name)
                End If
            End If
            Me.m_bolEnabled = Value
        End Set
    End Property

#End Region

#Region "Property: Description"

    Public Property Description() As String
        Get
            Return Me.m_strDescription
        End Get
        Set(ByVal Value As String)
            If Me.m_strDescription <> Value Then
                If Not Me.[Server] Is Nothing Then
                    ' Description needs only ServerController, while the other setters ask for
                    ' ServerAdministrator.
                    Me.[Server].ValidateSecurity(PrivilegesBASE.PrivilegesEnum.ServerController, True)
                    Me.[Server].Query.ExecuteNonQuery("EXEC msdb..sp_update_job @job_name = N'" + Me.Name.Replace("'", "''") + "', @description = N'" + Trim(Value).Replace("'", "''") + "'", 60, "", Nothing)
                    Me.[Server].Audit("Scheduled Operations", "Job property [Description] changed", "Job [" + Me.Name + "] Description changed to [" + Value.ToString + "]", "", Me.Name)
                End If
            End If
            Me.m_strDescription = Value
        End Set
    End Property

#End Region

#Region "Property: StartStepId"

    Public Property StartStepId() As Integer
        Get
            Return Me.m_intStartStepId
        End Get
        Set(ByVal Value As Integer)
            If Me.m_intStartStepId <> Value Then
                If Not Me.[Server] Is Nothing Then
                    Me.[Server].ValidateSecurity(PrivilegesBASE.PrivilegesEnum.ServerAdministrator, True)
                    ' The integer is written into the statement as plain text, without quotes.
                    Me.[Server].Query.ExecuteNonQuery("EXEC msdb..sp_update_job @job_name = N'" + Me.Name.Replace("'", "''") + "', @start_step_id = " + Value.ToString, 60, "", Nothing)
                    Me.[Server].Audit("Scheduled Operations", "Job property [StartStepId] changed", "Job [" + Me.Name + "] StartStepId changed to [" + Value.ToString + "]", "", Me.Name)
                End If
            End If
            Me.m_intStartStepId = Value
        End Set
    End Property

#End Region

#Region "Property: Category"

    Public Property Category() As String
        Get
            Return Me.m_strCategory
        End Get
        Set(ByVal Value As String)
            If Me.m_strCategory <> Value Then
                If Not Me.[Server] Is Nothing Then
                    Me.[Server].ValidateSecurity(PrivilegesBASE.PrivilegesEnum.ServerAdministrator, True)
                    Me.[Server].Query.ExecuteNonQuery("EXEC msdb..sp_update_job @job_name = N'" + Me.Name.Replace("'", "''") + "', @category_name = N'" + Trim(Value).Replace("'", "''") + "'", 60, "", Nothing)
                    Me.[Server].Audit("Scheduled Operations", "Job property [Category] changed", "Job [" + Me.Name + "] Category changed to [" + Value.ToString + "]", "", Me.Name)
                End If
            End If
            Me.m_strCategory = Value
        End Set
    End Property

#End Region

#Region "Property: Owner"

    Public Property Owner() As String
        Get
            Return Me.m_strOwner
        End Get
        Set(ByVal Value As String)
            If Me.m_strOwner <> Value Then
                If Not Me.[Server] Is Nothing Then
                    Me.[Server].ValidateSecurity(PrivilegesBASE.PrivilegesEnum.ServerAdministrator, True)
                    ' Owner can only be changed here; UpdateJob does not send it.
                    Me.[Server].Query.ExecuteNonQuery("EXEC msdb..sp_update_job @job_name = N'" + Me.Name.Replace("'", "''") + "', @owner_login_name = N'" + Trim(Value).Replace("'", "''") + "'", 60, "", Nothing)
                    Me.[Server].Audit("Scheduled Operations", "Job property [Owner] changed", "Job [" + Me.Name + "] Owner changed to [" + Value.ToString + "]", "", Me.Name)
                End If
            End If
            Me.m_strOwner = Value
        End Set
    End Property

#End Region

#Region "Method: UpdateJob"

    ''' <summary>
    ''' Runs the privilege check, then the combined update, then the audit; when Server is Nothing
    ''' only the local fields change.
    ''' </summary>
    Public Sub UpdateJob(ByVal strNewJobName As String, ByVal bolEnabled As Boolean, ByVal strDescription As String, ByVal intStartStepId As Integer, ByVal strCategory As String)
        If Not Me.[Server] Is Nothing Then
            Me.[Server].ValidateSecurity(PrivilegesBASE.PrivilegesEnum.ServerAdministrator, True)
        End If

        Me.UpdateJobSecure(strNewJobName, bolEnabled, strDescription, intStartStepId, strCategory)

        If Not Me.[Server] Is Nothing Then
            ' Me.Name already holds strNewJobName, so this audit names the job by its new name,
            ' unlike the Name setter.
            Me.[Server].Audit("Scheduled Operations", "Job was updated", "Job [" + Me.Name + "] was updated", "", Me.Name)
        End If
    End Sub

#End Region

#Region "Method: UpdateJobSecure"

    ''' <summary>
    ''' Sends one sp_update_job with all five values instead of one call per property, and without
    ''' privilege check or audit.
    ''' </summary>
    Public Sub UpdateJobSecure(ByVal strNewJobName As String, ByVal bolEnabled As Boolean, ByVal strDescription As String, ByVal intStartStepId As Integer, ByVal strCategory As String)
        Dim strSQLText As String

        strSQLText = ""
        If Not Me.[Server] Is Nothing Then
            ' Compared through the properties, which still hold the old values. If any one
            ' differs, all five are sent: changing only Enabled from True to False still resends
            ' the current name, description, start step and category.
            If Me.Name <> strNewJobName Or _
                Me.Enabled <> bolEnabled Or _
                Me.Description <> strDescription Or _
                Me.StartStepId <> intStartStepId Or _
                Me.Category <> strCategory Then
                strSQLText = "EXEC msdb..sp_update_job " + _
                        "@job_name = N'" + Me.Name.Replace("'", "''") + "', " + vbNewLine + _
                        " @new_name = N'" + Trim(strNewJobName).Replace("'", "''") + "', " + vbNewLine + _
                        " @enabled = " + CStr(BooleanToBit(bolEnabled)) + ", " + vbNewLine + _
                        " @description = N'" + Trim(strDescription).Replace("'", "''") + "', " + vbNewLine + _
                        " @start_step_id = " + intStartStepId.ToString + ", " + vbNewLine + _
                        " @category_name = N'" + Trim(strCategory).Replace("'", "''") + "'"
                Me.[Server].Query.ExecuteNonQuery(strSQLText, 60, "", Nothing)
            End If
        End If

        ' Overwritten whether or not a statement ran or a server exists; if ExecuteNonQuery
        ' throws, these lines are skipped and the old values remain.
        Me.m_strName = strNewJobName
        Me.m_bolEnabled = bolEnabled
        Me.m_strDescription = strDescription
        Me.m_intStartStepId = intStartStepId
        Me.m_strCategory = strCategory
    End Sub

#End Region


#Region "Property: DateCreated"

    Public ReadOnly Property DateCreated() As Date
        Get
            Return Me.m_dtmDateCreated
        End Get
    End Property

#End Region

#Region "Property: DateModified"

    Public ReadOnly Property DateModified() As Date
        Get
            Return Me.m_dtmDateModified
        End Get
    End Property

#End Region

#Region "Property: LastRunDate"

    Public ReadOnly Property LastRunDate() As Integer
        Get
            Return Me.m_intLastRunDate
        End Get
    End Property

#End Region

#Region "Property: LastRunTime"

    Public ReadOnly Property LastRunTime() As Integer
        Get
            Return Me.m_intLastRunTime
        End Get
    End Property

#End Region

#Region "Property: LastRun"

    Public ReadOnly Property LastRun() As String
        Get
            ' Without a date the result is an empty string; time 0 is midnight.
            If LastRunDate > 0 And LastRunTime >= 0 Then
                ' The integers are passed as strings to the two Translate helpers, then formatted
                ' with the current culture's short date and short time patterns.
                Return TranslateIntegerDBToDate(CStr(LastRunDate)).ToShortDateString + " " + TranslateIntegerDBToTime(CStr(LastRunTime)).ToShortTimeString
            Else
                Return ""
            End If
        End Get
    End Property

#End Region

#Region "Property: LastRunOutcome"

    Public ReadOnly Property LastRunOutcome() As SqlJobLastRunOutcomeEnum
        Get
            Return Me.m_enuLastRunOutcome
        End Get
    End Property

#End Region

#Region "Property: NextRunDate"

    Public ReadOnly Property NextRunDate() As Integer
        Get
            Return Me.m_intNextRunDate
        End Get
    End Property

#End Region

#Region "Property: NextRunTime"

    Public ReadOnly Property NextRunTime() As Integer
        Get
            Return Me.m_intNextRunTime
        End Get
    End Property

#End Region

#Region "Property: NextRun"

    Public ReadOnly Property NextRun() As String
        Get
            ' Same rule as LastRun.
            If NextRunDate > 0 And NextRunTime >= 0 Then
                Return TranslateIntegerDBToDate(CStr(NextRunDate)).ToShortDateString + " " + TranslateIntegerDBToTime(CStr(NextRunTime)).ToShortTimeString
            Else
                Return ""
            End If
        End Get
    End Property

#End Region

#Region "Property: CurrentExecutionStatus"

    Public ReadOnly Property CurrentExecutionStatus() As SqlJobRunStatusEnum
        Get
            Return Me.m_enuCurrentExecutionStatus
        End Get
    End Property

#End Region

#Region "Property: CurrentlyRunning"

    Public ReadOnly Property CurrentlyRunning() As Boolean
        Get
            ' Only Executing, BetweenRetries and PerformingCompletionAction count as running;
            ' Idle, WaitingForThread, Suspended, NotIdleOrSuspended and Unknown all give False.
            Select Case CurrentExecutionStatus
                Case SqlJobRunStatusEnum.Executing, _
                    SqlJobRunStatusEnum.BetweenRetries, _
                    SqlJobRunStatusEnum.PerformingCompletionAction
                    Return True
                Case SqlJobRunStatusEnum.WaitingForThread, _
                    SqlJobRunStatusEnum.Idle
                    Return False
                Case Else
                    Return False
            End Select
        End Get
    End Property

#End Region

#Region "Property: HasSchedule"

    Public ReadOnly Property HasSchedule() As Boolean
        Get
            ' Uses the count given to the constructor, not the Schedules collection, so clearing
            ' or reloading schedules does not change it; HasSteps works the same way.
            Return Me.m_intScheduleCount > 0
        End Get
    End Property

#End Region

#Region "Property: HasSteps"

    Public ReadOnly Property HasSteps() As Boolean
        Get
            Return Me.m_intStepCount > 0
        End Get
    End Property

#End Region

#Region "Property: StepDatabasesName"

    ''' <summary>
    ''' Returns the cached text, or rebuilds it from the steps when it is empty. Two steps on master
    ''' and msdb give "[2] master;msdb". With no steps the result is "[0] ", which is not empty, so
    ''' later reads do not rebuild.
    ''' </summary>
    Public ReadOnly Property StepDatabasesName() As String
        Get
            If Me.m_strDatabaseName = "" Then
                Try
                    Dim objStep As SqlJobStep
                    Dim strStepDatabaseName As String
                    Dim intStepCount As Integer

                    strStepDatabaseName = ""
                    intStepCount = 0
                    ' Replaces the collection seeded by the constructor so its entries match the
                    ' step list.
                    Me.m_colDatabases = New Collection
                    ' Reading Steps loads the step collection from the server if it is not cached.
                    For Each objStep In Me.Steps
                        If strStepDatabaseName <> "" Then
                            strStepDatabaseName += ";"
                        End If
                        strStepDatabaseName += objStep.DatabaseName
                        intStepCount += 1
                        Me.m_colDatabases.Add(objStep.DatabaseName)
                    Next

                    Me.m_strDatabaseName = "[" + intStepCount.ToString + "] " + strStepDatabaseName
                Catch excError As Exception
                    ' Any failure resets the text to empty, so the next read tries again.
                    Me.m_strDatabaseName = ""
                End Try
            End If
            Return Me.m_strDatabaseName
        End Get
    End Property

#End Region

#Region "Method: AddStepDatabaseName"

    ''' <summary>
    ''' Appends one name and rebuilds the text from the whole collection with the count in front. A
    ''' seed of "master" plus "msdb" gives "[2] master;msdb". A seed of "" plus "msdb" gives "[2]
    ''' msdb", because a separator is only added once the text is non-empty. Afterwards
    ''' StepDatabasesName returns this text without reading Steps.
    ''' </summary>
    Public Sub AddStepDatabaseName(ByVal strDatabaseName As String)
        Dim strStepDatabase As String

        If Me.m_colDatabases Is Nothing Then
            Me.m_colDatabases = New Collection
        End If
        Me.m_colDatabases.Add(strDatabaseName)

        Me.m_strDatabaseName = ""
        For Each strStepDatabase In Me.m_colDatabases
            If Me.m_strDatabaseName <> "" Then
                Me.m_strDatabaseName += ";"
            End If
            Me.m_strDatabaseName += strStepDatabase
        Next

        Me.m_strDatabaseName = "[" + Me.m_colDatabases.Count.ToString + "] " + Me.m_strDatabaseName
    End Sub

#End Region

#Region "Property: LastJobOutcome"

    Public ReadOnly Property LastJobOutcome() As String
        Get
            ' If both parts are empty the result is just a line break.
            Return Me.m_strLastJobOutcome + vbNewLine + Me.m_strLastStepOutcome
        End Get
    End Property

#End Region

#Region "Method: ClearStepsCache"

    ''' <summary>
    ''' The next read of Steps builds a fresh collection from the server; the cached
    ''' StepDatabasesName text is kept.
    ''' </summary>
    Public Sub ClearStepsCache()
        Me.m_colJobSteps = Nothing
    End Sub

#End Region

#Region "Method: ClearScheduleCache"

    Public Sub ClearScheduleCache()
        Me.m_colJobSchedule = Nothing
    End Sub

#End Region

#Region "Property: History"

    ''' <summary>
    ''' Created on first read with this job and its server, then reused; unlike Steps and Schedules,
    ''' this class has no method that clears it.
    ''' </summary>
    Public ReadOnly Property History() As SqlJobHistoryCollection
        Get
            If Me.m_colJobHistory Is Nothing Then
                Me.m_colJobHistory = New SqlJobHistoryCollection(Me.[Server], Me)
            End If
            Return Me.m_colJobHistory
        End Get
    End Property

#End Region

#Region "Property: Steps"

    Public ReadOnly Property Steps() As SqlJobStepCollection
        Get
            If Me.m_colJobSteps Is Nothing Then
                Me.m_colJobSteps = New SqlJobStepCollection(Me.[Server], Me)
            End If
            Return Me.m_colJobSteps
        End Get
    End Property

#End Region

#Region "Property: Schedules"

    Public ReadOnly Property Schedules() As SqlJobScheduleCollection
        Get
            If Me.m_colJobSchedule Is Nothing Then
                Me.m_colJobSchedule = New SqlJobScheduleCollection(Me.[Server], Me)
            End If
            Return Me.m_colJobSchedule
        End Get
    End Property

#End Region

#Region "Method: DeleteJob"

    ''' <summary>
    ''' The argument is ignored; StartJob, StopJob, EnableJob and DisableJob follow the same
    ''' pattern.
    ''' </summary>
    Public Sub Delete(ByVal objParam As Object)
        Delete()
    End Sub

    ''' <summary>
    ''' There is no Nothing check on Server here, so a job without a server throws. The audit runs
    ''' only if the deletion did not throw, and uses the name the object still holds.
    ''' </summary>
    Public Sub Delete()
        Me.[Server].ValidateSecurity(PrivilegesBASE.PrivilegesEnum.ServerAdministrator, True)

        Me.DeleteSecure()

        Me.[Server].Audit("Scheduled Operations", "Job was deleted", "Job [" + Me.Name + "] was deleted", "", Me.Name)
    End Sub

#End Region

#Region "Method: DeleteJobSecure"

    ''' <summary>
    ''' Sends sp_delete_job directly, without privilege check or audit, and leaves this object's
    ''' fields unchanged.
    ''' </summary>
    Public Sub DeleteSecure()
        Me.[Server].Query.ExecuteNonQuery("EXEC msdb..sp_delete_job @job_name = N'" + Me.Name.Replace("'", "''") + "'", 60, "", Nothing)
    End Sub

#End Region

#Region "Method: StartJob"

    Public Sub StartJob(ByVal objParam As Object)
        StartJob()
    End Sub

    Public Sub StartJob()
        ' Starting and stopping need only ServerController, while deleting needs
        ' ServerAdministrator.
        Me.[Server].ValidateSecurity(PrivilegesBASE.PrivilegesEnum.ServerController, True)

        Me.StartJobSecure()

        Me.[Server].Audit("Scheduled Operations", "Job was started", "Job [" + Me.Name + "] was started", "", Me.Name)
    End Sub

#End Region

#Region "Method: StartJobSecure"

    Public Sub StartJobSecure()
        ' VerifyActivation runs first; if it throws, no statement is sent.
        Me.[Server].VerifyActivation()
        Me.[Server].Query.ExecuteNonQuery("EXEC msdb..sp_start_job @job_name = N'" + Me.Name.Replace("'", "''") + "'", 60, "", Nothing)
    End Sub

#End Region

#Region "Method: StopJob"

    Public Sub StopJob(ByVal objParam As Object)
        StopJob()
    End Sub

    Public Sub StopJob()
        Me.[Server].ValidateSecurity(PrivilegesBASE.PrivilegesEnum.ServerController, True)

        Me.StopJobSecure()

        Me.[Server].Audit("Scheduled Operations", "Job was stopped", "Job [" + Me.Name + "] was stopped", "", Me.Name)
    End Sub

#End Region

#Region "Method: StopJobSecure"

    Public Sub StopJobSecure()
        Me.[Server].VerifyActivation()
        Me.[Server].Query.ExecuteNonQuery("EXEC msdb..sp_stop_job @job_name = N'" + Me.Name.Replace("'", "''") + "'", 60, "", Nothing)
    End Sub

#End Region

#Region "Method: EnableJob"

    Public Sub EnableJob(ByVal objParam As Object)
        EnableJob()
    End Sub

    Public Sub EnableJob()
        ' Goes through the Enabled setter, so the server call and audit happen only when the flag
        ' actually changes.
        Me.Enabled = True
    End Sub

#End Region

#Region "Method: DisableJob"

    Public Sub DisableJob(ByVal objParam As Object)
        DisableJob()
    End Sub

    Public Sub DisableJob()
        Me.Enabled = False
    End Sub

#End Region

#Region "Enum: SqlJobRunStatusEnum"

    Public Enum SqlJobRunStatusEnum
        Unknown = -1
        NotIdleOrSuspended = 0 'The job is neither idle nor suspended.
        Executing = 1 'The job is executing.
        WaitingForThread = 2 'The job is waiting for a thread.
        BetweenRetries = 3 'The job is between retry attempts.
        Idle = 4 'The job is idle.
        Suspended = 5 'The job has been suspended.
        PerformingCompletionAction = 7 'The job is performing its completion actions.
    End Enum

#End Region

#Region "Enum: SqlJobLastRunOutcomeEnum"

    ''' <summary>
    ''' Only passed through by LastRunOutcome; nothing in this class branches on these values.
    ''' </summary>
    Public Enum SqlJobLastRunOutcomeEnum
        Failed = 0
        Succeeded = 1
        Retry = 2
        Cancelled = 3
        Unknown = 5
    End Enum

#End Region

End Class
