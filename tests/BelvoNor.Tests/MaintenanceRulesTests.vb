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
                ' The repository's own sqlmanage gets the managed server's tables and procedures, as "Manage this server" installs them.
                Dim objRepositoryManaged As New SQLServer(s_colServers, objStandIn.ServerName(0), True, StandInFixture.Login, StandInFixture.Password, False, True, False, True, False, "", objAD)
                For Each objTable As Table In objRepositoryManaged.SQLManage.Settings.Tables
                    objTable.Verify()
                Next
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
        m_objManaged.Query.ExecuteNonQuery("IF DB_ID(N'mr_simple') IS NULL BEGIN CREATE DATABASE [mr_simple] ALTER DATABASE [mr_simple] SET RECOVERY SIMPLE END")
    End Sub



    ''' <summary>The command and result columns of the action window's list.</summary>
    Private Shared Function Steps(ByVal frm As ezmsActionBase) As List(Of String())
        Return DirectCast(Part(frm, "lstActionAll"), Windows.Forms.ListView).Items.Cast(Of ListViewItem).Select(Function(i) {i.SubItems(1).Text, i.SubItems(2).Text}).ToList()
    End Function

    ''' <summary>A category of the Maintenance Rules page with the named rules checked.</summary>
    Private Shared Function CheckedCategory(ByVal frmPage As frmRuleAttach, ByVal objServer As SQLServer, ByVal enuCategory As MaintenanceRule.RuleCategoryEnum, ByVal ParamArray strRules() As String) As usrRuleLineCategory
        Dim usrCategory As New usrRuleLineCategory(frmPage, enuCategory, objServer.MaintenanceRules(enuCategory))
        For Each usrLine In usrCategory.ContentPanel.Controls.OfType(Of usrRuleLine)
            usrLine.RuleCheck = If(strRules.Contains(usrLine.RuleName), CheckState.Checked, CheckState.Unchecked)
        Next
        Return usrCategory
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
            Dim pnlContent As Panel = CheckedCategory(frmPage, m_objManaged, MaintenanceRule.RuleCategoryEnum.Optimization, strRule).ContentPanel
            Using frm As New frmActionAttachRules(Selection(m_objManaged, "mr_db"), New Panel, New Panel, pnlContent, New Panel)
                RunAction(frm)
                Assert.StartsWith("Activation error", Steps(frm).Single()(1))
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
        Assert.Equal(SqlJob.SqlJobLastRunOutcomeEnum.Succeeded, m_objRepository.Agent.SqlJobs.Job(strJob).LastRunOutcome)

        m_objRepository.Databases("mr_db").RuleAttachment(MaintenanceRule.RuleCategoryEnum.Optimization)(strRule).Detach()
        Assert.False(m_objRepository.Agent.IsJobExists(strJob))
    End Sub

    ''' <summary>
    ''' "Let BelvoNor Decide" (frmActionAttachRulesDefault) picks the defaults from each database's
    ''' recovery model: a log backup only where the log is kept, a differential where it is not.
    ''' Each attach stops at the managed server's activation check.
    ''' </summary>
    <Fact>
    Public Sub DefaultRulesFollowTheRecoveryModel()
        Dim colSelection As New TreeSelectionCollection()
        colSelection.Add(Selection(m_objManaged, "mr_db")(0))
        colSelection.Add(Selection(m_objManaged, "mr_simple")(0))
        Using frm As New frmActionAttachRulesDefault(colSelection, True, True, True, True, False)
            RunAction(frm)
            Dim colTried = Steps(frm).Where(Function(r) r(0).StartsWith("Attaching")).ToList()
            Assert.All(colTried, Sub(r) Assert.StartsWith("Activation error", r(1)))
            Dim fnRules = Function(strDb As String) colTried.Where(Function(r) r(0).Contains(" to database " & strDb & " ")).Select(Function(r) r(0).Split(""""c)(1)).ToList()
            Assert.Equal({"AlneTro SQL: PROD FULL", "AlneTro SQL: FULL DATA DAILY", "AlneTro SQL: LOG DAILY", "AlneTro SQL: SHRINK WEEKLY", "AlneTro SQL: REINDEX WEEKLY", "AlneTro SQL: INTEGRITY WEEKLY"}, fnRules("mr_db"))
            Assert.Equal({"AlneTro SQL: PROD SIMPLE", "AlneTro SQL: FULL DATA DAILY", "AlneTro SQL: DIFFERENTIAL DAILY", "AlneTro SQL: SHRINK WEEKLY", "AlneTro SQL: REINDEX WEEKLY", "AlneTro SQL: INTEGRITY WEEKLY"}, fnRules("mr_simple"))
        End Using
    End Sub

    ''' <summary>
    ''' Fast Implementation with a named suite: the wizard's summary names it and the run attaches
    ''' exactly the suite's rules, each stopping at the managed server's activation check.
    ''' </summary>
    <Fact>
    Public Sub FastImplementationAttachesTheChosenSuitesRules()
        Const strSuite As String = "SAP Business One Maintenance Suite"
        Using dlg As New ezmsFastImplementationWizard(New TreeSelectionCollection(New TreeSelection(TreeSelection.TreeSelectionTypeEnum.Server, "", m_objManaged.Name, "", "", m_objManaged)))
            DirectCast(Part(dlg, "cmbMaintenanceApplySuiteName"), ComboBox).SelectedItem = strSuite
            Assert.Contains(strSuite, dlg.ToStringHTML())
            Using frm As New frmActionMaintAndNotifAttach(Selection(m_objManaged, "mr_db"), dlg.MaintenanceApply, dlg.MaintenanceApplySuiteName, False, False, "", False, "", False, False, False, "", False, "", False, False, False)
                RunAction(frm)
                Dim colTried = Steps(frm).Where(Function(r) r(0).StartsWith("Attaching")).ToList()
                Assert.All(colTried, Sub(r) Assert.StartsWith("Activation error", r(1)))
                Assert.Equal(m_objRepository.SQLManage.MaintenanceSuites(strSuite).Rules.Cast(Of MaintenanceSuiteRule).Select(Function(r) r.Name).OrderBy(Function(n) n),
                             colTried.Select(Function(r) r(0).Split(""""c)(1)).OrderBy(Function(n) n))
            End Using
        End Using
    End Sub

    ''' <summary>Fast Implementation with both e-mail boxes checked keeps Finish off until each has its group, whichever is picked first.</summary>
    <Fact>
    Public Sub FastImplementationFinishesOnlyWithBothEmailGroupsPicked()
        m_objRepository.SmtpRecipients.SetRecipient("Mr", "mr@mr.example", "mr group")
        Using dlg As New ezmsFastImplementationWizard(New TreeSelectionCollection(New TreeSelection(TreeSelection.TreeSelectionTypeEnum.Server, "", m_objManaged.Name, "", "", m_objManaged)))
            dlg.Show()
            DirectCast(Part(dlg, "chkNotificationServerEmail"), CheckBox).Checked = True
            DirectCast(Part(dlg, "chkNotificationDatabaseEmail"), CheckBox).Checked = True
            DirectCast(Part(dlg, "cmbNotificationServerEmailGroup"), ComboBox).SelectedItem = "mr group"
            Assert.False(dlg.btnFinish.Enabled)
            DirectCast(Part(dlg, "cmbNotificationDatabaseEmailGroup"), ComboBox).SelectedItem = "mr group"
            Assert.True(dlg.btnFinish.Enabled)
        End Using
        m_objRepository.SmtpGroups("mr group").Delete()
    End Sub

    ''' <summary>
    ''' A suite saved from the checked lines of the page (SaveRulesToSuite) loads back checked, and
    ''' applied to a database as the tree does it (each suite rule attached in its category) gives
    ''' each rule its job.
    ''' </summary>
    <Fact>
    Public Sub SavedSuiteLoadsBackAndItsRulesBecomeJobsWhenApplied()
        Dim objDefaults As DefaultRuleCollection = m_objRepository.SQLManage.Settings.DefaultRules
        Dim strRules = {objDefaults.RuleStatisticsDaily, objDefaults.RuleShrinkDaily}
        Using frmPage As New frmRuleAttach()
            CheckedCategory(frmPage, m_objRepository, MaintenanceRule.RuleCategoryEnum.Optimization, strRules).SaveRulesToSuite("mr suite")
            Dim usrLoaded = CheckedCategory(frmPage, m_objRepository, MaintenanceRule.RuleCategoryEnum.Optimization)
            usrLoaded.LoadMaintenanceSuite("mr suite")
            Assert.Equal(strRules.OrderBy(Function(r) r), usrLoaded.ContentPanel.Controls.OfType(Of usrRuleLine).Where(Function(l) l.RuleCheck = CheckState.Checked).Select(Function(l) l.RuleName).OrderBy(Function(r) r))
        End Using

        Dim objDatabase As Database = m_objRepository.Databases("mr_db")
        For Each objSuiteRule As MaintenanceSuiteRule In m_objRepository.SQLManage.MaintenanceSuites("mr suite").Rules
            objDatabase.RuleAttachment(objSuiteRule.Category).Attach(objSuiteRule.Name)
        Next
        For Each strRule In strRules
            Assert.True(m_objRepository.Agent.IsJobExists(JobName(m_objRepository, m_objRepository.MaintenanceRules(MaintenanceRule.RuleCategoryEnum.Optimization)(strRule), "mr_db")), strRule)
        Next
        m_objRepository.Databases("mr_db").RuleAttachment(MaintenanceRule.RuleCategoryEnum.Optimization).DetachCategoryRules()
        m_objRepository.SQLManage.MaintenanceSuites("mr suite").Delete()
    End Sub

    ''' <summary>
    ''' Immediate index optimisation, shrink, statistics and integrity check: the action windows
    ''' refuse on a managed server without a key; behind the check the database's own commands run
    ''' the product's procedures on the server and leave its rows.
    ''' </summary>
    <Fact>
    Public Sub ImmediateOptimisationRunsBehindTheActivationCheck()
        For Each frm As ezmsActionBase In {New frmActionDbReindex(Selection(m_objManaged, "mr_db")), New frmActionDbShrink(Selection(m_objManaged, "mr_db")),
                                           New frmActionDbStatistics(Selection(m_objManaged, "mr_db")), New frmActionDbIntegrityCheck(Selection(m_objManaged, "mr_db"), DatabaseBASE.IntegrityRepairType.REPAIR_FAST)}
            Using frm
                RunAction(frm)
                Assert.StartsWith("Activation error", Steps(frm).Single()(1))
            End Using
        Next

        m_objRepository.Query.ExecuteNonQuery("DELETE mr_db..mr_t INSERT INTO mr_db..mr_t VALUES (1, N'a') INSERT INTO mr_db..mr_t VALUES (2, N'b')")
        Dim objDatabase As Database = m_objRepository.Databases("mr_db")
        objDatabase.DoReindex(True, 0, False, 100, False)
        objDatabase.DoShrink(True, True, 10, 1)
        objDatabase.DoUpdateStatistics()
        objDatabase.DoIntegrityCheck(DatabaseBASE.IntegrityRepairType.REPAIR_FAST)
        Assert.Equal(2, CInt(m_objRepository.Query.ExecuteScalar("SELECT COUNT(*) FROM mr_db..mr_t")))
    End Sub

    ''' <summary>
    ''' A rule made as the optimisation wizard makes it, attached, then edited: re-attaching
    ''' (frmActionReAttachRules' ReAttach) gives its job the new schedule.
    ''' </summary>
    <Fact>
    Public Sub EditedRuleReattachedGivesItsJobTheNewSchedule()
        Dim colRules As MaintenanceRuleCollection = m_objRepository.MaintenanceRules(MaintenanceRule.RuleCategoryEnum.Optimization)
        colRules.NewRule("mr statistics", "MR_STATS", New SqlJobSchedule(8, 64, 1, 0, 0, 0, 20260101, 99991231, 40000, 235959),
                         New MaintenanceRuleActionStatistics(m_objRepository, 0), "", "", SqlJobStep.StepSubSystemEnum.TSQL, "", "", SqlJobStep.StepSubSystemEnum.TSQL, "", False)
        Dim objRule As MaintenanceRule = colRules("mr statistics")
        m_objRepository.Databases("mr_db").RuleAttachment(MaintenanceRule.RuleCategoryEnum.Optimization).Attach(objRule.Name)
        Dim strJob As String = JobName(m_objRepository, objRule, "mr_db")
        Assert.Equal(8, m_objRepository.Agent.SqlJobs.Job(strJob).Schedules.Schedule("[EZMENT_Schedule] mr statistics").FreqType)

        objRule.SetSchedule(New SqlJobSchedule(4, 1, 1, 0, 0, 0, 20260101, 99991231, 20000, 235959))
        m_objRepository.Databases("mr_db").RuleAttachment(MaintenanceRule.RuleCategoryEnum.Optimization)(objRule.Name).ReAttach()
        Dim objSchedule As SqlJobSchedule = m_objRepository.Agent.SqlJobs.Job(strJob).Schedules.Schedule("[EZMENT_Schedule] mr statistics")
        Assert.Equal({4, 1, 20000}, {objSchedule.FreqType, objSchedule.FreqInterval, objSchedule.ActiveStartTime})

        m_objRepository.Databases("mr_db").RuleAttachment(MaintenanceRule.RuleCategoryEnum.Optimization)(objRule.Name).Detach()
        objRule.Delete()
    End Sub

    ''' <summary>
    ''' A sequential rule (the wizards' default) attached to two databases is one job with a step
    ''' per database and its monitor step, which runs both; detaching removes a
    ''' database's step, and the last one the job.
    ''' </summary>
    <Fact>
    Public Sub SequentialRuleIsOneJobWithAStepPerDatabase()
        m_objRepository.Query.ExecuteNonQuery("IF DB_ID(N'mr_db2') IS NULL CREATE DATABASE [mr_db2]")
        Dim colRules As MaintenanceRuleCollection = m_objRepository.MaintenanceRules(MaintenanceRule.RuleCategoryEnum.UserDefined)
        colRules.NewRule("mr sequence", "MR_SEQ", New SqlJobSchedule(8, 64, 1, 0, 0, 0, 20260101, 99991231, 40000, 235959),
                         New MaintenanceRuleActionUser(m_objRepository, Nothing, SqlJobStep.StepSubSystemEnum.TSQL, "CREATE TABLE mr_ran (id int)"), "", "", SqlJobStep.StepSubSystemEnum.TSQL, "", "", SqlJobStep.StepSubSystemEnum.TSQL, "", True)
        For Each strDb In {"mr_db", "mr_db2"}
            m_objRepository.Databases(strDb).RuleAttachment(MaintenanceRule.RuleCategoryEnum.UserDefined).Attach("mr sequence")
        Next
        Dim strJob As String = "EZMENT_" & m_objRepository.NameForFiles & ": mr sequence"
        Assert.Equal({"[mr_db] mr sequence", "[mr_db2] mr sequence"}, m_objRepository.Agent.SqlJobs.Job(strJob).Steps.Cast(Of SqlJobStep).Select(Function(s) s.Name).Where(Function(n) n.StartsWith("[mr_")).OrderBy(Function(n) n))
        m_objRepository.Query.ExecuteNonQuery("EXEC msdb..sp_start_job @job_name = N'" & strJob & "'")
        WaitFor(Function() m_objRepository.Agent.SqlJobs.Job(strJob).History.Cast(Of SqlJobHistory).Any(Function(h) h.StepId = 0))
        Assert.Equal(SqlJob.SqlJobLastRunOutcomeEnum.Succeeded, m_objRepository.Agent.SqlJobs.Job(strJob).LastRunOutcome)
        Assert.Equal(2, CInt(m_objRepository.Query.ExecuteScalar("SELECT (SELECT COUNT(*) FROM mr_db..sysobjects WHERE name = N'mr_ran') + (SELECT COUNT(*) FROM mr_db2..sysobjects WHERE name = N'mr_ran')")))

        m_objRepository.Databases("mr_db").RuleAttachment(MaintenanceRule.RuleCategoryEnum.UserDefined)("mr sequence").Detach()
        Assert.Equal({"[mr_db2] mr sequence"}, m_objRepository.Agent.SqlJobs.Job(strJob).Steps.Cast(Of SqlJobStep).Select(Function(s) s.Name).Where(Function(n) n.StartsWith("[mr_")))
        m_objRepository.Databases("mr_db2").RuleAttachment(MaintenanceRule.RuleCategoryEnum.UserDefined)("mr sequence").Detach()
        Assert.False(m_objRepository.Agent.IsJobExists(strJob))
        colRules("mr sequence").Delete()
        m_objRepository.Query.ExecuteNonQuery("DROP TABLE mr_db..mr_ran DROP DATABASE [mr_db2]")
    End Sub

    ''' <summary>A user-defined rule's custom command keeps its quotes as typed, also when the wizard's edit saves it again.</summary>
    <Fact>
    Public Sub CustomCommandKeepsItsQuotesWhenSavedAgain()
        Const strCommand As String = "PRINT 'hello'"
        Dim fnAction = Function() m_objRepository.MaintenanceRules(MaintenanceRule.RuleCategoryEnum.UserDefined)("mr quoted").ActionUser
        m_objRepository.MaintenanceRules(MaintenanceRule.RuleCategoryEnum.UserDefined).NewRule("mr quoted", "MR_QUOTED", New SqlJobSchedule(8, 64, 1, 0, 0, 0, 20260101, 99991231, 40000, 235959),
                         New MaintenanceRuleActionUser(m_objRepository, Nothing, SqlJobStep.StepSubSystemEnum.TSQL, strCommand), "", "", SqlJobStep.StepSubSystemEnum.TSQL, "", "", SqlJobStep.StepSubSystemEnum.TSQL, "", False)
        Assert.Equal(strCommand, fnAction().ActionCommand)

        fnAction().SetValues(SqlJobStep.StepSubSystemEnum.TSQL, fnAction().ActionCommand)
        Assert.Equal(strCommand, fnAction().ActionCommand)
        m_objRepository.MaintenanceRules(MaintenanceRule.RuleCategoryEnum.UserDefined)("mr quoted").Delete()
    End Sub

    ''' <summary>A user-defined rule's extra paths keep the ids they are stored under, and a path added again under its description replaces it.</summary>
    <Fact>
    Public Sub RulePathsKeepTheirStoredIdsAndAreReplacedByDescription()
        Dim colRules = m_objRepository.MaintenanceRules(MaintenanceRule.RuleCategoryEnum.UserDefined)
        colRules.NewRule("mr paths", "MR_PATHS", New SqlJobSchedule(8, 64, 1, 0, 0, 0, 20260101, 99991231, 40000, 235959),
                         New MaintenanceRuleActionUser(m_objRepository, Nothing, SqlJobStep.StepSubSystemEnum.TSQL, "PRINT 1"), "", "", SqlJobStep.StepSubSystemEnum.TSQL, "", "", SqlJobStep.StepSubSystemEnum.TSQL, "", False)
        Dim colPaths = colRules("mr paths").Paths
        colPaths.AddPath(RulePath.PathTypeEnum.MANUAL, "C:\mr\a", "first")
        colPaths.AddPath(RulePath.PathTypeEnum.MANUAL, "C:\mr\b", "second")
        colPaths.AddPath(RulePath.PathTypeEnum.MANUAL, "C:\mr\c", "first")
        Assert.Equal({"C:\mr\b", "C:\mr\c"}, colPaths.Cast(Of RulePath).Select(Function(p) p.Value).OrderBy(Function(v) v))
        Assert.Equal(CInt(m_objRepository.Query.ExecuteScalar("SELECT id FROM sqlmanage..ET_PATHS WHERE rule_id = " & colRules("mr paths").Id & " AND path_desc = N'second'")), colPaths("second").Id)
        colRules("mr paths").Delete()
    End Sub

    ''' <summary>A new rule path's dialog (dlgPath) set to the query option lets the query be typed and tested.</summary>
    <Fact>
    Public Sub PathDialogSetToTheQueryOptionTakesAQuery()
        Using dlg As New dlgPath
            dlg.PathType = RulePath.PathTypeEnum.SELECTED
            Assert.True(DirectCast(Part(dlg, "txtSelectedQuery"), TextBox).Enabled)
            Assert.True(DirectCast(Part(dlg, "btnTestQuery"), Button).Enabled)
        End Using
    End Sub

    ''' <summary>A new optimisation rule's wizard names it after the next free MyRuleN and gives it its own job suffix.</summary>
    <Fact>
    Public Sub NewOptimisationRuleGetsAFreeNameAndItsOwnSuffix()
        Using dlg As New ezsmOptimizationWizard(ezsmOptimizationWizard.CommandLineTypeEnum.Failed, Nothing, Nothing, "MyRule1")
            Assert.Matches("^MyRule\d+: Reindex", dlg.RuleName)
            Assert.StartsWith("OR_", dlg.RuleSuffix)
        End Using
    End Sub

    ''' <summary>The optimisation wizard opened on a stored reindex rule keeps its SIMPLE recovery choice, so saving the rule again does not clear it.</summary>
    <Fact>
    Public Sub EditedReindexRuleKeepsItsSimpleRecovery()
        Dim colRules As MaintenanceRuleCollection = m_objRepository.MaintenanceRules(MaintenanceRule.RuleCategoryEnum.Optimization)
        colRules.NewRule("mr reindex", "MR_REINDEX", New SqlJobSchedule(8, 64, 1, 0, 0, 0, 20260101, 99991231, 40000, 235959),
                         New MaintenanceRuleActionReindex(m_objRepository, Nothing, False, True, 0, True, 85, False), "", "", SqlJobStep.StepSubSystemEnum.TSQL, "", "", SqlJobStep.StepSubSystemEnum.TSQL, "", False)
        Try
            Using dlg As New ezsmOptimizationWizard(ezsmOptimizationWizard.CommandLineTypeEnum.Failed, colRules("mr reindex"))
                Assert.True(dlg.UseSimpleRecovery)
            End Using
        Finally
            colRules("mr reindex").Delete()
        End Try
    End Sub

    ''' <summary>A new backup rule's wizard and its schedule dialog open with their buttons whole: no content over the wizard's button row, OK inside the schedule dialog.</summary>
    <Fact>
    Public Sub RuleWizardAndItsScheduleDialogShowTheirButtonsWhole()
        Using dlg As New ezmsDbBackupRuleWizard(False, "Backup Rule", "Backup Rule", False, Nothing, "MyRule1", "BD_1", "", New SqlJobSchedule(SqlJobSchedule.WeekDaysEnum.Sun, SqlJobSchedule.RecurrrencyTypeEnum.Weekly, 1, 0, 0, 0, 20260101, 99991231, 210000, 235959))
            dlg.Show()
            Assert.InRange(dlg.tabControl1.Bottom, 0, dlg.btnNext.Parent.Top)
            Assert.InRange(dlg.tabControl1.Right, 0, dlg.ClientSize.Width)
            Using frmSchedule = DirectCast(Part(dlg, "m_objSchedule"), Form)
                frmSchedule.Show(dlg)
                Assert.True(frmSchedule.ClientRectangle.Contains(DirectCast(Part(frmSchedule, "btnOK"), Button).Bounds))
            End Using
        End Using
    End Sub

End Class
