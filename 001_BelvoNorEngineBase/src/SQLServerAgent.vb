Imports System.Data.SqlClient
Imports System.Text.StringBuilder

'/*######################################################################### 
'###
'### Name:      SQLServerAgent
'### Purpose:   SQL Server job information class, contains 
'###            serverwide job or job management functions
'### Created:   2008.02.25
'###
'#########################################################################*/
Public Class SQLServerAgent

#Region " Class Members "

    ' Server reference member
    Private m_objServer As SQLServerBASE
    ' Service object private member
    Private m_objSqlServerAgentService As Service

#End Region

#Region " Class Constructor "

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' New: Create instance of SqlServerAgent object
    ''' </summary>
    ''' <param name="objServer">objServer: Server reference</param>
    ''' -----------------------------------------------------------------------------
    Public Sub New(ByRef objServer As SQLServerBASE)
        m_objServer = objServer
    End Sub

#End Region

#Region " Server "

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Server: Server class property
    ''' </summary>
    ''' <returns>SQLServerBASE object</returns>
    ''' -----------------------------------------------------------------------------
    Private ReadOnly Property Server() As SQLServerBASE
        Get
            Return m_objServer
        End Get
    End Property

#End Region

#Region " Service "

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Service: SqlServerAgent service object property
    ''' </summary>
    ''' <returns>Service object, managing SqlServerAgent service</returns>
    ''' -----------------------------------------------------------------------------
    Public ReadOnly Property Service() As Service
        Get
            ' Nothing here assigns m_objSqlServerAgentService, so each read while it is Nothing
            ' returns a new Service object. A default instance uses SQLSERVERAGENT, and a named
            ' instance uses SQLAGENT$ plus the upper-cased instance name. Keep this naming in step
            ' with ServiceName.
            If m_objSqlServerAgentService Is Nothing Then
                If Server.SQLInstanceName = "" Then
                    Return New Service(Server, "SQLSERVERAGENT")
                Else
                    Return New Service(Server, "SQLAGENT$" & Server.SQLInstanceName.ToUpper)
                End If
            Else
                Return m_objSqlServerAgentService
            End If
        End Get
    End Property

#Region " ServiceName "

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' ServiceName: SqlServerAgent service name
    ''' </summary>
    ''' <returns>String</returns>
    ''' -----------------------------------------------------------------------------
    Public ReadOnly Property ServiceName() As String
        Get
            ' Must give the same name that Service builds its object with.
            If Server.SQLInstanceName = "" Then
                Return "SQLSERVERAGENT"
            Else
                Return "SQLAGENT$" & Server.SQLInstanceName.ToUpper
            End If
        End Get
    End Property

#End Region

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Services: Services filtered collection indexer property
    ''' </summary>
    ''' <param name="bolFilterSqlRelated">bolFilterSqlRelated: Filter SQL related services</param>
    ''' <param name="strFilterStatus">strFilterStatus: Filter overall status (Any, Running, Stopped)</param>
    ''' <returns>ServiceCollection object</returns>
    ''' -----------------------------------------------------------------------------
    Default Public ReadOnly Property Services(ByVal bolFilterSqlRelated As Boolean, _
                                      ByVal strFilterStatus As String) As ServiceCollection
        Get
            ' A new filtered collection is built on every read.
            Return New ServiceCollection(Server, bolFilterSqlRelated, strFilterStatus)
        End Get
    End Property

#End Region

#Region " Jobs "

#Region " Is job running "

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' IsJobRunning: Checks if specified sql job currently running (executing)
    ''' </summary>
    ''' <param name="strJobName"></param>
    ''' <returns>Boolean</returns>
    ''' -----------------------------------------------------------------------------
    Public ReadOnly Property IsJobRunning(ByVal strJobName As String) As Boolean
        Get
            Dim bolReturn As Boolean = False
            Try
                ' Job names are quoted by doubling single quotes. Only the first returned row is
                ' examined. Any error, for example an unknown job or missing rights, is passed on
                ' to the caller, so False means the job was checked and is not running.
                For Each dtrJobStatus As DataRow In Server.Query.ExecuteDataSelect("EXEC msdb..sp_help_job @job_name = N'" & strJobName.Replace("'", "''") & "', @job_aspect = N'JOB'", 60, "", True, Nothing).Rows
                    ' current_execution_status 1 means executing. A null status counts as not
                    ' running.
                    If IgnoreNullInteger(dtrJobStatus("current_execution_status"), 0) = 1 Then
                        bolReturn = True
                    End If
                    Exit For
                Next
            Catch ex As Exception
                Throw
            End Try
            Return bolReturn
        End Get
    End Property

#End Region

#Region " Jobs "

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Jobs: SQl job collection object
    ''' </summary>
    ''' <returns>SqlJobCollection object</returns>
    ''' -----------------------------------------------------------------------------
    Public ReadOnly Property SqlJobs() As SqlJobCollection
        Get
            Return New SqlJobCollection(Server)
        End Get
    End Property

#End Region

