Imports System.IO
Imports BelvoNor.Engine.Base
Imports BelvoNor.Engine.Pro

''' <summary>
''' 002's T-SQL resources on the SQL Server stand-in, installed and run the way the program does:
''' the default rules and the SAP suite on the repository, the procedures on a managed server, and a
''' backup through the database's own command.
''' </summary>
<Collection("StandIn")>
Public Class Scripts002Tests

    Private ReadOnly m_objStandIn As StandInFixture

    Public Sub New(ByVal objStandIn As StandInFixture)
        m_objStandIn = objStandIn
    End Sub

    ''' <summary>A repository (REPOSITORY instance) with sqlmanage and its tables, as the login leaves it.</summary>
    Private Function Repository() As SQLServer
        Dim objServer As SQLServer = New SQLServerCollection(m_objStandIn.ServerName(0), True, StandInFixture.Login, StandInFixture.Password, False, Nothing).SqlManageServer
        PrepareSqlManage(objServer)
        Return objServer
    End Function

    Private Shared Sub PrepareSqlManage(ByVal objServer As SQLServer)
        If Not objServer.SQLManage.HasServerDetails Then
            If CInt(objServer.Query.ExecuteScalar("SELECT COUNT(*) FROM master..sysdatabases WHERE name = N'sqlmanage'")) = 0 Then objServer.SQLManage.CreateDatabase()
            For Each objTable As Table In objServer.SQLManage.Settings.Tables
                objTable.Verify()
            Next
        End If
    End Sub

    <Fact>
    Public Sub DefaultRulesAndSapSuiteInstallOnTheRepository()
        Dim objRepository As SQLServer = Repository()
        For Each objRule As DefaultRule In objRepository.SQLManage.Settings.DefaultRules
            objRule.Recreate()
            Assert.True(objRule.Exist, objRule.Name)
        Next
        ' A second run adds nothing: each rule stays one row.
        objRepository.SQLManage.Settings.DefaultRules(objRepository.SQLManage.Settings.DefaultRules.RuleBackupDataDaily).Recreate()
        Assert.Equal(1, CInt(objRepository.Query.ExecuteScalar("SELECT COUNT(*) FROM sqlmanage..ET_RULES WHERE rule_name = N'AlneTro SQL: FULL DATA DAILY'")))
        Dim objRule2 As MaintenanceRule = objRepository.MaintenanceRules(MaintenanceRule.RuleCategoryEnum.Backup).Rule("AlneTro SQL: FULL DATA DAILY")
        Assert.Equal(DatabaseBASE.BackupTypeEnum.D, objRule2.ActionBackup.BackupType)
        Assert.Equal(7, objRule2.ActionBackup.TTL)
        Assert.Equal(210000, objRule2.Schedule.ActiveStartTime)

        objRepository.Query.ExecuteNonQuery("DELETE sqlmanage..ET_RULES_SUITE WHERE suite_name = N'SAP Business One Maintenance Suite'")
        Assert.False(objRepository.SQLManage.Settings.IsSb1SuiteExists)
        objRepository.SQLManage.Settings.VerifySb1Suite()
        objRepository.SQLManage.Settings.VerifySb1Suite()
        Assert.True(objRepository.SQLManage.Settings.IsSb1SuiteExists)
        Assert.Equal(7, CInt(objRepository.Query.ExecuteScalar("SELECT COUNT(*) FROM sqlmanage..ET_RULES_SUITE WHERE suite_name = N'SAP Business One Maintenance Suite'")))
    End Sub

    ''' <summary>A managed server (SERVER1, or SERVER2) with sqlmanage, its tables and every procedure, as the login installs them.</summary>
    Private Function ManagedServer(Optional ByVal intInstance As Integer = 1) As SQLServer
        Dim colServers As New SQLServerCollection(m_objStandIn.ServerName(0), True, StandInFixture.Login, StandInFixture.Password, False, Nothing)
        PrepareSqlManage(colServers.SqlManageServer)
        Dim objServer As New SQLServer(colServers, m_objStandIn.ServerName(intInstance), True, StandInFixture.Login, StandInFixture.Password, False, True, False, True, False, "", Nothing)
        PrepareSqlManage(objServer)
        For Each objProcedure As StoredProcedure In objServer.SQLManage.Settings.SP
            If objProcedure.Exists Then objProcedure.Remove()
            objProcedure.Create()
        Next
        Return objServer
    End Function

    <Fact>
    Public Sub ProceduresInstallOnAManagedServer()
        Dim objServer As SQLServer = ManagedServer()
        Assert.Equal(29, objServer.SQLManage.Settings.SP.Count)
        For Each objProcedure As StoredProcedure In objServer.SQLManage.Settings.SP
            Assert.True(objProcedure.Exists, objProcedure.Name)
        Next
    End Sub

    <Fact>
    Public Sub ImmediateNotificationCheckRaisesAnAlertAndEndsIt()
        Dim objServer As SQLServer = ManagedServer()
        objServer.Query.ExecuteNonQuery("CREATE DATABASE [Scripts002Alerts]")
        objServer.Query.ExecuteNonQuery("INSERT INTO sqlmanage..EZMPS_ALERT_DEF (alert_name, alert_category, applies_to, alert_line_text, monitor_type, base_query, monitor_execution_context, active) " &
            "VALUES (N'Scripts002NoFullBackup', N'Backup & Restore', 1, N'The database has no full backup', 0, N'SELECT d.name FROM master..sysdatabases d WHERE d.name = @DATABASE_NAME " &
            "AND NOT EXISTS (SELECT * FROM msdb..backupset b WHERE b.database_name = d.name AND b.type = ''D'' AND b.backup_finish_date > DATEADD(hh, -@PARAM1, GETDATE()))', N'master', 1)")
        objServer.Query.ExecuteNonQuery("INSERT INTO sqlmanage..ET_ALERTS_CFG (alert_name, alert_category, applies_to, applies_to_name, severity, popup, email, event_log, snmp, param1) " &
            "VALUES (N'Scripts002NoFullBackup', N'Backup & Restore', 1, N'Scripts002Alerts', 2, 1, 0, 0, 0, N'24')")
        Dim objDatabase As Database = CType(objServer.Databases.Item("Scripts002Alerts"), Database)

        ' A second check while the condition holds keeps the one alert.
        objServer.ImmediateNotificationCheck()
        objServer.ImmediateNotificationCheck()
        Assert.Equal(1, objDatabase.ActiveAlerts.Count)

        objServer.Query.ExecuteNonQuery("BACKUP DATABASE [Scripts002Alerts] TO DISK = N'" & Path.Combine(m_objStandIn.Folder, "Scripts002Alerts.bak") & "'")
        objServer.ImmediateNotificationCheck()
        Assert.Equal(0, objDatabase.ActiveAlerts.Count)
        objServer.Query.ExecuteNonQuery("DROP DATABASE [Scripts002Alerts]")
    End Sub

    <Fact>
    Public Sub DrpRulePushesBackupsThatItsPullRestoresOnTheDestination()
        Dim objSource As SQLServer = ManagedServer(1)
        Dim objDestination As SQLServer = ManagedServer(2)
        objSource.Query.ExecuteNonQuery("CREATE DATABASE [Scripts002Drp]")
        Dim strFolder As String = Path.Combine(m_objStandIn.Folder, "Scripts002Drp")
        Dim objRule As New DrpRule(objDestination, 0, "Scripts002 DRP", True, objSource.Name, "_DRP", DrpRule.DrpTypeEnum.PULL, DrpRule.DrpBackupTypeEnum.LOG,
                                   DrpRule.DrpPushBackupTypeEnum.ForceAlways, strFolder, 3, True, 4, 1, 1, 0, 0, 0, 20000101, 99991231, 0, 235959)

        ' The push job: the first run takes the full backup the log needs, then each run a log backup.
        For intRun As Integer = 1 To 2
            objSource.Query.ExecuteNonQuery(objRule.StepCommand("Scripts002Drp", objDestination.Name, False, "", ""))
            Threading.Thread.Sleep(1100)
        Next
        Assert.Equal(3, Directory.GetFiles(strFolder, "Scripts002Drp_*.bak").Length)

        ' The pull job restores the full backup and both logs, and on its next run nothing more.
        Dim strPull As String = objRule.StepCommand("Scripts002Drp", 90, strFolder, strFolder, strFolder)
        objDestination.Query.ExecuteNonQuery(strPull)
        objDestination.Query.ExecuteNonQuery(strPull)
        Assert.Equal(3, CInt(objDestination.Query.ExecuteScalar("SELECT COUNT(*) FROM msdb..restorehistory WHERE destination_database_name = N'Scripts002Drp_DRP'")))
        Assert.Equal("RESTORING", CStr(objDestination.Query.ExecuteScalar("SELECT CAST(DATABASEPROPERTYEX(N'Scripts002Drp_DRP', 'Status') AS NVARCHAR(60))")))
        objSource.Query.ExecuteNonQuery("DROP DATABASE [Scripts002Drp]")
        objDestination.Query.ExecuteNonQuery("DROP DATABASE [Scripts002Drp_DRP]")
    End Sub

    <Fact>
    Public Sub BackupLeavesACompressedFileItsHistoryAndHeaderFind()
        ' The repository server takes no activation (SQLServer.VerifyActivation), so the database's
        ' own backup runs there once the procedure is installed in its sqlmanage.
        Dim objServer As SQLServer = Repository()
        Dim objProcedure As New StoredProcedure(objServer, "EP_VDI_BACKUP", "EP_VDI_BACKUP.sql", 3103)
        If objProcedure.Exists Then objProcedure.Remove()
        objProcedure.Create()
        Dim objRestore As New StoredProcedure(objServer, "EP_VDI_RESTORE", "EP_VDI_RESTORE.sql", 3107)
        If Not objRestore.Exists Then objRestore.Create()
        Dim objList As New StoredProcedure(objServer, "EP_RESTORE_LIST", "EP_RESTORE_LIST.sql", 3011)
        If Not objList.Exists Then objList.Create()
        objServer.Query.ExecuteNonQuery("CREATE DATABASE [Scripts002Sales]")
        Dim strFolder As String = Path.Combine(m_objStandIn.Folder, "Scripts002Backups")

        CType(objServer.Databases.Item("Scripts002Sales"), Database).DoBackup(New DatabaseBASE.DatabaseBackupSettings With {
            .Type = DatabaseBASE.BackupTypeEnum.D, .Destination = strFolder, .Expiration = 3, .CompressionLevel = 5,
            .IncludeDateAndTimeValuesInName = False})

        Dim strFile As String = Path.Combine(strFolder, "Scripts002Sales_D.bakc")
        Assert.True(File.Exists(strFile))
        Assert.False(File.Exists(Path.Combine(strFolder, "Scripts002Sales_D.bak")))
        Dim intBackupSetId As Integer = CInt(objServer.Query.ExecuteScalar("SELECT MAX(backup_set_id) FROM msdb..backupset WHERE database_name = N'Scripts002Sales' AND expiration_date > GETDATE()"))
        Dim colHistory As BackupHistoryForRestoreCollection = CType(objServer.Databases.Item("Scripts002Sales"), Database).RestoreFileList(intBackupSetId)
        Assert.Equal(1, colHistory.Count)
        Assert.Equal(strFile, colHistory(0).File.Name)
        Dim colHeaders As New BackupFileHeaderCollection(objServer, strFile, True, "", 1)
        Assert.Equal("Scripts002Sales", colHeaders(0).DatabaseName)
        Assert.False(File.Exists(strFile & ".tmp"))
        objServer.Query.ExecuteNonQuery("DROP DATABASE [Scripts002Sales]")
    End Sub

    <Fact>
    Public Sub EncryptedBackupVerifiesOnlyWithItsKey()
        Dim objServer As SQLServer = Repository()
        For Each strProcedure As String In {"EP_VDI_BACKUP", "EP_VDI_RESTORE"}
            Dim objProcedure As New StoredProcedure(objServer, strProcedure, strProcedure & ".sql", 3107)
            If Not objProcedure.Exists Then objProcedure.Create()
        Next
        objServer.Query.ExecuteNonQuery("CREATE DATABASE [Scripts002Secret]")
        Dim strFolder As String = Path.Combine(m_objStandIn.Folder, "Scripts002Secret")
        ' The wizard hands the key on encrypted by the extension (ezmsBackupDatabaseWizard.Settings).
        Dim strKey As String = objServer.Extended.EncryptKey("secret")

        CType(objServer.Databases.Item("Scripts002Secret"), Database).DoBackup(New DatabaseBASE.DatabaseBackupSettings With {
            .Type = DatabaseBASE.BackupTypeEnum.D, .Destination = strFolder, .CompressionLevel = 3, .EncryptionKey = strKey,
            .IncludeDateAndTimeValuesInName = False})

        Dim strFile As String = Path.Combine(strFolder, "Scripts002Secret_D.bakec")
        Assert.True(New BackupFile(objServer, strFile).IsEncrypted)
        objServer.VerifyBackupFile(strFile, True, strKey)
        Assert.ThrowsAny(Of Exception)(Sub() objServer.VerifyBackupFile(strFile, True, objServer.Extended.EncryptKey("wrong")))
        Assert.ThrowsAny(Of Exception)(Sub() objServer.VerifyBackupFile(strFile, True))
        ' Each verification worked on a copy that is gone again.
        Assert.Equal({strFile}, Directory.GetFiles(strFolder))
        objServer.Query.ExecuteNonQuery("DROP DATABASE [Scripts002Secret]")
    End Sub

    <Fact>
    Public Sub RestoreListIsTheChainUpToTheChosenBackup()
        Dim objServer As SQLServer = Repository()
        For Each strProcedure As String In {"EP_VDI_BACKUP", "EP_RESTORE_LIST"}
            Dim objProcedure As New StoredProcedure(objServer, strProcedure, strProcedure & ".sql", 3011)
            If Not objProcedure.Exists Then objProcedure.Create()
        Next
        objServer.Query.ExecuteNonQuery("CREATE DATABASE [Scripts002Chain]")
        Dim objDatabase As Database = CType(objServer.Databases.Item("Scripts002Chain"), Database)
        Dim strFolder As String = Path.Combine(m_objStandIn.Folder, "Scripts002Chain")
        For Each enuType As DatabaseBASE.BackupTypeEnum In {DatabaseBASE.BackupTypeEnum.D, DatabaseBASE.BackupTypeEnum.L, DatabaseBASE.BackupTypeEnum.I, DatabaseBASE.BackupTypeEnum.L, DatabaseBASE.BackupTypeEnum.L}
            objDatabase.DoBackup(New DatabaseBASE.DatabaseBackupSettings With {.Type = enuType, .Destination = strFolder, .IncludeDateAndTimeValuesInName = False})
            Threading.Thread.Sleep(1100)
        Next
        Dim dtaSets As DataTable = objServer.Query.ExecuteDataSelect("SELECT backup_set_id FROM msdb..backupset WHERE database_name = N'Scripts002Chain' ORDER BY backup_set_id")

        ' The last log: the full backup, the differential, then the logs after it (the log files' second and third sets).
        Dim colChain As BackupHistoryForRestoreCollection = objDatabase.RestoreFileList(CInt(dtaSets.Rows(4)(0)))
        Assert.Equal({"DATA", "DIFFERENTIAL", "LOG", "LOG"}, colChain.Cast(Of BackupHistory).Select(Function(h) h.Type).ToArray())
        Assert.Equal({1, 1, 2, 3}, colChain.Cast(Of BackupHistory).Select(Function(h) h.Position).ToArray())
        Assert.Equal(Path.Combine(strFolder, "Scripts002Chain_L.bak"), colChain(3).File.Name)
        ' The first log: the full backup and that log only.
        Assert.Equal({"DATA", "LOG"}, objDatabase.RestoreFileList(CInt(dtaSets.Rows(1)(0))).Cast(Of BackupHistory).Select(Function(h) h.Type).ToArray())
        objServer.Query.ExecuteNonQuery("DROP DATABASE [Scripts002Chain]")
    End Sub

End Class
