Imports BelvoNor.Engine.Base
Imports System.IO
Imports System.Reflection
Imports System.Threading
Imports Microsoft.Win32
Imports System.Text
Imports System.Text.RegularExpressions


Partial Public Class SQLServer
    Inherits SQLServerBASE

    Public Sub New(ByRef colServers As SQLServerCollection, _
                   ByVal strServerName As String, _
                   ByVal bolSqlAuthentication As Boolean, _
                   ByVal strUserName As String, _
                   ByVal strUserPassword As String, _
                   ByVal bolSqlManageServer As Boolean, _
                   ByVal bolThrowExceptionOnFailure As Boolean, _
                   ByVal bolUseOleDb As Boolean, _
                   ByVal bolAutoConnect As Boolean, _
                   ByVal bolAutoVerifyServerName As Boolean, _
                   ByVal strServerGroupName As String, _
                   ByRef objAD As ADirectory)
        MyBase.New(strServerName, bolSqlAuthentication, strUserName, strUserPassword, bolSqlManageServer, bolThrowExceptionOnFailure, bolUseOleDb, bolAutoConnect, bolAutoVerifyServerName, strServerGroupName)
        m_colServers = colServers
        m_objAD = objAD
    End Sub

    Private m_colServers As SQLServerCollection
    Private m_objAD As ADirectory
    Private m_objSqlManage As AlneTroSettings

#Region " Active Directory "
    'Property 
    Public ReadOnly Property AD() As ADirectory
        Get
            Return m_objAD
        End Get
    End Property

    'Method 
    Public Sub SetActiveDirectoryObject(ByRef objAD As ADirectory)
        m_objAD = objAD
    End Sub
#End Region

#Region " Servers "
    'Property 
    Public ReadOnly Property ServerCollection() As SQLServerCollection
        Get
            Return m_colServers
        End Get
    End Property

    ''' <summary>
    ''' Private object, redirect the object to a string
    ''' </summary>
    ''' <param name="objParam">Group name</param>
    Public Overloads Sub SetServerGroupName(ByVal objParam)
        SetServerGroupName(CStr(objParam))
    End Sub

    Public Overrides Sub SetServerGroupName(ByVal strNewServerGroupName As String)
        If Not SQLManage.IsSQLManageServer Then
            ValidateSecurity(PrivilegesBASE.PrivilegesEnum.GlobalSettingsManagement, True)
            'implement code for storing the group name in the repository only if necessary
            ServerCollection.SqlManageServer.Query.ExecuteNonQuery("UPDATE sqlmanage..ET_SERVERS SET server_group_name = N'" & Trim(strNewServerGroupName).Replace("'", "''") & "' WHERE server_name = N'" & Replace(Me.Name, "'", "''") & "'")
        End If
        MyBase.SetServerGroupName(strNewServerGroupName)
    End Sub
#End Region

#Region " Alerts "
    'Property 
    Public ReadOnly Property CurrentStatus() As CurrentStatusEnum
        Get
            Try
                Dim strSql As String = ""
                Dim enuServerSeverity As CurrentStatusEnum = CurrentStatusEnum.[Error]
                Dim enuDatabaseSeverity As CurrentStatusEnum = CurrentStatusEnum.[Error]
                strSql = "SELECT " & vbNewLine _
                       & "(SELECT TOP 1 ISNULL([severity], 0) FROM sqlmanage..ET_ALERTS WHERE current_status = 1 AND applies_to = 0 ORDER BY severity DESC) AS [server_severity], " & vbNewLine _
                       & "(SELECT TOP 1 ISNULL([severity], 0) FROM sqlmanage..ET_ALERTS WHERE current_status = 1 AND applies_to = 1 ORDER BY severity DESC) AS [database_severity]"
                For Each objDr As DataRow In Query.ExecuteDataSelect(strSql, 60).Rows
                    enuServerSeverity = CType(IgnoreNullInteger(objDr("server_severity"), 0), CurrentStatusEnum)
                    enuDatabaseSeverity = CType(IgnoreNullInteger(objDr("database_severity"), 0), CurrentStatusEnum)
                    Exit For
                Next
                Select Case enuServerSeverity
                    Case CurrentStatusEnum.Warning, CurrentStatusEnum.[Error], CurrentStatusEnum.[Error]
                        Return enuServerSeverity
                    Case Else
                        Select Case enuDatabaseSeverity
                            Case CurrentStatusEnum.Warning, CurrentStatusEnum.[Error]
                                Return CurrentStatusEnum.Warning
                            Case Else
                                Return CurrentStatusEnum.OK
                        End Select
                End Select
            Catch ex As Exception
                Return CurrentStatusEnum.[Error]
            End Try
        End Get
    End Property

    'Property 
    Public ReadOnly Property AlertStatusServer() As Alert.AlertSeverityEnum
        Get
            Try
                Select Case CInt(Query.ExecuteScalar("SELECT TOP 1 [severity] FROM sqlmanage..ET_ALERTS WHERE applies_to = 0 AND current_status = 1 ORDER BY severity DESC"))
                    Case 1
                        Return Alert.AlertSeverityEnum.SUCCEEDED
                    Case 2
                        Return Alert.AlertSeverityEnum.WARNING
                    Case 3
                        Return Alert.AlertSeverityEnum.ERROR
                    Case Else
                        Return Alert.AlertSeverityEnum.INFORMATION
                End Select
            Catch ex As Exception
                Return Alert.AlertSeverityEnum.INFORMATION
            End Try
        End Get
    End Property

    'Property 
    Public ReadOnly Property AlertStatusDatabases() As Alert.AlertSeverityEnum
        Get
            Select Case CInt(Query.ExecuteScalar("SELECT TOP 1 [severity] FROM sqlmanage..ET_ALERTS WHERE applies_to = 1 AND current_status = 1 ORDER BY [severity] DESC"))
                Case 1
                    Return Alert.AlertSeverityEnum.SUCCEEDED
                Case 2
                    Return Alert.AlertSeverityEnum.WARNING
                Case 3
                    Return Alert.AlertSeverityEnum.ERROR
                Case Else
                    Return Alert.AlertSeverityEnum.INFORMATION
            End Select
        End Get
    End Property

    'Method 
    Public Function GetFreeEvaluation() As String
        Try
            Dim strSql As String = ""
            Dim objActivation As SQLManageActivation
            Dim objResult As Object = Nothing
            Dim strMacAddress As String = ""
            'Grab first MAC address found
            If Not Extended.MacAddress Is Nothing Then strMacAddress = Extended.MacAddress(1).ToString
            'Get it from the registry
            objResult = RegistryGetValue("SOFTWARE\Microsoft\MSSQLServer\Client", SqlManageEncrypt(Name, ClientEvaluationEncryptionKey), RegistryHive.LocalMachine, False)
            If IsDBNull(objResult) Or objResult Is Nothing Or CStr(objResult) = "" Then
                strSql = "SET DATEFORMAT dmy " & _
                         "SELECT CAST(GETDATE() AS SMALLDATETIME)"
                objResult = Query.ExecuteScalar(strSql)
                RegistrySetValue("SOFTWARE\Microsoft\MSSQLServer\Client", SqlManageEncrypt(Name, ClientEvaluationEncryptionKey), SqlManageEncrypt(objResult.ToString, ClientEvaluationEncryptionKey), RegistryHive.LocalMachine, RegistryValueKind.String, False)
                objActivation = New SQLManageActivation(Name, strMacAddress, SQLManage.ServerDetails.CompanyName, SQLManageActivation.ActivationTypeEnum.EVALUATION, CInt(TranslateDateToInteger(CDate(objResult).AddDays(14))), CInt(SQLManageModulePro.Version.Replace(".", "")), True, True, True, True, SQLManageModulePro.AlneTroActivationEncryptionKey)
            Else
                objActivation = New SQLManageActivation(Name, strMacAddress, SQLManage.ServerDetails.CompanyName, SQLManageActivation.ActivationTypeEnum.EVALUATION, CInt(TranslateDateToInteger(CDate(SqlManageDecrypt(CStr(objResult), ClientEvaluationEncryptionKey)).AddDays(14))), CInt(SQLManageModulePro.Version.Replace(".", "")), True, True, True, True, SQLManageModulePro.AlneTroActivationEncryptionKey)
            End If
            Return objActivation.Key
        Catch ex As Exception
            Return ""
        End Try
    End Function

    'Indexer
    Default Public ReadOnly Property ActiveAlerts(ByVal bolAllAlerts As Boolean, ByVal strCategory As String, ByVal intLimit As Integer, ByVal intSeverity As Integer) As ActiveAlertCollection
        Get
            Return Me.ActiveAlerts(bolAllAlerts, "", strCategory, intLimit, intSeverity)
        End Get
    End Property

    'Indexer
    Default Public ReadOnly Property ActiveAlerts(ByVal bolAllAlerts As Boolean, ByVal strDatabaseName As String, ByVal strCategory As String, ByVal intLimit As Integer, ByVal intSeverity As Integer) As ActiveAlertCollection
        Get
            Return New ActiveAlertCollection(Me, strDatabaseName, bolAllAlerts, strCategory, intLimit, intSeverity)
        End Get
    End Property

    'Method 
    Public Overloads Sub DismissAlert(ByVal objParam)
        DismissAlert(CInt(objParam))
    End Sub

    'Method 
    Public Overloads Sub DismissAlert(ByVal intAlertId As Integer)
        '--- raise an exception if the user did not log in
        ValidateSecurity(PrivilegesBASE.PrivilegesEnum.NotificationController, True)
        Query.ExecuteNonQuery("SET NOCOUNT ON UPDATE sqlmanage..ET_ALERTS SET current_status = 2, end_date = GETDATE() WHERE [id] = " & intAlertId)
    End Sub