#Region " Delete job "

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' DeleteJob: Deletes specified job
    ''' </summary>
    ''' <param name="strJobName">strJobName: job name</param>
    ''' -----------------------------------------------------------------------------
    Public Sub DeleteJob(ByVal strJobName As String)
        ' Validate Access
        Server.ValidateSecurity(PrivilegesBASE.PrivilegesEnum.ServerAdministrator, True)
        ' The ServerAdministrator check runs before the delete. DeleteJobSecure does no privilege
        ' check of its own.
        DeleteJobSecure(strJobName)
    End Sub

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' DeleteJobSecure: Deletes specified job
    ''' </summary>
    ''' <param name="strJobName">strJobName: job name</param>
    ''' -----------------------------------------------------------------------------
    Public Sub DeleteJobSecure(ByVal strJobName As String)
        ' Delete job
        Server.Query.ExecuteNonQuery("EXEC msdb..sp_delete_job @job_name = N'" & strJobName.Replace("'", "''") & "'", 60, "", Nothing)
        ' Audit 
        Server.Audit(AUDIT_CATEGORY_SCHEDULED_OPERATIONS, "Job was deleted", _
                     "Job [" & strJobName & "] step was deleted", "", "")
    End Sub

#End Region

#Region " IsJobExists "

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' IsJobExists: Returns true if specified job Exists
    ''' </summary>
    ''' <param name="strJobName">strJobName: Job name</param>
    ''' <returns>Boolean</returns>
    ''' -----------------------------------------------------------------------------
    Public ReadOnly Property IsJobExists(ByVal strJobName As String) As Boolean
        Get
            Try
                ' Attempt to execute sql code
                If CInt(Server.Query.ExecuteScalar("SELECT COUNT(*) FROM msdb..sysjobs WHERE [name] = N'" & Trim(strJobName).Replace("'", "''") & "'", 60, True, "", True, Nothing)) = 0 Then
                    Return False
                End If
                Return True
            Catch ex As Exception
                Throw
            End Try
        End Get
    End Property

#End Region

#Region " Job Collections "

#Region " Database related job collection "

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' SqlJobsDatabase: Returns collection of sql jobs related to specified database
    ''' </summary>
    ''' <param name="strDatabaseName">strDatabaseName: Database name</param>
    ''' <returns>SqlJobCollection object</returns>
    ''' -----------------------------------------------------------------------------
    Public ReadOnly Property SqlJobsDatabase(ByVal strDatabaseName As String) As SqlJobCollection
        Get
            ' A single name is wrapped in a one-item Collection, so both overloads go through the
            ' same SqlJobCollection constructor.
            Dim colTemp As Collection = New Collection
            colTemp.Add(strDatabaseName)
            Return New SqlJobCollection(Me.Server, colTemp)
        End Get
    End Property

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' SqlJobsDatabase: Returns collection of sql jobs related to specified database collection
    ''' </summary>
    ''' <param name="colDatabaseNames">colDatabaseNames: Database names collection</param>
    ''' <returns>SqlJobCollection object</returns>
    ''' -----------------------------------------------------------------------------
    Public ReadOnly Property SqlJobsDatabase(ByVal colDatabaseNames As Collection) As SqlJobCollection
        Get
            Return New SqlJobCollection(Me.Server, colDatabaseNames)
        End Get
    End Property

#End Region

#Region " Job Category Collection "

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' SqlJobCategories: Serverwide sql job categories collection
    ''' </summary>
    ''' <returns>SqlJobCategoryCollection object</returns>
    ''' -----------------------------------------------------------------------------
    Public ReadOnly Property SqlJobCategories() As SqlJobCategoryCollection
        Get
            Return New SqlJobCategoryCollection(Server)
        End Get
    End Property

#End Region

#End Region

#End Region

#Region " Process "

    Private ReadOnly Property ProcessFileName() As String
        Get
            ' Only SQL2000 and SQL2005 are mapped. Any other version throws, and that exception
            ' passes out of Process.
            Select Case Server.Version
                Case SqlVersionEnum.SQL2000
                    Return "sqlagent.exe"
                Case SqlVersionEnum.SQL2005
                    Return "SQLAGENT90.EXE"
                Case Else
                    Throw New Exception("Invalid SQL Version")
            End Select
        End Get
    End Property

    Public ReadOnly Property Process() As ProcessItem
        Get
            ' The first process whose file name matches is taken. When SQLPath is empty, no path
            ' check is made, so with several instances on one host the match may belong to another
            ' instance. Nothing comes back when no process matches.
            For Each objProcessItem As ProcessItem In Me.Server.Extended.ProcessList
                If objProcessItem.FileName = ProcessFileName Then
                    Dim strSqlPath As String = Server.SQLPath
                    If strSqlPath = "" Then
                        Return objProcessItem
                    ElseIf objProcessItem.FullPath.Contains(strSqlPath) Then
                        Return objProcessItem
                    End If
                End If
            Next
            Return Nothing
        End Get
    End Property

#End Region

End Class
