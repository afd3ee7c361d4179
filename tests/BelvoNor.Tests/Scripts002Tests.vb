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

        Assert.False(objRepository.SQLManage.Settings.IsSb1SuiteExists)
        objRepository.SQLManage.Settings.VerifySb1Suite()
        objRepository.SQLManage.Settings.VerifySb1Suite()
        Assert.True(objRepository.SQLManage.Settings.IsSb1SuiteExists)
        Assert.Equal(7, CInt(objRepository.Query.ExecuteScalar("SELECT COUNT(*) FROM sqlmanage..ET_RULES_SUITE WHERE suite_name = N'SAP Business One Maintenance Suite'")))
    End Sub

    <Fact>
    Public Sub ProceduresInstallOnAManagedServer()
        Dim colServers As New SQLServerCollection(m_objStandIn.ServerName(0), True, StandInFixture.Login, StandInFixture.Password, False, Nothing)
        PrepareSqlManage(colServers.SqlManageServer)
        Dim objServer As New SQLServer(colServers, m_objStandIn.ServerName(1), True, StandInFixture.Login, StandInFixture.Password, False, True, False, True, False, "", Nothing)
        PrepareSqlManage(objServer)
        Assert.Equal(29, objServer.SQLManage.Settings.SP.Count)
        For Each objProcedure As StoredProcedure In objServer.SQLManage.Settings.SP
            If objProcedure.Exists Then objProcedure.Remove()
            objProcedure.Create()
            Assert.True(objProcedure.Exists, objProcedure.Name)
        Next
    End Sub

End Class