#End Region

#Region " Rules "
    'Property 
    Public ReadOnly Property HasMaintenanceRulesAttached() As Boolean
        Get
            Try
                Return (IgnoreNullInteger(ServerCollection.SqlManageServer.Query.ExecuteScalar("SELECT COUNT(*) FROM sqlmanage..ET_RULE_ATTACH WHERE server_name = N'" & Replace(Name, "'", "''") & "'"), 0) > 0)
            Catch ex As Exception
                Return False
            End Try
        End Get
    End Property

    'Property 
    Public ReadOnly Property MaintenanceRules(ByVal enuRuleCategory As MaintenanceRule.RuleCategoryEnum) As MaintenanceRuleCollection
        Get
            Return New MaintenanceRuleCollection(Me, enuRuleCategory)
        End Get
    End Property
#End Region

#Region " Settings "
    'Property 
    Public ReadOnly Property SmtpSettings() As SmtpSettings
        Get
            If SQLManage.IsSQLManageServer Then
                Return New SmtpSettings(Me, "ET_SMTP_SERVER_DEFAULT")
            Else
                Return New SmtpSettings(Me, "ET_SMTP_SERVER")
            End If
        End Get
    End Property

    'Property 
    Public ReadOnly Property SnmpSettings() As SnmpSettings
        Get
            If SQLManage.IsSQLManageServer Then
                Return New SnmpSettings(Me, "ET_SNMP_SERVER_DEFAULT")
            Else
                Return New SnmpSettings(Me, "ET_SNMP_SERVER")
            End If
        End Get
    End Property

    'Property 
    Public ReadOnly Property TsmSettings() As TsmSettings
        Get
            If SQLManage.IsSQLManageServer Then
                Return New TsmSettings(Me, "ET_TSM_DEFAULT")
            Else
                Return New TsmSettings(Me, "ET_TSM")
            End If
        End Get
    End Property

    'Method 
    Public Overloads Sub TsmConnectionTest(ByVal objParam)
        TsmConnectionTest(CType(objParam, TsmConnectionStructure))
    End Sub

    'Method 
    Public Overloads Sub TsmConnectionTest(ByVal stuTsmConnection As TsmConnectionStructure)
        TsmConnectionTest(stuTsmConnection.TsmNodeName, stuTsmConnection.TsmPassword, stuTsmConnection.TsmOptionFile)
    End Sub

    'Method 
    Public Overloads Sub TsmConnectionTest(ByVal strTsmNode As String, ByVal strTsmPassword As String, ByVal strTsmOptionFile As String)
        If strTsmNode = "" Then strTsmNode = NameForFiles
        Query.ExecuteNonQuery("EXEC master..xp_sqlm_tsm_connect '" & Replace(strTsmNode, "'", "''") & "', '" & Extended.EncryptKey(strTsmPassword) & "', '" & Replace(strTsmOptionFile, "'", "''") & "'")
    End Sub

    'Property 
    Public ReadOnly Property SmtpGroups() As SmtpGroupSettingsCollection
        Get
            If Not SQLManage.IsSQLManageServer Then
                Return New SmtpGroupSettingsCollection(Me, "ET_SMTP_RECIPIENTS")
            Else
                Return New SmtpGroupSettingsCollection(Me, "ET_SMTP_RECIPIENTS_DEFAULT")
            End If
        End Get
    End Property

    ''' <summary>
    ''' Gets the SMTP recipients for the server if used in SqlManage.Settings or Database list if used in server object
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks>Always gets the server level</remarks>
    Public ReadOnly Property SmtpRecipients() As SmtpRecipientSettingsCollection
        Get
            If Not SQLManage.IsSQLManageServer Then
                Return New SmtpRecipientSettingsCollection(Me, "ET_SMTP_RECIPIENTS", "")
            Else
                Return New SmtpRecipientSettingsCollection(Me, "ET_SMTP_RECIPIENTS_DEFAULT", "")
            End If
        End Get
    End Property

    'Property 
    Public ReadOnly Property FtpSettings() As FtpSettingsCollection
        Get
            If Not SQLManage.IsSQLManageServer Then
                Return New FtpSettingsCollection(Me, "ET_FTP")
            Else
                Return New FtpSettingsCollection(Me, "ET_FTP_DEFAULT")
            End If
        End Get
    End Property

    'Property 
    Public ReadOnly Property AdvancedSettings() As AdvancedSettings
        Get
            If Not SQLManage.IsSQLManageServer Then
                Return New AdvancedSettings(Me, "ET_SERVER_SETTINGS")
            Else
                Return New AdvancedSettings(Me, "ET_SERVER_SETTINGS_DEFAULT")
            End If
        End Get
    End Property

    'Method 
    Public Sub DeleteDatabaseJobs(ByVal strDatabaseName As String)
        For Each objJob As SqlJob In Me.Agent.SqlJobs
            If Microsoft.VisualBasic.Left(objJob.Name, ("SQLMNG_" & Me.Name & "_" & strDatabaseName).Length).ToUpper = ("SQLMNG_" & Me.Name & "_" & strDatabaseName).ToUpper Or Microsoft.VisualBasic.Left(objJob.Name, ("EZMENT_" & Me.Name & "_" & strDatabaseName).Length).ToUpper = ("EZMENT_" & Me.Name & "_" & strDatabaseName).ToUpper Then
                objJob.Delete()
            End If
        Next
    End Sub

    'Property 
    Public ReadOnly Property SQLManage() As AlneTroSettings
        Get
            If m_objSqlManage Is Nothing Then
                m_objSqlManage = New AlneTroSettings(Me, Me.m_bolSqlManageServer)
            End If
            Return m_objSqlManage
        End Get
    End Property

    'Method 
    Public Overrides Sub ExecuteResourceScript(ByVal strResourceFile As String, Optional ByVal intCommandTimeout As Integer = 300, Optional ByVal strDatabaseContext As String = "")
        Dim strSql As String = ""
        'We read the resource object
        strSql = ReadResourceFile(strResourceFile, "BelvoNor.Engine.Pro.")
        'Execute query
        Query.ExecuteNonQuery(strSql, intCommandTimeout, strDatabaseContext)
    End Sub

    'Method 
    Private Shared m_objReadResourceFileLock As New Object
    Public Shared Function ReadResourceFile(ByVal strResourceFile As String, Optional ByVal strNameSpace As String = "BelvoNor.Engine.Pro.") As String
        Dim strText As String
        SyncLock m_objReadResourceFileLock
            strResourceFile = strNameSpace & strResourceFile
            Dim result As System.IO.Stream = [Assembly].GetExecutingAssembly().GetManifestResourceStream(strResourceFile)
            Dim reader As StreamReader = New StreamReader(result)
            strText = reader.ReadToEnd()
            reader.Close()
            result.Close()
        End SyncLock
        Return strText
    End Function

#End Region

#Region " Alert Cfg "
    'Method 
    Public Sub RemoveAllDatabasesAlerts()
        '--- raise an exception if the user did not log in
        ValidateSecurity(PrivilegesBASE.PrivilegesEnum.NotificationController, True)
        Query.ExecuteNonQuery("SET NOCOUNT ON " & vbNewLine & _
                              "DELETE sqlmanage..ET_ALERTS_CFG WHERE applies_to = 1")
    End Sub

    'Method 
    Public Overloads Sub RemoveAllServerAlerts(ByVal objParam)
        RemoveAllServerAlerts()
    End Sub

    'Method 
    Public Overloads Sub RemoveAllServerAlerts()
        '--- raise an exception if the user did not log in
        ValidateSecurity(PrivilegesBASE.PrivilegesEnum.NotificationController, True)
        Query.ExecuteNonQuery("SET NOCOUNT ON " & vbNewLine & _
                              "DELETE sqlmanage..ET_ALERTS_CFG WHERE applies_to = 0")
    End Sub
