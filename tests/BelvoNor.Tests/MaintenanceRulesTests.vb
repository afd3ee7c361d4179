Imports System.Reflection
Imports System.Windows.Forms
Imports BelvoNor.Engine.Base
Imports BelvoNor.Engine.Pro
Imports BelvoNor.Pro.Console

''' <summary>
''' Maintenance rules (frmRuleAttach, its action windows, the tree's suites) and immediate
''' optimisation, on stand-in servers logged in the way the console does it. A managed server
''' without a key refuses them; behind that check the repository server, which the engine exempts,
''' takes the same calls.
''' </summary>
<Collection("StandIn")>
Public Class MaintenanceRulesTests
    Private Shared s_objLoggedIn As StandInFixture, s_colServers As SQLServerCollection
    Private Const Flags As BindingFlags = BindingFlags.Public Or BindingFlags.NonPublic Or BindingFlags.Instance Or BindingFlags.Static
    Private Shared ReadOnly s_typModule As Type = GetType(frmEntMainPage).Assembly.GetType("BelvoNor.Pro.Console.EnterpriseModule")
    Private ReadOnly m_objStandIn As StandInFixture
    Private ReadOnly m_objManaged As SQLServer, m_objRepository As SQLServer

    Public Sub New(ByVal objStandIn As StandInFixture)
        m_objStandIn = objStandIn
        SyncLock GetType(MaintenanceRulesTests)
            If s_objLoggedIn IsNot objStandIn Then
                Dim objAD As New ADirectory("", "", "")
                s_colServers = New SQLServerCollection(objStandIn.ServerName(0), True, StandInFixture.Login, StandInFixture.Password, False, objAD)
                Assert.True(New clsActionLogin(s_colServers.SqlManageServer).Login(Nothing))
                s_colServers.Add(objStandIn.ServerName(1), True, StandInFixture.Login, StandInFixture.Password, False, "", objAD)
                Assert.True(New clsActionLogin(s_colServers(objStandIn.ServerName(1))).Login(Nothing))
                ' The repository's own sqlmanage gets the product's procedures, as "Manage this server" installs them.
                Dim objRepositoryManaged As New SQLServer(s_colServers, objStandIn.ServerName(0), True, StandInFixture.Login, StandInFixture.Password, False, True, False, True, False, "", objAD)
                For Each objProcedure As StoredProcedure In objRepositoryManaged.SQLManage.Settings.SP
                    If Not objProcedure.Exists Then objProcedure.Create()
                Next
                s_objLoggedIn = objStandIn
            End If
            m_objManaged = s_colServers(objStandIn.ServerName(1))
            m_objRepository = s_colServers.SqlManageServer
        End SyncLock
        s_typModule.GetProperty("Servers", Flags).SetValue(Nothing, s_colServers)
        For Each objServer In {m_objManaged, m_objRepository}
            objServer.Query.ExecuteNonQuery("IF DB_ID(N'mr_db') IS NULL CREATE DATABASE [mr_db]")
            objServer.Query.ExecuteNonQuery("IF OBJECT_ID(N'mr_db..mr_t') IS NULL BEGIN CREATE TABLE mr_db..mr_t (id int, v nvarchar(50)) CREATE INDEX ix_mr_t ON mr_db..mr_t (id) END")
        Next
    End Sub

    Private Shared Sub WaitFor(ByVal fnDone As Func(Of Boolean))
        Dim started = Now
        Do Until fnDone() OrElse (Now - started).TotalSeconds > 60
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        Loop
        Assert.True(fnDone(), "timed out")
    End Sub

    ''' <summary>Shows the action window and waits for its FinishAll.</summary>
    Private Shared Sub RunAction(ByVal frm As ezmsActionBase)
        Dim bolDone As Boolean = False
        AddHandler frm.ActionCompleted, Sub(b) bolDone = True
        frm.Show()
        WaitFor(Function() bolDone)
        Application.DoEvents()
    End Sub

    Private Shared Function Part(ByVal obj As Object, ByVal strName As String) As Object
        Return obj.GetType().GetProperty(strName, Flags).GetValue(obj)
    End Function

    Private Shared Function Selection(ByVal objServer As SQLServer, ByVal strDatabase As String) As TreeSelectionCollection
        Return New TreeSelectionCollection(New TreeSelection(TreeSelection.TreeSelectionTypeEnum.Database, "", objServer.Name, strDatabase, "", Nothing))
    End Function

    ''' <summary>The job that AttachParallelJob names for the rule on the database.</summary>
    Private Shared Function JobName(ByVal objServer As SQLServer, ByVal objRule As MaintenanceRule, ByVal strDatabase As String) As String
        Return "EZMENT_" & objServer.NameForFiles & "_" & strDatabase & "_" & Trim(objRule.RuleSuffix).Replace(" ", "_")
    End Function

    <Fact>
    Public Sub RuleAttachedToADatabaseBecomesItsJobWhichRunsAndDetachRemovesIt()
        Dim strRule As String = m_objRepository.SQLManage.Settings.DefaultRules.RuleReindexWeekly
        Dim objRule As MaintenanceRule = m_objRepository.MaintenanceRules(MaintenanceRule.RuleCategoryEnum.Optimization)(strRule)

        ' The page's Save: the checked rule line goes to frmActionAttachRules, which the managed server refuses without a key.
        Using frmPage As New frmRuleAttach()
            Dim usrCategory As New usrRuleLineCategory(frmPage, MaintenanceRule.RuleCategoryEnum.Optimization, m_objManaged.MaintenanceRules(MaintenanceRule.RuleCategoryEnum.Optimization))
            Dim pnlContent As Panel = usrCategory.ContentPanel
            pnlContent.Controls.OfType(Of usrRuleLine).Single(Function(l) l.RuleName = strRule).RuleCheck = CheckState.Checked
            Using frm As New frmActionAttachRules(Selection(m_objManaged, "mr_db"), New Panel, New Panel, pnlContent, New Panel)
                RunAction(frm)
                Assert.False(frm.ExecutionStatus)
            End Using
        End Using
        Assert.False(m_objManaged.Agent.IsJobExists(JobName(m_objManaged, objRule, "mr_db")))

        ' Behind the check: the repository server.
        Dim objDatabase As Database = m_objRepository.Databases("mr_db")
        objDatabase.RuleAttachment(MaintenanceRule.RuleCategoryEnum.Optimization).Attach(strRule)
        Dim strJob As String = JobName(m_objRepository, objRule, "mr_db")
        Assert.True(m_objRepository.Agent.IsJobExists(strJob))
        m_objRepository.Query.ExecuteNonQuery("EXEC msdb..sp_start_job @job_name = N'" & strJob & "'")
        WaitFor(Function() m_objRepository.Agent.SqlJobs.Job(strJob).History.Cast(Of SqlJobHistory).Any(Function(h) h.StepId = 0))
        Assert.True(SqlJob.SqlJobLastRunOutcomeEnum.Succeeded = m_objRepository.Agent.SqlJobs.Job(strJob).LastRunOutcome, String.Join(" | ", m_objRepository.Agent.SqlJobs.Job(strJob).History.Cast(Of SqlJobHistory).Select(Function(h) h.Message)))

        m_objRepository.Databases("mr_db").RuleAttachment(MaintenanceRule.RuleCategoryEnum.Optimization)(strRule).Detach()
        Assert.False(m_objRepository.Agent.IsJobExists(strJob))
    End Sub

End Class
