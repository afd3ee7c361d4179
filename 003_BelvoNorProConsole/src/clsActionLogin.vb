' Prepares one SQL Server for the product when the console logs in to it, reporting each step
' either to a progress window or, when none is passed, to ActivityLogger. Login drives the whole
' sequence: the connection, the sqlmanage database and its tables form a gate whose failure
' returns False, and the remaining steps then branch on whether the server is the repository.
' Every step is bracketed by ActionStart and ActionFinish, and each later step has its own Try, so
' a failure is reported and the sequence moves on. The private helpers for the extension upgrade,
' the agent start and the alert import follow the same pairing and report rather than throw.
Imports System.Data.SqlClient
Imports System.Configuration.Install
Imports BelvoNor.Engine.Pro.AdminTools
Imports BelvoNor.Core.Globals
Imports BelvoNor.Templates
Imports System.Windows.Forms
Imports System.ComponentModel
Imports BelvoNor.Engine.Pro.Enterprise
Imports BelvoNor.Engine.Base
Imports BelvoNor.Library
Imports BelvoNor.Engine.Pro
Imports System.IO

Partial Public Class clsActionLogin

    ''' <summary>
    ''' Server that every step of this instance works on; it is set once by the constructor and read
    ''' through the Server property.
    ''' </summary>
    Private m_objServer As SQLServer
    ''' <summary>
    ''' Number of start requests VerifySqlAgentStarted has sent to the agent service. It only grows,
    ''' and the check against the limit below stops the retries once it gets there.
    ''' </summary>
    Private m_intVerifySqlAgentStartedCounter As Int32 = 0
    ''' <summary>
    ''' Cap on agent start attempts. With the 1000 ms pause after each attempt, 15 attempts give the
    ''' service at most about 15 seconds of waiting in total.
    ''' </summary>
    Private m_intVerifySqlAgentStartedLimit As Int32 = 15

    Public Sub New(ByRef objServer As SQLServer)
        m_objServer = objServer
    End Sub

    Private ReadOnly Property Server() As SQLServer
        Get
            Return m_objServer
        End Get
    End Property

    ''' <summary>
    ''' Begins a reported step. With no progress window the text goes to ActivityLogger as
    ''' information. The logged method name is always "ActionStart", because GetCurrentMethod is
    ''' evaluated inside this helper and not in the caller.
    ''' </summary>
    Private Sub ActionStart(ByVal strDescription As String, ByRef objActionBase As ezmsActionBase)
        If objActionBase Is Nothing Then
            ActivityLogger.Information(strDescription, Me.GetType.Name, System.Reflection.MethodInfo.GetCurrentMethod.Name)
        Else
            objActionBase.Start(strDescription)
        End If
    End Sub

    ''' <summary>
    ''' Closes a step started by ActionStart. With a window, the status and text go to its Finish.
    ''' Without one, nothing is logged when the text is empty, so a silent success leaves only the
    ''' start entry. A non-empty text is logged as information on success and as an exception on
    ''' failure.
    ''' </summary>
    Private Sub ActionFinish(ByVal bolStatus As Boolean, Optional ByVal strDescription As String = "", Optional ByRef objActionBase As ezmsActionBase = Nothing)
        If objActionBase Is Nothing Then
            If strDescription <> "" Then
                If bolStatus = True Then
                    ActivityLogger.Information(strDescription, Me.GetType.Name, System.Reflection.MethodInfo.GetCurrentMethod.Name)
                Else
                    ActivityLogger.Exception(strDescription, Me.GetType.Name, System.Reflection.MethodInfo.GetCurrentMethod.Name)
                End If
                Threading.Thread.Sleep(30)
            End If
        Else
            objActionBase.Finish(bolStatus, strDescription)
        End If
    End Sub

    ''' <summary>
    ''' Runs the full login with no progress window, so every step is written to ActivityLogger
    ''' only.
    ''' </summary>
    Public Sub Login()
        Login(Nothing)
    End Sub

    ''' <summary>
    ''' Verifies, and installs where missing, what BelvoNor Pro needs on the server: the connection,
    ''' the sqlmanage database and its tables (the repository's own tables on the repository server,
    ''' the per-server tables elsewhere). On the repository it then brings the default maintenance
    ''' rules and the SAP suite up to date and imports the default alert definitions; on a managed
    ''' server it checks the server details, the extension, the product's stored procedures, the SQL
    ''' Server Agent and the product's jobs, and copies the repository's alert definitions. Returns
    ''' False when the server cannot be used (no connection, database or tables); the later steps
    ''' only report their failures.
    ''' </summary>
    Public Function Login(ByRef objAction As ezmsActionBase) As Boolean
        ' Everything up to the matching Catch is one gate: any exception from the connection,
        ' database or table steps is reported and makes Login return False before any later step
        ' runs.
        ActionStart("Connecting to server '" & Server.Name & "'", objAction)
        Try
            If Not Server.IsConnected Then Throw New Exception("Unable to establish connection to the server")
            ActionFinish(True, , objAction)

            ActionStart("Verify BelvoNor Pro database on server '" & Server.Name & "'", objAction)
            ' The lookup is by the exact key "sqlmanage". When the key is absent, CreateDatabase
            ' runs, and the table loop below then fills the new database in the same pass.
            If Server.Databases.ContainsKey("sqlmanage") Then
                ActionFinish(True, , objAction)
            Else
                Server.SQLManage.CreateDatabase()
                ActionFinish(True, "Database sqlmanage was created", objAction)
            End If

            ActionStart("Verify BelvoNor Pro tables on server '" & Server.Name & "'", objAction)
            For Each objTable As Table In Server.SQLManage.Settings.Tables
                ' Chooses which tables belong on this server. The repository verifies tables
                ' flagged IsServerTable, and any other server verifies those flagged IsUserTable.
                ' A table carrying both flags is verified on both kinds of server, and a table
                ' carrying neither is skipped everywhere.
                If (Server.SQLManage.IsSQLManageServer AndAlso objTable.IsServerTable) OrElse (Not Server.SQLManage.IsSQLManageServer AndAlso objTable.IsUserTable) Then
                    objTable.Verify()
                    ' The version is stamped after Verify, so a table whose Verify throws keeps
                    ' its old version and aborts the whole gate.
                    objTable.SetCurrentVersion()
                End If
            Next
            ActionFinish(True, , objAction)
        Catch ex As Exception
            ActionFinish(False, ex.Message, objAction)
            Return False
        End Try

        ' Runs on every kind of server after the gate, so the tables it reads are already in
        ' place. Its failure is reported but does not stop the steps that follow.
        ActionStart("Upgrade previous notification settings on server '" & Server.Name & "'", objAction)
        Try
            If Server.SQLManage.AlertCfgManager.UpgradePreviousAlertsConfiguration() Then
                ActionFinish(True, "Notification settings were upgraded", objAction)
            Else
                ActionFinish(True, , objAction)
            End If
        Catch ex As Exception
            ActionFinish(False, ex.Message, objAction)
        End Try

        If Server.SQLManage.IsSQLManageServer Then
            ' Each rule has its own Try, so one failing Recreate does not keep the later rules
            ' from being checked.
            For Each objRule As DefaultRule In Server.SQLManage.Settings.DefaultRules
                ' A rule is rebuilt when it is missing or out of date. For example, CurrentVersion
                ' 2 with RequiredVersion 3 triggers Recreate, while 3 against 3 leaves the rule
                ' untouched and reports nothing.
                If Not objRule.Exist OrElse objRule.CurrentVersion < objRule.RequiredVersion Then
                    ActionStart("Install default maintenance rule '" & objRule.Name & "' (" & objRule.Category.ToString & ")", objAction)
                    Try
                        objRule.Recreate()
                        ActionFinish(True, , objAction)
                    Catch ex As Exception
                        ActionFinish(False, ex.Message, objAction)
                    End Try
                End If
            Next
            ' The suite is installed only when it is absent. An existing suite is not re-verified
            ' here.
            If Not Server.SQLManage.Settings.IsSb1SuiteExists Then
                ActionStart("Install the SAP Business One maintenance suite", objAction)
                Try
                    Server.SQLManage.Settings.VerifySb1Suite()
                    ActionFinish(True, , objAction)
                Catch ex As Exception
                    ActionFinish(False, ex.Message, objAction)
                End Try
            End If
            ' Reports its own failures through objAction and never throws, so the security profile
            ' check below always runs.
            ImportDefaultAlertsDefinition(objAction)
            ActionStart("Verify BelvoNor Pro security profiles", objAction)
            Try
                Server.SQLManage.SecurityProfiles.VerifyDefaultProfiles()
                ActionFinish(True, , objAction)
            Catch ex As Exception
                ActionFinish(False, ex.Message, objAction)
            End Try
        Else
            ActionStart("Verify BelvoNor Pro server details on server '" & Server.Name & "'", objAction)
            Try
                ' Only an empty RepositoryServer value is filled in, using the name of the
                ' collection's sqlmanage server. A value already stored is kept, even if it
                ' differs from that name.
                If Server.SQLManage.ServerDetails.RepositoryServer = "" Then Server.SQLManage.ServerDetails.UpdateRepository(Server.ServerCollection.SqlManageServer.Name)
                ActionFinish(True, , objAction)
            Catch ex As Exception
                ActionFinish(False, ex.Message, objAction)
            End Try

            ' Runs before the stored procedures are checked, so any extension upgrade is finished
            ' first.
            VerifyAlneTroExtension(objAction)

            ' A procedure is (re)created when it is missing or older than the version it requires.
            For Each objProcedure As StoredProcedure In Server.SQLManage.Settings.SP
                ' The Try is per procedure. A failure in Exists, Remove or Create is reported for
                ' that procedure only, and the loop carries on with the next one.
                Try
                    If Not objProcedure.Exists Then
                        ActionStart("Install stored procedure '" & objProcedure.Name & "' on server '" & Server.Name & "'", objAction)
                        objProcedure.Create()
                        ActionFinish(True, , objAction)
                    ElseIf objProcedure.CurrentVersion < objProcedure.RequiredVersion Then
                        ActionStart("Upgrade stored procedure '" & objProcedure.Name & "' on server '" & Server.Name & "'", objAction)
                        ' An upgrade drops the existing procedure and then creates it again. A
                        ' procedure at or above its required version is not reported at all.
                        objProcedure.Remove()
                        objProcedure.Create()
                        ActionFinish(True, , objAction)
                    End If
                Catch ex As Exception
                    ActionFinish(False, ex.Message, objAction)
                End Try
            Next

            ' Express editions have no SQL Server Agent, so neither the agent nor the jobs apply.
            If Not Server.IsEditionSqlExpress Then
                ActionStart("Verify that SQL Server Agent is started on server '" & Server.Name & "'", objAction)
                Try
                    ' Errors inside VerifySqlAgentStarted are swallowed, so the outcome of the
                    ' step is decided by reading the service status again right after it returns.
                    VerifySqlAgentStarted()
                    If Server.Agent.Service.Status = ServiceProcess.ServiceControllerStatus.Running Then
                        ActionFinish(True, , objAction)
                    Else
                        ActionFinish(False, "SQL Server Agent is not running", objAction)
                    End If
                Catch ex As Exception
                    ActionFinish(False, ex.Message, objAction)
                End Try

                ' Each job is verified on its own, so one failure does not keep the others out.
                ActionStart("Verify BelvoNor Pro jobs on server '" & Server.Name & "'", objAction)
                ' Collects the message of every job check that throws, each followed by a space.
                Dim strJobErrors As String = ""
                ' The delegates are bound to the current Server and run in this order: job names,
                ' expired backup, alert action, alert manager, alert manager check.
                For Each objVerifyJob As Action In New Action() {AddressOf Server.VerifyAlneTroJobNames, AddressOf Server.VerifyExpiredBackupJob, AddressOf Server.VerifyAlertActionJob, AddressOf Server.VerifyAlertManagerJob, AddressOf Server.VerifyAlertManagerJobCheck}
                    Try
                        objVerifyJob()
                    Catch ex As Exception
                        strJobErrors &= ex.Message & " "
                    End Try
                Next
                ' The step succeeds only when no check failed. For example, two failures "A" and
                ' "B" build "A B ", which is reported as failed with the text "A B".
                ActionFinish(strJobErrors = "", Trim(strJobErrors), objAction)
            End If

            ActionStart("Synchronize notification definitions to server '" & Server.Name & "'", objAction)
            Try
                ' Server-level definitions are synchronized before database-level ones. An
                ' exception in the first call skips the second, and both are reported as a single
                ' failure.
                Server.SQLManage.AlertSettings.Synchronize(CustomAlertDefinition.AlertAppliesToEnum.SERVER)
                Server.SQLManage.AlertSettings.Synchronize(CustomAlertDefinition.AlertAppliesToEnum.DATABASE)
                ActionFinish(True, , objAction)
            Catch ex As Exception
                ActionFinish(False, ex.Message, objAction)
            End Try
        End If

        ' Reached whenever the gate passed, so True means the server is usable; it does not mean
        ' every later step succeeded.
        Return True
    End Function

#Region " Verify Registration "

    ''' <summary>
    ''' Upgrades the extension DLL on a managed server in a fixed order: it checks the method
    ''' registration, asks whether an upgrade is needed, stops the alert manager job on editions
    ''' that have an agent, unloads the extension with Free, and only then deploys the new DLL. Each
    ''' step has its own Try, so a failed stop or unload does not prevent the later steps from being
    ''' attempted.
    ''' </summary>
    Private Sub VerifyAlneTroExtension(ByRef objAction As ezmsActionBase)
        Try
            ' Repeats the caller's test, so on the repository server nothing is started or
            ' reported.
            If Not Server.SQLManage.IsSQLManageServer Then
                ActionStart("Verify BelvoNor Pro extended procedure registration on server '" & Server.Name & "'", objAction)
                Try
                    Server.Extended.VerifyMethodsRegistration()
                    ActionFinish(True, , objAction)
                Catch ex As Exception
                    ActionFinish(False, ex.Message, objAction)
                End Try

                ActionStart("Checking if BelvoNor Pro extension needs an upgrade on server '" & Server.Name & "'", objAction)
                Try
                    ' When no upgrade is needed, only the registration check and this step are
                    ' reported.
                    If Server.Extended.UpgradeNeeded Then
                        ActionFinish(True, "DLL upgrade is needed", objAction)

                        ' Express editions have no agent, so the job check is skipped and the
                        ' extension is unloaded directly.
                        If Server.IsEditionSqlExpress = False Then
                            ActionStart("Verify that BelvoNor Pro Alert Manager job is not running on server '" & Server.Name & "'", objAction)
                            Try
                                ' "EZMENT_AlertManager" is both the job name tested here and the
                                ' name looked up below; the two strings have to stay the same.
                                If Server.Agent.IsJobExists("EZMENT_AlertManager") Then
                                    ActionFinish(True, "Alert manager job exists", objAction)

                                    ActionStart("Verify that the AlneTro alert manager job is stopped on server '" & Server.Name & "'", objAction)
                                    Try
                                        Dim objJob As SqlJob = Server.Agent.SqlJobs.Job("EZMENT_AlertManager")
                                        If objJob.CurrentlyRunning Then
                                            objJob.StopJob()
                                        End If
                                        ' The 1500 ms pause runs whether or not the job was
                                        ' running, so it is always spent before Free.
                                        Threading.Thread.Sleep(1500)
                                        ActionFinish(True, , objAction)
                                    Catch ex As Exception
                                        ActionFinish(False, ex.Message, objAction)
                                    End Try
                                Else
                                    ActionFinish(True, "Alert manager job doesnt exist", objAction)
                                End If
                            Catch ex1 As Exception
                                ActionFinish(False, ex1.Message, objAction)
                            End Try
                        End If

                        ActionStart("Verify that BelvoNor Pro extension is unloaded from the SQL Server memory on server '" & Server.Name & "'", objAction)
                        Try
                            ' Free must come before DeployExtension so that the extension is
                            ' unloaded from SQL Server's memory before the new file is copied.
                            Server.Extended.Free()
                            ActionFinish(True, , objAction)
                        Catch ex As Exception
                            ActionFinish(False, ex.Message, objAction)
                        End Try

                        ActionStart("Copy BelvoNor Pro extension DLL file to server '" & Server.Name & "'", objAction)
                        Try
                            Server.Extended.DeployExtension()
                            ActionFinish(True, , objAction)
                        Catch ex As Exception
                            ActionFinish(False, ex.Message, objAction)
                        End Try

                    Else
                        ActionFinish(True, "No DLL upgrade is needed", objAction)
                    End If
                Catch ex As Exception
                    ActionFinish(False, ex.Message, objAction)
                End Try
            End If
        Catch ex As Exception
            ' Only exceptions escaping the inner handlers reach this point. They go to
            ' ActivityLogger, not to the progress window.
            ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodInfo.GetCurrentMethod.Name)
        End Try
    End Sub

    ''' <summary>
    ''' Starts the agent service and retries until it reports Running. Each pass checks the status,
    ''' requests a start, counts the attempt, waits one second and calls itself again. It stops when
    ''' the service is running, when the counter reaches the limit, or when an exception occurs, and
    ''' that exception is swallowed. For example, if the service comes up after the third request,
    ''' the counter ends at 3 and the recursion is three calls deep.
    ''' </summary>
    Private Sub VerifySqlAgentStarted()
        If m_intVerifySqlAgentStartedCounter >= m_intVerifySqlAgentStartedLimit Then
            Exit Sub
        End If

        Try
            If Server.Agent.Service.Status <> ServiceProcess.ServiceControllerStatus.Running Then

                Server.Agent.Service.Start(False)
                m_intVerifySqlAgentStartedCounter = m_intVerifySqlAgentStartedCounter + 1
                Threading.Thread.Sleep(1000)
                VerifySqlAgentStarted()

            End If
        Catch ex As Exception
        End Try
    End Sub

#End Region

#Region " Import Default Alerts Definition "

    ''' <summary>
    ''' Adds to the repository every alert definition from the package files that the repository
    ''' does not already hold. Each file in the application's NotificationPackages folder is read,
    ''' and the alerts and their parameters are written to EnterpriseModule's sqlmanage server
    ''' rather than to this instance's Server.
    ''' </summary>
    Private Sub ImportDefaultAlertsDefinition(ByRef objAction As ezmsActionBase)
        Try
            ActionStart("Reading notification packages from 'NotificationPackages' directory", objAction)
            ' A missing folder is reported as a failure, but no exception is thrown to Login.
            If Directory.Exists(My.Application.Info.DirectoryPath & "\NotificationPackages\") Then
                ActionFinish(True, , objAction)

                ' GetFiles takes every file in the folder, whatever its extension, and does not
                ' look in subfolders.
                For Each strNotificationFile As String In Directory.GetFiles(My.Application.Info.DirectoryPath & "\NotificationPackages\")
                    Try
                        ActionStart("Load alert definitions from notification package file (" & strNotificationFile & ")", objAction)

                        ' A file that cannot be loaded is reported through the outer Catch of this
                        ' loop, and the next file is still processed.
                        Dim objNotificationSerialization As New NotificationXmlSerialization(strNotificationFile)

                        ActionFinish(True, , objAction)

                        For Each objAlertDefinition As XmlAlertDefinition In objNotificationSerialization.ReadAlertDefinitionPackage.XmlAlertDefinitions
                            Try
                                ' A definition whose category and alert both exist already is
                                ' skipped entirely, including its parameters, so a repeated import
                                ' does not add duplicates.
                                If EnterpriseModule.Servers.SqlManageServer.SQLManage.AlertSettings.AlertCategories(objAlertDefinition.AppliesTo).ContainsKey(objAlertDefinition.AlertCategory) AndAlso _
                                EnterpriseModule.Servers.SqlManageServer.SQLManage.AlertSettings.AlertCategories(objAlertDefinition.AppliesTo)(objAlertDefinition.AlertCategory).Alerts.ContainsKey(objAlertDefinition.AlertName) = True Then

                                Else

                                    ' A missing category is created first, so the alert lookup and
                                    ' the Add below can index into it.
                                    If Not EnterpriseModule.Servers.SqlManageServer.SQLManage.AlertSettings.AlertCategories(objAlertDefinition.AppliesTo).ContainsKey(objAlertDefinition.AlertCategory) Then
                                        EnterpriseModule.Servers.SqlManageServer.SQLManage.AlertSettings.AlertCategories(objAlertDefinition.AppliesTo).Add(objAlertDefinition.AlertCategory)
                                    End If

                                    If Not EnterpriseModule.Servers.SqlManageServer.SQLManage.AlertSettings.AlertCategories(objAlertDefinition.AppliesTo)(objAlertDefinition.AlertCategory).Alerts.ContainsKey(objAlertDefinition.AlertName) Then
                                        ActionStart("Adding alert '" & objAlertDefinition.AlertName & "' to repository", objAction)
                                        Try
                                            EnterpriseModule.Servers.SqlManageServer.SQLManage.AlertSettings.AlertCategories(objAlertDefinition.AppliesTo)(objAlertDefinition.AlertCategory).Alerts.Add(objAlertDefinition.AlertName, _
                                                                                                                                                           objAlertDefinition.AlertLineText, _
                                                                                                                                                           objAlertDefinition.MonitorType, _
                                                                                                                                                           objAlertDefinition.MonitorModifiedField, _
                                                                                                                                                           objAlertDefinition.PreliminaryQuery, _
                                                                                                                                                           objAlertDefinition.BaseQuery, _
                                                                                                                                                           objAlertDefinition.AlertActiveText, _
                                                                                                                                                           objAlertDefinition.MonitorExecutionContext, _
                                                                                                                                                           objAlertDefinition.MonitorTimeBased, _
                                                                                                                                                           objAlertDefinition.MonitorTimeBasedDefaultInterval, _
                                                                                                                                                           objAlertDefinition.Active, _
                                                                                                                                                           objAlertDefinition.ExecuteAction, _
                                                                                                                                                           objAlertDefinition.ActionQuery, _
                                                                                                                                                           objAlertDefinition.UseForDefault, _
                                                                                                                                                           objAlertDefinition.DefaultSeverity, _
                                                                                                                                                           objAlertDefinition.AutoDismissAlert)

                                            ActionFinish(True, , objAction)
                                        Catch ex As Exception
                                            ActionFinish(False, ex.Message, objAction)
                                        End Try
                                    End If

                                    ' Parameters are added only for alerts handled by this branch.
                                    ' Any exception within one definition falls to the empty Catch
                                    ' below, so the loop goes on to the next definition without a
                                    ' report.
                                    For Each objAlertParamDef As XmlAlertParamDefinition In objAlertDefinition.AlertParams.XmlAlertParamDefinitions
                                        EnterpriseModule.Servers.SqlManageServer.SQLManage.AlertSettings.AlertCategories(objAlertDefinition.AppliesTo)(objAlertDefinition.AlertCategory).Alerts(objAlertDefinition.AlertName).Params.Add(objAlertParamDef.ParamId, objAlertParamDef.ControlType, objAlertParamDef.ControlWidth, objAlertParamDef.ListSource, objAlertParamDef.ListData, objAlertParamDef.ListDefaultValue, objAlertParamDef.NumericMin, objAlertParamDef.NumericMax, objAlertParamDef.NumericDefault, objAlertParamDef.TextDefault, objAlertParamDef.TextBefore, objAlertParamDef.TextAfter, objAlertParamDef.DefaultValueSelected)
                                    Next
                                End If

                            Catch ex As Exception
                            End Try
                        Next
                    Catch ex As Exception
                        ' Handles a file whose loading failed, either in the serializer
                        ' constructor or while reading its package.
                        ActionFinish(False, ex.Message, objAction)
                    End Try
                Next
            Else
                ActionFinish(False, "Notification packages directory could not be found (" & My.Application.Info.DirectoryPath & "\NotificationPackages\)", objAction)
            End If
        Catch ex As Exception
            ' Catches anything else, such as a failure of Directory.Exists or GetFiles, so the
            ' caller never receives an exception from the import.
            ActionFinish(False, ex.Message, objAction)
        End Try
    End Sub

#End Region

End Class