#End Region

#Region " Backup "
    'Method 
    Public Overrides Sub DeleteBackupHistory(ByVal intMediaSetId As Integer)
        If Not SQLManage.Activation.Valid Then Throw New Exception("Activation error: " & SQLManage.Activation.Message)
        '--- raise an exception if the user did not log in
        ValidateSecurity(PrivilegesBASE.PrivilegesEnum.DatabaseAdministrator, True)
        MyBase.DeleteBackupHistory(intMediaSetId)
    End Sub

    Public Overloads Function RestoreCommand(ByVal strDatabaseName As String, _
                                             ByVal enuBackupType As DatabaseBASE.BackupTypeEnum, _
                                             ByVal strFileName As String, _
                                             ByVal bolKeepOpen As Boolean, _
                                             ByVal bolCompressed As Boolean, _
                                             ByVal strEncryptionKey As String, _
                                             ByVal intFile As Integer, _
                                             ByVal strNewDatabaseName As String, _
                                             ByVal strNewDatabaseDataLocation As String, _
                                             ByVal strNewDatabaseLogLocation As String, _
                                             ByVal dtmStopAt As DateTime, _
                                             ByVal bolShowProgress As Boolean) As String
        Dim strSql As String
        If Not SQLManage.Activation.Valid Then Throw New Exception("Activation error: " & SQLManage.Activation.Message)
        If intFile < 1 Then intFile = 1
        Dim strStopAt As String = ""
        If dtmStopAt <> #12:00:00 AM# Then
            strStopAt = DateTimeToDbDate(dtmStopAt)
        End If
        strSql = "EXEC sqlmanage..EP_VDI_RESTORE " & _
                 "@DATABASE_NAME = N'" & Replace(strDatabaseName, "'", "''") & "', " & _
                 "@BACKUP_TYPE = N'" & enuBackupType.ToString & "', " & _
                 "@FILENAME = N'" & Replace(strFileName, "'", "''") & "', " & _
                 "@KEEPOPEN = " & BooleanToBit(bolKeepOpen) & ", " & _
                 "@COMPRESSED = " & BooleanToBit(bolCompressed) & ", " & _
                 "@ENCRYPTION_KEY = " & EmptyToNull(strEncryptionKey) & ", " & _
                 "@FILE = " & intFile.ToString & ", " & _
                 "@NEW_DATABASE_NAME = " & EmptyToNull(strNewDatabaseName) & ", " & _
                 "@NEW_DATABASE_DATA_LOC = " & EmptyToNull(strNewDatabaseDataLocation) & ", " & _
                 "@NEW_DATABASE_LOG_LOC = " & EmptyToNull(strNewDatabaseLogLocation) & ", " & _
                 "@STOPAT = " & EmptyToNull(strStopAt) & ", " & _
                 "@SHOW_PROGRESS = " & BooleanToBit(bolShowProgress)
        Return strSql
    End Function
#End Region

#Region " Jobs "
    'Method 
    Public Sub VerifyExpiredBackupJob()
        Dim strJobName As String = "EZMENT_RemoveExpiredBackup"
        Dim strSql As String
        strSql = "" & vbNewLine & _
                 "IF NOT EXISTS (SELECT * FROM msdb..sysjobs WHERE [name] = N'" & strJobName & "') " & vbNewLine & _
                 "BEGIN " & vbNewLine & _
                 " DECLARE @STARTDATE NVARCHAR(80) " & vbNewLine & _
                 " SET @STARTDATE = CONVERT(NVARCHAR(80), GETDATE(), 112) " & vbNewLine & _
                 " EXEC [sqlmanage]..[EZME_CREATE_JOB] " & vbNewLine & _
                 "  @JOB_NAME = N'" & strJobName & "', " & vbNewLine & _
                 "  @JOB_DESC = N'AlneTro SQL Job. Job for removing the expired backup files and history from the SQL Server.', " & vbNewLine & _
                 "  @JOB_CATEGORY = N'AlneTro SQL - Maintenance', " & vbNewLine & _
                 "  @STEP_NAME = N'" & strJobName & "_Step', " & vbNewLine & _
                 "  @STEP_SUBSYSTEM = N'TSQL', " & vbNewLine & _
                 "  @STEP_COMMAND = N'EXEC [sqlmanage]..[EZME_EXPIRED_BACKUP] 1, 1', " & vbNewLine & _
                 "  @STEP_DATABASE = N'sqlmanage', " & vbNewLine & _
                 "  @ON_FAIL_COMMAND = N'', " & vbNewLine & _
                 "  @ON_FAIL_SUBSYSTEM = N'', " & vbNewLine & _
                 "  @ON_FAIL_DATABASE = N'', " & vbNewLine & _
                 "  @ON_SUCCESS_COMMAND = N'', " & vbNewLine & _
                 "  @ON_SUCCESS_SUBSYSTEM = N'', " & vbNewLine & _
                 "  @ON_SUCCESS_DATABASE = N'', " & vbNewLine & _
                 "  @SCHEDULE_ENABLED = 1, " & vbNewLine & _
                 "  @FREQ_TYPE = 4, " & vbNewLine & _
                 "  @FREQ_INTERVAL = 1, " & vbNewLine & _
                 "  @FREQ_SUBDAY_TYPE = 1, " & vbNewLine & _
                 "  @FREQ_SUBDAY_INTERVAL = 0, " & vbNewLine & _
                 "  @FREQ_RELATIVE_INTERVAL = 0, " & vbNewLine & _
                 "  @FREQ_RECURRENCE_FACTOR = 0, " & vbNewLine & _
                 "  @ACTIVE_START_DATE = @STARTDATE, " & vbNewLine & _
                 "  @ACTIVE_END_DATE = 99991231, " & vbNewLine & _
                 "  @ACTIVE_START_TIME = 10000, " & vbNewLine & _
                 "  @ACTIVE_END_TIME = 235959 " & vbNewLine & _
                 "END"
        Query.ExecuteNonQuery(strSql)
    End Sub

    'Method 
    Public Sub VerifyAlertActionJob()
        Dim strSql As String
        If SQLManage.IsSQLManageServer Then Throw New Exception("Alert action job is not available for the repository server")
        If IsEditionSqlExpress Then Exit Sub
        'Set the content to execute
        strSql = "EXEC sqlmanage..EZMPS_EXECUTE_ALERT_ACTIONS"
        Dim objJob As SqlJob = Nothing
        If Not Agent.IsJobExists("EZMENT_AlertManagerActions") Then
            Agent.SqlJobs.AddJobSecure("EZMENT_AlertManagerActions", True, "AlneTro SQL. Alert manager actions, this is a non scheduled job dedicated to execute actions requested by alerts.", "AlneTro SQL - Monitoring", "", 1)
            objJob = Agent.SqlJobs.Job("EZMENT_AlertManagerActions")
            objJob.Steps.AddStepSecure("EZMENT_AlertManagerActions_Step", SqlJobStep.StepSubSystemEnum.TSQL, strSql, SqlJobStep.OnStepActionEnum.QuitJobReportingSuccess, 0, SqlJobStep.OnStepActionEnum.QuitJobReportingFailure, 0, "sqlmanage", "", 3, 10, 0)
        Else
            'Update it if it exists
            objJob = Agent.SqlJobs.Job("EZMENT_AlertManagerActions")
            If objJob.Steps.Step("EZMENT_AlertManagerActions_Step") Is Nothing Then
                objJob.Steps.AddStepSecure("EZMENT_AlertManagerActions_Step", SqlJobStep.StepSubSystemEnum.TSQL, strSql, SqlJobStep.OnStepActionEnum.QuitJobReportingSuccess, 0, SqlJobStep.OnStepActionEnum.QuitJobReportingFailure, 0, "sqlmanage", "", 3, 10, 0)
            Else
                If Not objJob.Steps.Step("EZMENT_AlertManagerActions_Step").Command.Contains("EXEC sqlmanage..EZMPS_EXECUTE_ALERT_ACTIONS") Or objJob.Steps.Step("EZMENT_AlertManagerActions_Step").SubSystem <> SqlJobStep.StepSubSystemEnum.TSQL Or objJob.Steps.Step("EZMENT_AlertManagerActions_Step").DatabaseName <> "sqlmanage" Then
                    'Update only if it needs modification
                    objJob.Steps.Step("EZMENT_AlertManagerActions_Step").UpdateJobStepSecure("EZMENT_AlertManagerActions_Step", SqlJobStep.StepSubSystemEnum.TSQL, "sqlmanage", strSql, 0, SqlJobStep.OnStepActionEnum.QuitJobReportingSuccess, 0, SqlJobStep.OnStepActionEnum.QuitJobReportingFailure, 3, 10)
                End If
            End If
        End If
    End Sub

    'Method 
    Public Sub VerifyAlertManagerJob()
        Dim strSql As String
        If SQLManage.IsSQLManageServer Then Throw New Exception("Alert manager job is not available for the repository server")
        If IsEditionSqlExpress Then Exit Sub
        'Set the content to execute
        strSql = "WHILE 1 = 1 BEGIN EXEC sqlmanage..EZMPS_MONITOR_ALL_ALERTS END"
        Dim objJob As SqlJob = Nothing
        Dim bolDone As Boolean = False
        If Not Agent.IsJobExists("EZMENT_AlertManager") Then
            Agent.SqlJobs.AddJobSecure("EZMENT_AlertManager", True, "AlneTro SQL. Alert manager, this is a non scheduled job dedicated to loop while checking for active alerts.", "AlneTro SQL - Monitoring", "", 1)
            objJob = Agent.SqlJobs.Job("EZMENT_AlertManager")
            objJob.Steps.AddStepSecure("EZMENT_AlertManager_Step", SqlJobStep.StepSubSystemEnum.TSQL, strSql, SqlJobStep.OnStepActionEnum.QuitJobReportingSuccess, 0, SqlJobStep.OnStepActionEnum.QuitJobReportingFailure, 0, "sqlmanage", "", 3, 10, 0)
            'We add a schedule for starting the job upon SQL Agent start
            objJob.Schedules.AddScheduleSecure("EZMENT_AlertManager_SCHED", True, 64, 0, 0, 0, 0, 0, TranslateDateToInteger(Now()), 99991231, 0, 235959)
            bolDone = True
        Else
            'Update it if it exists
            objJob = Agent.SqlJobs.Job("EZMENT_AlertManager")
            If objJob.Steps.Step("EZMENT_AlertManager_Step") Is Nothing Then
                objJob.Steps.AddStepSecure("EZMENT_AlertManager_Step", SqlJobStep.StepSubSystemEnum.TSQL, strSql, SqlJobStep.OnStepActionEnum.QuitJobReportingSuccess, 0, SqlJobStep.OnStepActionEnum.QuitJobReportingFailure, 0, "sqlmanage", "", 3, 10, 0)
                bolDone = True
            Else
                If Not objJob.Steps.Step("EZMENT_AlertManager_Step").Command.Contains("EXEC sqlmanage..EZMPS_MONITOR_ALL_ALERTS") Or objJob.Steps.Step("EZMENT_AlertManager_Step").SubSystem <> SqlJobStep.StepSubSystemEnum.TSQL Or objJob.Steps.Step("EZMENT_AlertManager_Step").DatabaseName <> "sqlmanage" Then
                    'Update only if it needs modification
                    objJob.Steps.Step("EZMENT_AlertManager_Step").UpdateJobStepSecure("EZMENT_AlertManager_Step", SqlJobStep.StepSubSystemEnum.TSQL, "sqlmanage", strSql, 0, SqlJobStep.OnStepActionEnum.QuitJobReportingSuccess, 0, SqlJobStep.OnStepActionEnum.QuitJobReportingFailure, 3, 10)
                    bolDone = True
                End If
            End If
            If objJob.Schedules.Schedule("EZMENT_AlertManager_Sched") Is Nothing And objJob.Schedules.Schedule("EZMENT_AlertManager_SCHED") Is Nothing Then
                objJob.Schedules.AddScheduleSecure("EZMENT_AlertManager_Sched", True, 64, 0, 0, 0, 0, 0, TranslateDateToInteger(Now()), 99991231, 0, 235959)
                bolDone = True
            End If
        End If
        If bolDone Then
            'We stop then start the job to be sure that it is up to date with new definition
            Try
                If objJob.CurrentlyRunning Then objJob.StopJobSecure()
                System.Threading.Thread.Sleep(1000)
                Try
                    objJob.StartJobSecure()
                Catch ex As Exception
                End Try
            Catch ex As Exception
            End Try
        End If
    End Sub

    'Method 
    Public Overloads Sub VerifyAlertManagerJobRunning()
        If Not SQLManage.Activation.Valid Then Throw New Exception("Activation error: " & SQLManage.Activation.Message)
        If Not IsEditionSqlExpress Then
            Try
                Agent.SqlJobs.Job("EZMENT_AlertManager").StartJobSecure()
            Catch ex As Exception

            End Try
        End If
    End Sub

    Public Sub VerifyAlertManagerJobCheck()
        Dim strSql As String
        strSql = "DECLARE @JOB_NAME NVARCHAR(256) " & vbNewLine & _
                 "DECLARE @STEP_COMMAND NVARCHAR(1024) " & vbNewLine & _
                 "SET @JOB_NAME = N'EZMENT_AlertManagerCheck' " & vbNewLine & _
                 "SET @STEP_COMMAND = N'EXEC [sqlmanage]..[EZME_ALERT_MANAGER_CHECK]' " & vbNewLine & _
                 "IF (NOT EXISTS (SELECT * FROM msdb..sysjobs WHERE [name] = @JOB_NAME)) OR (ISNULL((SELECT TOP 1 [command] FROM msdb..sysjobsteps WHERE job_id = (SELECT TOP 1 [job_id] FROM msdb..sysjobs WHERE [name] = @JOB_NAME)), N'') != @STEP_COMMAND) " & vbNewLine & _
                 "BEGIN " & vbNewLine & _
                 " DECLARE @STARTDATE NVARCHAR(80) " & vbNewLine & _
                 " SET @STARTDATE = CONVERT(NVARCHAR(80), GETDATE(), 112) " & vbNewLine & _
                 " EXEC [sqlmanage]..[EZME_CREATE_JOB] " & vbNewLine & _
                 "  @JOB_NAME = @JOB_NAME, " & vbNewLine & _
                 "  @JOB_DESC = N'AlneTro SQL. Alert manager check, this job makes sure that the alert manager job exists and running.', " & vbNewLine & _
                 "  @JOB_CATEGORY = N'AlneTro SQL - Monitoring', " & vbNewLine & _
                 "  @STEP_NAME = N'EZMENT_AlertManagerCheck_Step', " & vbNewLine & _
                 "  @STEP_SUBSYSTEM = N'TSQL', " & vbNewLine & _
                 "  @STEP_COMMAND = @STEP_COMMAND, " & vbNewLine & _
                 "  @STEP_DATABASE = N'sqlmanage', " & vbNewLine & _
                 "  @ON_FAIL_COMMAND = N'', " & vbNewLine & _
                 "  @ON_FAIL_SUBSYSTEM = N'', " & vbNewLine & _
                 "  @ON_FAIL_DATABASE = N'', " & vbNewLine & _
                 "  @ON_SUCCESS_COMMAND = N'', " & vbNewLine & _
                 "  @ON_SUCCESS_SUBSYSTEM = N'', " & vbNewLine & _
                 "  @ON_SUCCESS_DATABASE = N'', " & vbNewLine & _
                 "  @SCHEDULE_ENABLED = 1, " & vbNewLine & _
                 "  @FREQ_TYPE = 4, " & vbNewLine & _
                 "  @FREQ_INTERVAL = 1, " & vbNewLine & _
                 "  @FREQ_SUBDAY_TYPE = 8, " & vbNewLine & _
                 "  @FREQ_SUBDAY_INTERVAL = 1, " & vbNewLine & _
                 "  @FREQ_RELATIVE_INTERVAL = 0, " & vbNewLine & _
                 "  @FREQ_RECURRENCE_FACTOR = 0, " & vbNewLine & _
                 "  @ACTIVE_START_DATE = @STARTDATE, " & vbNewLine & _
                 "  @ACTIVE_END_DATE = 99991231, " & vbNewLine & _
                 "  @ACTIVE_START_TIME = 10000, " & vbNewLine & _
                 "  @ACTIVE_END_TIME = 230000 " & vbNewLine & _
                 "END"
        Query.ExecuteNonQuery(strSql)
    End Sub

    'Method 
    Public Sub VerifyAlneTroJobNames()
        Dim strSql As String
        strSql = "SET NOCOUNT ON " & vbNewLine & _
                 "UPDATE " & vbNewLine & _
                 "msdb..sysjobs " & vbNewLine & _
                 "SET " & vbNewLine & _
                 "[name] = N'EZMENT_'+REPLACE(CAST(SERVERPROPERTY(N'ServerName') AS NVARCHAR(128)), N'\', N'$')+RIGHT([name], LEN([name]) - 7 - LEN(REPLACE(CAST(SERVERPROPERTY(N'ServerName') AS NVARCHAR(128)), N'\', N'$'))) " & vbNewLine & _
                 "WHERE " & vbNewLine & _
                 "( " & vbNewLine & _
                 "LEFT([name], 7 + LEN(REPLACE(CAST(SERVERPROPERTY(N'ServerName') AS NVARCHAR(128)), N'\', N'$'))) = N'EZMENT_'+REPLACE(CAST(SERVERPROPERTY(N'ServerName') AS NVARCHAR(128)), N'\', N'$') " & vbNewLine & _
                 "OR " & vbNewLine & _
                 "LEFT([name], 7 + LEN(REPLACE(CAST(SERVERPROPERTY(N'ServerName') AS NVARCHAR(128)), N'\', N'$'))) = N'SQLMNG_'+REPLACE(CAST(SERVERPROPERTY(N'ServerName') AS NVARCHAR(128)), N'\', N'$') " & vbNewLine & _
                 ") " & vbNewLine & _
                 "AND " & vbNewLine & _
                 "( " & vbNewLine & _
                 "LEFT([name], 7 + LEN(REPLACE(CAST(SERVERPROPERTY(N'ServerName') AS NVARCHAR(128)), N'\', N'$')) + 1) = N'EZMENT_'+REPLACE(CAST(SERVERPROPERTY(N'ServerName') AS NVARCHAR(128)), N'\', N'$')+N'_' " & vbNewLine & _
                 "OR " & vbNewLine & _
                 "LEFT([name], 7 + LEN(REPLACE(CAST(SERVERPROPERTY(N'ServerName') AS NVARCHAR(128)), N'\', N'$')) + 1) = N'SQLMNG_'+REPLACE(CAST(SERVERPROPERTY(N'ServerName') AS NVARCHAR(128)), N'\', N'$')+N'_' " & vbNewLine & _
                 ") " & vbNewLine & _
                 "AND " & vbNewLine & _
                 "SUBSTRING([name], 7 + LEN(REPLACE(CAST(SERVERPROPERTY(N'ServerName') AS NVARCHAR(128)), N'\', N'$')) + 2, 1) != N'_' "
        Query.ExecuteNonQuery(strSql)
    End Sub
#End Region

#Region " Status Active Alerts "
    'Property 
    Public ReadOnly Property StatusActiveAlerts() As ServerStatusActiveAlerts
        Get
            Return New ServerStatusActiveAlerts(Me, "")
        End Get
    End Property

    ''' <summary>
    ''' Represent the status of active alerts for a specific databases or not
    ''' </summary>
    Public Class ServerStatusActiveAlerts
        Private m_intStatusActiveErrors As Integer
        Private m_intStatusActiveWarnings As Integer
        Private m_intStatusActiveInfo As Integer
        Private m_objServer As SQLServer
        Private m_strDatabaseName As String

        'CONSTRUCTOR
        Public Sub New(ByRef objServer As SQLServer, Optional ByVal strDatabaseName As String = "")
            'We save the parameters
            m_objServer = objServer
            m_strDatabaseName = strDatabaseName
            'We load the values from SQL
            LoadValues()
        End Sub

        'Property 
        Private ReadOnly Property Server() As SQLServer
            Get
                Return m_objServer
            End Get
        End Property

        'Property 
        Private ReadOnly Property DatabaseName() As String
            Get
                Return m_strDatabaseName
            End Get
        End Property

        'Method 
        Private Sub LoadValues()
            Dim strSql As String = ""
            If DatabaseName = "" Then
                strSql = "SELECT " & vbNewLine & _
                         "(SELECT COUNT(*) FROM sqlmanage..ET_ALERTS WHERE current_status = 1 AND applies_to = 0 AND severity = 3) AS [errors], " & vbNewLine & _
                         "(SELECT COUNT(*) FROM sqlmanage..ET_ALERTS WHERE current_status = 1 AND applies_to = 0 AND severity = 2) AS [warnings], " & vbNewLine & _
                         "(SELECT COUNT(*) FROM sqlmanage..ET_ALERTS WHERE current_status = 1 AND applies_to = 0 AND (severity = 0 OR severity = 1)) AS [info]"
            Else
                strSql = "SELECT " & vbNewLine & _
                         "(SELECT COUNT(*) FROM sqlmanage..ET_ALERTS WHERE current_status = 1 AND applies_to = 1 AND applies_to_name = N'" & Replace(DatabaseName, "'", "''") & "' AND severity = 3) AS [errors], " & vbNewLine & _
                         "(SELECT COUNT(*) FROM sqlmanage..ET_ALERTS WHERE current_status = 1 AND applies_to = 1 AND applies_to_name = N'" & Replace(DatabaseName, "'", "''") & "' AND severity = 2) AS [warnings], " & vbNewLine & _
                         "(SELECT COUNT(*) FROM sqlmanage..ET_ALERTS WHERE current_status = 1 AND applies_to = 1 AND applies_to_name = N'" & Replace(DatabaseName, "'", "''") & "' AND (severity = 0 OR severity = 1)) AS [info]"
            End If
            For Each objDr As DataRow In Server.Query.ExecuteDataSelect(strSql, 60).Rows
                m_intStatusActiveErrors = IgnoreNullInteger(objDr("errors"), 0)
                m_intStatusActiveWarnings = IgnoreNullInteger(objDr("warnings"), 0)
                m_intStatusActiveInfo = IgnoreNullInteger(objDr("info"), 0)
                Exit For
            Next
        End Sub

        'Property 
        Public ReadOnly Property Errors() As Integer
            Get
                Return m_intStatusActiveErrors
            End Get
        End Property

        'Property 
        Public ReadOnly Property Warnings() As Integer
            Get
                Return m_intStatusActiveWarnings
            End Get
        End Property

        'Property 
        Public ReadOnly Property Info() As Integer
            Get
                Return m_intStatusActiveInfo
            End Get
        End Property
    End Class
#End Region

    '-------------------------------------------------------------------------------------------------------------------------------------------
    ' PUBLIC METHODS (sorted once) -------------------------------------------------------------------------------------------------------------
    '-------------------------------------------------------------------------------------------------------------------------------------------

#Region " Databases Method "
    Protected m_colDatabases As DatabaseCollection

    'READ
    Public Function DatabasesCached() As DatabaseCollection
        If m_colDatabases Is Nothing Then
            m_colDatabases = New DatabaseCollection(Me, False, False)
        Else
            m_colDatabases.VerifyCollection()
        End If
        Return m_colDatabases
    End Function

    'READ
    Public Function Databases() As DatabaseCollection
        Return New DatabaseCollection(Me, False, False)
    End Function

    'READ
    Public Function DatabasesWithAdvanced() As DatabaseCollection
        Return New DatabaseCollection(Me, True, False)
    End Function

    'READ
    Public Function DatabasesWithAdvancedWithAttach() As DatabaseCollection
        Return New DatabaseCollection(Me, True, True)
    End Function
#End Region

#Region " Sql Manage Stored Procedures "
    'Method 
    Public Overrides Sub RecreateSQLManageSPs()
        'validate security 
        ValidateSecurity(PrivilegesBASE.PrivilegesEnum.ServerAdministrator, True)
        'Drop and recreate all stored procedures 
        For Each objSP As StoredProcedure In SQLManage.Settings.SP
            If objSP.Exists Then
                objSP.Remove()
                objSP.Create()
            Else
                objSP.Create()
            End If
        Next
    End Sub
#End Region

#Region " rule attachments Method "
    'READ
    Public ReadOnly Property MaintenanceRulesAttachments() As RuleAttachmentCollection
        Get
            Return New RuleAttachmentCollection(Me)
        End Get
    End Property
#End Region

    '-------------------------------------------------------------------------------------------------------------------------------------------
    ' PUBLIC METHODS (sorted alphabetically) ---------------------------------------------------------------------------------------------------
    '-------------------------------------------------------------------------------------------------------------------------------------------

#Region " VerifyActivation "
    'Verify the product if licensed
    Public Overrides Sub VerifyActivation()
        If Not SQLManage.IsSQLManageServer Then
            If Not SQLManage.Activation.Valid Then Throw New Exception("Activation error: " & SQLManage.Activation.Message)
        End If
    End Sub
#End Region

#Region " BackupHeaderCommand "
    'Command 
    Public Overrides Function BackupHeaderCommand(ByVal strFileName As String, _
                                                  ByVal bolCompressed As Boolean, _
                                                  Optional ByVal strEncryptionKey As String = "", _
                                                  Optional ByVal intFile As Integer = 1) As String
        Return "EXEC sqlmanage..EP_VDI_RESTORE  " & _
               "@DATABASE_NAME = N'',  " & _
               "@BACKUP_TYPE = N'D',  " & _
               "@FILENAME = N'" & Replace(strFileName, "'", "''") & "',  " & _
               "@KEEPOPEN = 0,  " & _
               "@COMPRESSED = " & BooleanToBit(bolCompressed) & ",  " & _
               "@ENCRYPTION_KEY = " & EmptyToNull(strEncryptionKey) & ",  " & _
               "@FILE = " & intFile.ToString & ",  " & _
               "@NEW_DATABASE_NAME = NULL,  " & _
               "@NEW_DATABASE_DATA_LOC = NULL,  " & _
               "@NEW_DATABASE_LOG_LOC = NULL,  " & _
               "@STOPAT = NULL,  " & _
               "@SHOW_PROGRESS = 0,  " & _
               "@VERIFY_ONLY = 0,  " & _
               "@FILELIST_ONLY = 0,  " & _
               "@HEADER_ONLY = 1"
    End Function
#End Region

#Region " BackupFileListCommand "
    'Command 
    Public Overrides Function BackupFileListCommand(ByVal strFileName As String, _
                                                    ByVal bolCompressed As Boolean, _
                                                    Optional ByVal strEncryptionKey As String = "", _
                               Optional ByVal intFile As Integer = 1) As String
        Return "EXEC sqlmanage..EP_VDI_RESTORE  " & _
               "@DATABASE_NAME = N'',  " & _
               "@BACKUP_TYPE = N'D',  " & _
               "@FILENAME = N'" & Replace(strFileName, "'", "''") & "',  " & _
               "@KEEPOPEN = 0,  " & _
               "@COMPRESSED = " & BooleanToBit(bolCompressed) & ",  " & _
               "@ENCRYPTION_KEY = " & EmptyToNull(strEncryptionKey) & ",  " & _
               "@FILE = " & intFile.ToString & ",  " & _
               "@NEW_DATABASE_NAME = NULL,  " & _
               "@NEW_DATABASE_DATA_LOC = NULL,  " & _
               "@NEW_DATABASE_LOG_LOC = NULL,  " & _
               "@STOPAT = NULL,  " & _
               "@SHOW_PROGRESS = 0,  " & _
               "@VERIFY_ONLY = 0,  " & _
               "@FILELIST_ONLY = 1"
    End Function
#End Region

#Region " VerifyBackupFileCommand "
    'Command 
    Public Overrides Function VerifyBackupFileCommand(ByVal strFileName As String, _
                                                      ByVal bolCompressed As Boolean, _
                                                      Optional ByVal strEncryptionKey As String = "", _
                                                      Optional ByVal intFile As Integer = 1) As String
        Return "EXEC sqlmanage..EP_VDI_RESTORE  " & _
               "@DATABASE_NAME = N'',  " & _
               "@BACKUP_TYPE = N'D',  " & _
               "@FILENAME = N'" & Replace(strFileName, "'", "''") & "',  " & _
               "@KEEPOPEN = 0,  " & _
               "@COMPRESSED = " & BooleanToBit(bolCompressed) & ",  " & _
               "@ENCRYPTION_KEY = " & EmptyToNull(strEncryptionKey) & ",  " & _
               "@FILE = " & intFile.ToString & ",  " & _
               "@NEW_DATABASE_NAME = NULL,  " & _
               "@NEW_DATABASE_DATA_LOC = NULL,  " & _
               "@NEW_DATABASE_LOG_LOC = NULL,  " & _
               "@STOPAT = NULL,  " & _
               "@SHOW_PROGRESS = 1,  " & _
               "@VERIFY_ONLY = 1,  " & _
               "@FILELIST_ONLY = 0"
    End Function
#End Region

#Region " Server Summary "
    'Property 
    Public Shadows ReadOnly Property ServerSummary() As SQLServerSummary
        Get
            Return New SQLServerSummary(Me)
        End Get
    End Property
#End Region

#Region " Drp "
    'Method 
    Public Overloads Sub RemoveOldDrpTables(ByVal state As Object)
        RemoveOldDrpTables()
    End Sub

    'Method 
    Public Overloads Sub RemoveOldDrpTables()
        Try
            Query.ExecuteNonQuery("IF EXISTS (SELECT * FROM sqlmanage..sysobjects WHERE [name] = N'EZMPS_DRP_SOURCE' AND [xtype] = N'U') DROP TABLE sqlmanage..EZMPS_DRP_SOURCE")
        Catch ex As Exception
        End Try
    End Sub

    'Method 
    Public Overloads Sub RemoveOldDrpProcedures(ByVal state As Object)
        RemoveOldDrpProcedures()
    End Sub

    'Method 
    Public Overloads Sub RemoveOldDrpProcedures()
        Try
            Query.ExecuteNonQuery("USE [sqlmanage] IF EXISTS (SELECT * FROM sqlmanage..sysobjects WHERE [name] = N'EZMPS_DRP_SOURCE' AND [xtype] = N'P') DROP PROCEDURE [EZMPS_DRP_SOURCE]")
        Catch ex As Exception
        End Try
    End Sub
#End Region

    'Property 
    Private m_objServerCache As SQLServerCache
    Public ReadOnly Property Cache() As SQLServerCache
        Get
            If m_objServerCache Is Nothing Then
                m_objServerCache = New SQLServerCache(Me)
            End If
            Return m_objServerCache
        End Get
    End Property

    'Method 
    Public Sub CreateNewDatabase(ByVal strNewDatabaseName As String, _
                                 ByVal strDataFilesLocation As String, _
                                 ByVal strLogFilesLocation As String)
        ValidateSecurity(PrivilegesBASE.PrivilegesEnum.ServerAdministrator, True)
        If Databases().ContainsKey(strNewDatabaseName) Then Throw New Exception("Database '" & strNewDatabaseName & "' already exists on the server")
        'verify directory
        Extended.VerifyDirectory(strDataFilesLocation)
        Extended.VerifyDirectory(strLogFilesLocation)
        Dim strSQL As String = ""
        strSQL = "CREATE DATABASE [" & Replace(strNewDatabaseName, "]", "]]") & "] " & vbCr & _
                 "ON " & vbCr & _
                 "(NAME = N'" & Replace(strNewDatabaseName, "'", "''") & "_data', " & vbCr & _
                 "FILENAME = N'" & Replace(strDataFilesLocation & strNewDatabaseName, "'", "''") & ".mdf') " & vbCr & _
                 "LOG ON " & vbCr & _
                 "(NAME = N'" & Replace(strNewDatabaseName, "'", "''") & "_log', " & vbCr & _
                 "FILENAME = N'" & Replace(strLogFilesLocation & strNewDatabaseName, "'", "''") & ".ldf')"
        Query.ExecuteNonQuery(strSQL, 180)
    End Sub

    'Method 
    Public Sub AttachDatabase(ByVal strAttachedDatabaseName As String, _
                              ByVal strDataFileName As String)
        ValidateSecurity(PrivilegesBASE.PrivilegesEnum.ServerAdministrator, True)
        If Databases().ContainsKey(strAttachedDatabaseName) Then Throw New Exception("Database '" & strAttachedDatabaseName & "' already exists on the server")
        Dim strSql As String = ""
        strSql = "EXEC master..sp_attach_single_file_db @dbname = N'" & Replace(strAttachedDatabaseName, "'", "''") & "', @physname = N'" & Replace(strDataFileName, "'", "''") & "'"
        Query.ExecuteNonQuery(strSql, 300)
    End Sub

    'Method 
    Public Sub AttachDatabase(ByVal strDatabaseName As String, ByVal colDatabaseFiles As Collection)
        If Databases().ContainsKey(strDatabaseName) Then Throw New Exception("Database '" & strDatabaseName & "' already exists on the server")
        Dim strSql As String = ""
        strSql = "EXEC master..sp_attach_db N'" & Replace(Trim(strDatabaseName), "'", "''") & "'"
        For Each strPath As String In colDatabaseFiles
            strSql &= vbNewLine & _
                      " ,N'" & Replace(Trim(strPath), "'", "''") & "'"
        Next
        Query.ExecuteNonQuery(strSql, 180)
    End Sub

    'Method 
    Public Sub NewEmptyDatabase(ByVal strNewDatabaseName As String, _
                                ByVal strDataLocation As String, _
                                ByVal strLogLocation As String, _
                                Optional ByVal strInitDataSize As String = "", _
                                Optional ByVal strInitLogSize As String = "", _
                                Optional ByVal strMaxDataSize As String = "", _
                                Optional ByVal strMaxLogSize As String = "", _
                                Optional ByVal strDataFileGrowth As String = "", _
                                Optional ByVal strLogFileGrowth As String = "", _
                                Optional ByVal strCollation As String = "")
        ValidateSecurity(PrivilegesBASE.PrivilegesEnum.ServerAdministrator, True)
        If Databases().ContainsKey(strNewDatabaseName) Then Throw New Exception("Database " & strNewDatabaseName & " already exist on the server")
        'verify directory
        Extended.VerifyDirectory(strDataLocation)
        Extended.VerifyDirectory(strLogLocation)
        If strDataLocation.Substring(strDataLocation.Length - 1, 1) <> "\" And strDataLocation.Substring(strDataLocation.Length - 1, 1) <> "\" Then
            strDataLocation &= "\"
        End If
        If strLogLocation.Substring(strLogLocation.Length - 1, 1) <> "\" And strLogLocation.Substring(strLogLocation.Length - 1, 1) <> "\" Then
            strLogLocation &= "\"
        End If
        Dim strSql As String = ""
        strSql = "CREATE DATABASE [" & Replace(Trim(strNewDatabaseName), "]", "]]") & "] " & vbNewLine
        strSql &= "ON " & vbNewLine
        strSql &= "(NAME = N'" & Replace(Trim(strNewDatabaseName), "'", "''") & "_data' " & vbNewLine
        strSql &= ", FILENAME = N'" & Replace(strDataLocation & Trim(strNewDatabaseName), "'", "''") & ".mdf' " & vbNewLine
        If strInitDataSize <> "" Then
            strSql &= ", SIZE = " & DatabaseFileSizeOption(strInitDataSize) & vbNewLine
        End If
        If strMaxDataSize <> "" Then
            strSql &= ", MAXSIZE = " & DatabaseFileSizeOption(strMaxDataSize) & vbNewLine
        End If
        If strDataFileGrowth <> "" Then
            strSql &= ", FILEGROWTH = " & DatabaseFileSizeOption(strDataFileGrowth) & vbNewLine
        End If
        strSql &= ")" & vbNewLine
        strSql &= "LOG ON " & vbNewLine
        strSql &= "(NAME = N'" & Replace(Trim(strNewDatabaseName), "'", "''") & "_log' " & vbNewLine
        strSql &= ", FILENAME = N'" & Replace(strLogLocation & Trim(strNewDatabaseName), "'", "''") & ".ldf' " & vbNewLine
        If strInitLogSize <> "" Then
            strSql &= ", SIZE = " & DatabaseFileSizeOption(strInitLogSize) & vbNewLine
        End If
        If strMaxLogSize <> "" Then
            strSql &= ", MAXSIZE = " & DatabaseFileSizeOption(strMaxLogSize) & vbNewLine
        End If
        If strLogFileGrowth <> "" Then
            strSql &= ", FILEGROWTH = " & DatabaseFileSizeOption(strLogFileGrowth) & vbNewLine
        End If
        strSql &= ")" & vbNewLine
        If strCollation <> "" Then
            If Not Regex.IsMatch(strCollation, "^\s*[A-Za-z0-9_]+\s*$") Then Throw New ArgumentException("Invalid collation name: " & strCollation)
            strSql &= "COLLATE " & strCollation
        End If
        Query.ExecuteNonQuery(strSql, 180)
    End Sub

    Private Shared Function DatabaseFileSizeOption(ByVal strValue As String) As String
        If Not Regex.IsMatch(strValue, "^\s*(\d+(\.\d+)?\s*(KB|MB|GB|TB|%)?|UNLIMITED)\s*$", RegexOptions.IgnoreCase) Then
            Throw New ArgumentException("Invalid database file size: " & strValue)
        End If
        Return strValue
    End Function

    'Method 
    Public Overloads Sub CreatePropertiesBackupFile(ByVal objState As Object)
        CreatePropertiesBackupFile()
    End Sub

    'Method 
    Public Overloads Sub CreatePropertiesBackupFile()
        Try
            If Not File.Exists(My.Application.Info.DirectoryPath & "\" & NameForFiles & "_PropertiesBackup.sql") Then
                Dim objStreamReader As New StreamWriter(My.Application.Info.DirectoryPath & "\" & NameForFiles & "_PropertiesBackup.sql", False, System.Text.Encoding.UTF8)
                objStreamReader.WriteLine("--This properties backup file was generated on " & Now.ToString)
                For Each objDb As Database In Databases.Values
                    Try
                        If objDb.Name.ToLower <> "master" And objDb.Name.ToLower <> "msdb" And objDb.Name.ToLower <> "tempdb" Then
                            Dim strDbNameSql As String = Replace(objDb.Name, "'", "''")
                            objStreamReader.WriteLine("ALTER DATABASE [" & objDb.Name & "] SET " & Query.ExecuteScalar("SELECT ISNULL(CAST(DATABASEPROPERTYEX(N'" & strDbNameSql & "', N'Status') AS NVARCHAR(128)), N'ONLINE')").ToString)
                            objStreamReader.WriteLine("ALTER DATABASE [" & objDb.Name & "] SET " & Query.ExecuteScalar("SELECT ISNULL(CAST(DATABASEPROPERTYEX(N'" & strDbNameSql & "', N'Updateability') AS NVARCHAR(128)), N'READ_WRITE')").ToString)
                            objStreamReader.WriteLine("ALTER DATABASE [" & objDb.Name & "] SET RECOVERY " & Query.ExecuteScalar("SELECT ISNULL(CAST(DATABASEPROPERTYEX(N'" & strDbNameSql & "', N'Recovery') AS NVARCHAR(128)), N'FULL')").ToString)
                            objStreamReader.WriteLine("ALTER DATABASE [" & objDb.Name & "] SET " & Query.ExecuteScalar("SELECT ISNULL(CAST(DATABASEPROPERTYEX(N'" & strDbNameSql & "', N'UserAccess') AS NVARCHAR(128)), N'MULTI_USER')").ToString)
                            objStreamReader.WriteLine("ALTER DATABASE [" & objDb.Name & "] SET CURSOR_CLOSE_ON_COMMIT " & Query.ExecuteScalar("SELECT CASE ISNULL(CAST(DATABASEPROPERTYEX(N'" & strDbNameSql & "', N'IsCloseCursorsOnCommitEnabled') AS NVARCHAR(128)), N'0') WHEN N'0' THEN N'OFF' WHEN N'1' THEN N'ON' ELSE N'ON' END").ToString)
                            objStreamReader.WriteLine("ALTER DATABASE [" & objDb.Name & "] SET CURSOR_DEFAULT " & Query.ExecuteScalar("SELECT CASE ISNULL(CAST(DATABASEPROPERTYEX(N'" & strDbNameSql & "', N'IsLocalCursorsDefault') AS NVARCHAR(128)), N'1') WHEN N'0' THEN N'LOCAL' WHEN N'1' THEN N'GLOBAL' ELSE N'LOCAL' END").ToString)
                            objStreamReader.WriteLine("ALTER DATABASE [" & objDb.Name & "] SET AUTO_CLOSE " & Query.ExecuteScalar("SELECT CASE ISNULL(CAST(DATABASEPROPERTYEX(N'" & strDbNameSql & "', N'IsAutoClose') AS NVARCHAR(128)), N'0') WHEN N'0' THEN N'OFF' WHEN N'1' THEN N'ON' ELSE N'OFF' END").ToString)
                            objStreamReader.WriteLine("ALTER DATABASE [" & objDb.Name & "] SET AUTO_CREATE_STATISTICS " & Query.ExecuteScalar("SELECT CASE ISNULL(CAST(DATABASEPROPERTYEX(N'" & strDbNameSql & "', N'IsAutoCreateStatistics') AS NVARCHAR(128)), N'0') WHEN N'0' THEN N'OFF' WHEN N'1' THEN N'ON' ELSE N'ON' END").ToString)
                            objStreamReader.WriteLine("ALTER DATABASE [" & objDb.Name & "] SET AUTO_SHRINK " & Query.ExecuteScalar("SELECT CASE ISNULL(CAST(DATABASEPROPERTYEX(N'" & strDbNameSql & "', N'IsAutoShrink') AS NVARCHAR(128)), N'0') WHEN N'0' THEN N'OFF' WHEN N'1' THEN N'ON' ELSE N'OFF' END").ToString)
                            objStreamReader.WriteLine("ALTER DATABASE [" & objDb.Name & "] SET AUTO_UPDATE_STATISTICS " & Query.ExecuteScalar("SELECT CASE ISNULL(CAST(DATABASEPROPERTYEX(N'" & strDbNameSql & "', N'IsAutoUpdateStatistics') AS NVARCHAR(128)), N'0') WHEN N'0' THEN N'OFF' WHEN N'1' THEN N'ON' ELSE N'ON' END").ToString)
                            objStreamReader.WriteLine("ALTER DATABASE [" & objDb.Name & "] SET ANSI_NULL_DEFAULT " & Query.ExecuteScalar("SELECT CASE ISNULL(CAST(DATABASEPROPERTYEX(N'" & strDbNameSql & "', N'IsAnsiNullDefault') AS NVARCHAR(128)), N'0') WHEN N'0' THEN N'OFF' WHEN N'1' THEN N'ON' ELSE N'OFF' END").ToString)
                            objStreamReader.WriteLine("ALTER DATABASE [" & objDb.Name & "] SET ANSI_NULLS " & Query.ExecuteScalar("SELECT CASE ISNULL(CAST(DATABASEPROPERTYEX(N'" & strDbNameSql & "', N'IsAnsiNullsEnabled') AS NVARCHAR(128)), N'0') WHEN N'0' THEN N'OFF' WHEN N'1' THEN N'ON' ELSE N'OFF' END").ToString)
                            objStreamReader.WriteLine("ALTER DATABASE [" & objDb.Name & "] SET ANSI_PADDING " & Query.ExecuteScalar("SELECT CASE ISNULL(CAST(DATABASEPROPERTYEX(N'" & strDbNameSql & "', N'IsAnsiPaddingEnabled') AS NVARCHAR(128)), N'0') WHEN N'0' THEN N'OFF' WHEN N'1' THEN N'ON' ELSE N'OFF' END").ToString)
                            objStreamReader.WriteLine("ALTER DATABASE [" & objDb.Name & "] SET ANSI_WARNINGS " & Query.ExecuteScalar("SELECT CASE ISNULL(CAST(DATABASEPROPERTYEX(N'" & strDbNameSql & "', N'IsAnsiWarningsEnabled') AS NVARCHAR(128)), N'0') WHEN N'0' THEN N'OFF' WHEN N'1' THEN N'ON' ELSE N'OFF' END").ToString)
                            objStreamReader.WriteLine("ALTER DATABASE [" & objDb.Name & "] SET ARITHABORT " & Query.ExecuteScalar("SELECT CASE ISNULL(CAST(DATABASEPROPERTYEX(N'" & strDbNameSql & "', N'IsArithmeticAbortEnabled') AS NVARCHAR(128)), N'0') WHEN N'0' THEN N'OFF' WHEN N'1' THEN N'ON' ELSE N'OFF' END").ToString)
                            objStreamReader.WriteLine("ALTER DATABASE [" & objDb.Name & "] SET CONCAT_NULL_YIELDS_NULL " & Query.ExecuteScalar("SELECT CASE ISNULL(CAST(DATABASEPROPERTYEX(N'" & strDbNameSql & "', N'IsNullConcat') AS NVARCHAR(128)), N'0') WHEN N'0' THEN N'OFF' WHEN N'1' THEN N'ON' ELSE N'OFF' END").ToString)
                            objStreamReader.WriteLine("ALTER DATABASE [" & objDb.Name & "] SET QUOTED_IDENTIFIER " & Query.ExecuteScalar("SELECT CASE ISNULL(CAST(DATABASEPROPERTYEX(N'" & strDbNameSql & "', N'IsQuotedIdentifiersEnabled') AS NVARCHAR(128)), N'0') WHEN N'0' THEN N'OFF' WHEN N'1' THEN N'ON' ELSE N'OFF' END").ToString)
                            objStreamReader.WriteLine("ALTER DATABASE [" & objDb.Name & "] SET NUMERIC_ROUNDABORT " & Query.ExecuteScalar("SELECT CASE ISNULL(CAST(DATABASEPROPERTYEX(N'" & strDbNameSql & "', N'IsNumericRoundAbortEnabled') AS NVARCHAR(128)), N'0') WHEN N'0' THEN N'OFF' WHEN N'1' THEN N'ON' ELSE N'OFF' END").ToString)
                            objStreamReader.WriteLine("ALTER DATABASE [" & objDb.Name & "] SET RECURSIVE_TRIGGERS " & Query.ExecuteScalar("SELECT CASE ISNULL(CAST(DATABASEPROPERTYEX(N'" & strDbNameSql & "', N'IsRecursiveTriggersEnabled') AS NVARCHAR(128)), N'0') WHEN N'0' THEN N'OFF' WHEN N'1' THEN N'ON' ELSE N'OFF' END").ToString)
                            objStreamReader.WriteLine("ALTER DATABASE [" & objDb.Name & "] SET TORN_PAGE_DETECTION " & Query.ExecuteScalar("SELECT CASE ISNULL(CAST(DATABASEPROPERTYEX(N'" & strDbNameSql & "', N'IsTornPageDetectionEnabled') AS NVARCHAR(128)), N'0') WHEN N'0' THEN N'OFF' WHEN N'1' THEN N'ON' ELSE N'OFF' END").ToString)
                        End If
                    Catch ex As Exception

                    End Try
                Next
                objStreamReader.Close()
            End If
        Catch ex As Exception

        End Try
    End Sub

    '-------------------------------------------------------------------------------------------------------------------------------------------
    ' PRIVATE METHODS  -------------------------------------------------------------------------------------------------------------------------
    '-------------------------------------------------------------------------------------------------------------------------------------------
#Region " ValidateSecurity "
    ''' <summary>
    ''' Override ValidateSecurity to work with central repository
    ''' </summary>
    ''' <param name="enuPrivilegeQuery"></param>
    ''' <param name="bolThrowExceptionOnFailure"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides Function ValidateSecurity(ByVal enuPrivilegeQuery As PrivilegesBASE.PrivilegesEnum, ByVal bolThrowExceptionOnFailure As Boolean) As Boolean
        If SQLManage.IsSQLManageServer Then
            Return SQLManage.SecurityValidation.ValidateSecurityPrivilege(enuPrivilegeQuery, bolThrowExceptionOnFailure)
        Else
            Return ServerCollection.SqlManageServer.SQLManage.SecurityValidation.ValidateSecurityRepository(enuPrivilegeQuery, Name, bolThrowExceptionOnFailure)
        End If
    End Function

    Public Overrides Function ValidateSecurityArray(ByVal ParamArray enuPrivilegeQuery() As PrivilegesBASE.PrivilegesEnum) As Boolean
        Dim strExceptionMessage As String = ""
        Try
            For Each enuPriv As PrivilegesBASE.PrivilegesEnum In enuPrivilegeQuery
                If ValidateSecurity(enuPriv, True) Then Return True
            Next
        Catch ex As Exception
            If strExceptionMessage = "" Then strExceptionMessage = ex.Message
        End Try
        If strExceptionMessage = "" Then Throw New Exception("Unable to validate security") Else Throw New Exception(strExceptionMessage)
    End Function
#End Region

    ''' <summary>
    ''' Audit action via the AuditManager
    ''' </summary>
    ''' <param name="strAuditCategory"></param>
    ''' <param name="strExecutedAction"></param>
    ''' <param name="strExecutedActionDescription"></param>
    ''' <param name="strRelatedDatabaseName"></param>
    ''' <param name="strRelatedObjectName"></param>
    ''' <remarks></remarks>
    Public Overrides Sub Audit(ByVal strAuditCategory As String, ByVal strExecutedAction As String, Optional ByVal strExecutedActionDescription As String = "", Optional ByVal strRelatedDatabaseName As String = "", Optional ByVal strRelatedObjectName As String = "")
        SQLManage.AuditManager.AddEntry(strAuditCategory, strExecutedAction, strExecutedActionDescription, strRelatedDatabaseName, strRelatedObjectName)
    End Sub

#Region " Alert Cfg "

    'Property 
    Public ReadOnly Property AlertCfg() As AlertCfgCategoryCollection
        Get
            'Always refer to the Categories attached to the server
            Return Me.SQLManage.AlertCfgManager.ServerAlertsCategories
        End Get
    End Property
#End Region

    Public ReadOnly Property AttachedNotificationRuleName() As String
        Get
            For Each objRule As AlertCfgRule In ServerCollection.SqlManageServer.SQLManage.AlertCfgManager.AlertRules(CustomAlertDefinition.AlertAppliesToEnum.SERVER).Values
                If objRule.AttachedServers.ContainsKey(Me.Name.ToUpper) Then Return objRule.Name
            Next
            Return ""
        End Get
    End Property

#Region " Immidiate Notification Rule "
    'Method 
    Public Overloads Sub ImmediateNotificationCheck(ByVal objParam)
        ImmediateNotificationCheck()
    End Sub

    'Method 
    Public Overloads Sub ImmediateNotificationCheck()
        Query.ExecuteNonQuery("EXEC sqlmanage..EZMPS_MONITOR_ALL_ALERTS N'00:00:00'", 6000)
    End Sub
#End Region
End Class
