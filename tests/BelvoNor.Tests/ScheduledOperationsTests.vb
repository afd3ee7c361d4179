Imports BelvoNor.Engine.Base
Imports BelvoNor.Engine.Pro
Imports BelvoNor.Pro.Console

''' <summary>
''' The Scheduled Operations page (frmEntSchedule) and its job dialogs, through the engine calls they
''' make, on a stand-in server registered and logged in the way the console does it.
''' </summary>
<Collection("StandIn")>
Public Class ScheduledOperationsTests
    Private Shared s_objLoggedIn As StandInFixture, s_colServers As SQLServerCollection
    Private ReadOnly m_objServer As SQLServer

    Public Sub New(ByVal objStandIn As StandInFixture)
        SyncLock GetType(ScheduledOperationsTests)
            If s_objLoggedIn IsNot objStandIn Then
                Dim objAD As New ADirectory("", "", "")
                s_colServers = New SQLServerCollection(objStandIn.ServerName(0), True, StandInFixture.Login, StandInFixture.Password, False, objAD)
                Assert.True(New clsActionLogin(s_colServers.SqlManageServer).Login(Nothing))
                s_colServers.Add(objStandIn.ServerName(2), True, StandInFixture.Login, StandInFixture.Password, False, "", objAD)
                Assert.True(New clsActionLogin(s_colServers(objStandIn.ServerName(2))).Login(Nothing))
                s_objLoggedIn = objStandIn
            End If
            m_objServer = s_colServers(objStandIn.ServerName(2))
        End SyncLock
        m_objServer.Query.ExecuteNonQuery("IF DB_ID(N'so_db') IS NULL CREATE DATABASE [so_db]")
    End Sub

    ''' <summary>The job as the page's list reads it.</summary>
    Private Function Listed(ByVal strJobName As String) As SqlJob
        Return m_objServer.Agent.SqlJobs.Job(strJobName)
    End Function

    ''' <summary>
    ''' What the Start handler's SqlJob.StartJobSecure sends once the activation check lets it
    ''' through; then the list is read until the run's outcome shows.
    ''' </summary>
    Private Function RunBehindActivation(ByVal strJobName As String) As SqlJob
        Dim intRuns = Listed(strJobName).History.Cast(Of SqlJobHistory).Count(Function(h) h.StepId = 0)
        m_objServer.Query.ExecuteNonQuery("EXEC msdb..sp_start_job @job_name = N'" & strJobName & "'", 60, "", Nothing)
        Dim started = Now
        Do
            Threading.Thread.Sleep(200)
        Loop Until Listed(strJobName).History.Cast(Of SqlJobHistory).Count(Function(h) h.StepId = 0) > intRuns OrElse (Now - started).TotalSeconds > 20
        Return Listed(strJobName)
    End Function

    ''' <summary>A new job as ezmsEditSqlJob makes it, with its steps added as ezmsJobStep adds them.</summary>
    Private Sub MakeJob(ByVal strJobName As String, ByVal ParamArray strStepCommands() As String)
        m_objServer.Agent.SqlJobs.AddJob(strJobName, True, "made by the tests", "[Uncategorized (Local)]", StandInFixture.Login, 1)
        For i = 0 To strStepCommands.Length - 1
            Listed(strJobName).Steps.AddStep("step " & (i + 1), SqlJobStep.StepSubSystemEnum.TSQL, strStepCommands(i), SqlJobStep.OnStepActionEnum.QuitJobReportingSuccess, 0,
                                             SqlJobStep.OnStepActionEnum.QuitJobReportingFailure, 0, "so_db", "", 0, 0, 0)
        Next
    End Sub

    <Fact>
    Public Sub JobMadeInThePageRunsOnItsScheduleAndShowsItsOutcomeAndHistory()
        m_objServer.Query.ExecuteNonQuery("IF OBJECT_ID(N'so_db..so_ran') IS NULL CREATE TABLE so_db..so_ran (v int)")
        MakeJob("so_made", "INSERT so_ran VALUES (7) PRINT N'row written'")
        ' ezmsJobSchedule: daily, once a day, at a time a few seconds ahead.
        Dim due = Now.AddSeconds(5)
        Listed("so_made").Schedules.AddSchedule("soon", True, 4, 1, 1, 0, 0, 0, CInt(TranslateDateToInteger(due)), 99991231, CInt(TranslateTimeToInteger(due)), 235959)

        Dim objJob = Listed("so_made")
        Assert.Equal("so_db", objJob.StepDatabasesName)
        Assert.True(objJob.HasSchedule)
        Assert.Equal(SqlJob.SqlJobLastRunOutcomeEnum.Unknown, objJob.LastRunOutcome)
        Dim started = Now
        Do
            Threading.Thread.Sleep(300)
            objJob = Listed("so_made")
        Loop Until objJob.History.Cast(Of SqlJobHistory).Any(Function(h) h.StepId = 0) OrElse (Now - started).TotalSeconds > 20
        ' Read again: the history above was read after the job's row, which may predate the outcome.
        objJob = Listed("so_made")

        Assert.Equal(7, m_objServer.Query.ExecuteScalar("SELECT SUM(v) FROM so_db..so_ran"))
        Assert.Equal(SqlJob.SqlJobLastRunOutcomeEnum.Succeeded, objJob.LastRunOutcome)
        Assert.False(objJob.CurrentlyRunning)
        Assert.Contains("invoked by Schedule", objJob.LastJobOutcome)
        Assert.Contains("row written", objJob.LastJobOutcome)
        Assert.NotEqual("", objJob.LastRun)
        Assert.True(objJob.NextRunDate > CInt(TranslateDateToInteger(due)))
        Dim history = objJob.History.Cast(Of SqlJobHistory).OrderBy(Function(h) h.StepId).ToList()
        Assert.Equal({0, 1}, history.Select(Function(h) h.StepId).ToArray())
        Assert.All(history, Sub(h) Assert.Equal(SqlJob.SqlJobLastRunOutcomeEnum.Succeeded, h.RunStatus))
        Assert.NotEqual("", history(1).HistoryRunDate)
    End Sub

    <Fact>
    Public Sub StartAndStopAreRefusedWithoutAKeyAndTheStartBehindTheCheckRunsTheJob()
        MakeJob("so_started", "PRINT N'started by hand'")
        Dim objJob = Listed("so_started")

        Assert.Contains("Activation error", Assert.ThrowsAny(Of Exception)(Sub() objJob.StartJob(Nothing)).Message)
        Assert.Contains("Activation error", Assert.ThrowsAny(Of Exception)(Sub() objJob.StopJob(Nothing)).Message)
        Assert.Equal(SqlJob.SqlJobLastRunOutcomeEnum.Unknown, Listed("so_started").LastRunOutcome)

        objJob = RunBehindActivation("so_started")
        Assert.Equal(SqlJob.SqlJobLastRunOutcomeEnum.Succeeded, objJob.LastRunOutcome)
        Assert.Contains("invoked by User", objJob.LastJobOutcome)
    End Sub

    <Fact>
    Public Sub DisabledJobIsListedDisabledUntilEnabledAgain()
        MakeJob("so_toggle", "SELECT 1")

        Listed("so_toggle").DisableJob(Nothing)
        Assert.False(Listed("so_toggle").Enabled)

        Listed("so_toggle").EnableJob(Nothing)
        Assert.True(Listed("so_toggle").Enabled)
    End Sub

    <Fact>
    Public Sub DeletedJobLeavesTheListWithItsHistory()
        MakeJob("so_gone", "SELECT 1")
        RunBehindActivation("so_gone")

        Listed("so_gone").Delete(Nothing)

        Assert.Null(Listed("so_gone"))
        Assert.False(m_objServer.Agent.IsJobExists("so_gone"))
        Assert.Equal(0, m_objServer.Query.ExecuteScalar("SELECT COUNT(*) FROM msdb..sysjobhistory h LEFT JOIN msdb..sysjobs j ON h.job_id = j.job_id WHERE j.job_id IS NULL"))
    End Sub

    <Fact>
    Public Sub JobWithStepsInTwoDatabasesIsListedOnceAndUnderEachDatabase()
        MakeJob("so_two_db", "SELECT 1")
        Listed("so_two_db").Steps.AddStep("in master", SqlJobStep.StepSubSystemEnum.TSQL, "SELECT 2", SqlJobStep.OnStepActionEnum.QuitJobReportingSuccess, 0,
                                          SqlJobStep.OnStepActionEnum.QuitJobReportingFailure, 0, "master", "", 0, 0, 0)

        Assert.Equal(1, m_objServer.Agent.SqlJobs.Cast(Of SqlJob).Count(Function(j) j.Name = "so_two_db"))
        Dim strDatabases = Listed("so_two_db").StepDatabasesName
        Assert.StartsWith("[2] ", strDatabases)
        Assert.Equal({"master", "so_db"}, strDatabases.Substring(4).Split(";"c).OrderBy(Function(s) s).ToArray())
        ' A database selected in the tree lists the jobs with a step in it.
        Assert.NotNull(m_objServer.Agent.SqlJobsDatabase("master").Job("so_two_db"))
        Assert.Null(m_objServer.Agent.SqlJobsDatabase("tempdb").Job("so_two_db"))
    End Sub

    <Fact>
    Public Sub FailedStepFailsTheJobUntilItsEditedOnFailureActionGoesOn()
        m_objServer.Query.ExecuteNonQuery("IF OBJECT_ID(N'so_db..so_after') IS NULL CREATE TABLE so_db..so_after (v int)")
        MakeJob("so_fails", "RAISERROR(N'so step broke', 16, 1)", "INSERT so_after VALUES (1)")

        Dim objJob = RunBehindActivation("so_fails")
        Assert.Equal(SqlJob.SqlJobLastRunOutcomeEnum.Failed, objJob.LastRunOutcome)
        Assert.Contains("so step broke", objJob.LastJobOutcome)
        Assert.Equal(0, m_objServer.Query.ExecuteScalar("SELECT COUNT(*) FROM so_db..so_after"))

        ' ezmsJobStep on the first step: on failure, go to the next step.
        Dim objStep = objJob.Steps.Step(1)
        objStep.UpdateJobStep(objStep.Name, objStep.SubSystem, objStep.DatabaseName, objStep.Command, 0, SqlJobStep.OnStepActionEnum.GoToNextStep, 0, SqlJobStep.OnStepActionEnum.GoToNextStep, 0, 0)
        objJob = RunBehindActivation("so_fails")

        Assert.Equal(SqlJob.SqlJobLastRunOutcomeEnum.Succeeded, objJob.LastRunOutcome)
        Assert.Equal(1, m_objServer.Query.ExecuteScalar("SELECT COUNT(*) FROM so_db..so_after"))
    End Sub

    <Fact>
    Public Sub StepDialogKeepsRetriesAboveItsBoxesDefaultMaximum()
        MakeJob("so_retries")
        Listed("so_retries").Steps.AddStep("step 1", SqlJobStep.StepSubSystemEnum.TSQL, "SELECT 1", SqlJobStep.OnStepActionEnum.QuitJobReportingSuccess, 0,
                                           SqlJobStep.OnStepActionEnum.QuitJobReportingFailure, 0, "so_db", "", 150, 120)
        GetType(frmEntMainPage).Assembly.GetType("BelvoNor.Pro.Console.EnterpriseModule").GetProperty("Servers", Flags).SetValue(Nothing, s_colServers)
        ' ezmsJobStep opened on the stored step shows, and would save, what it holds.
        Using frm As New ezmsJobStep(m_objServer.Name, "so_retries", "step 1")
            Assert.Equal({150, 120}, {frm.StepRetryAttempts, frm.StepRetryInterval})
        End Using
    End Sub

    ''' <summary>The job dialog opened with no job and not as a new job creates the job from its General tab on OK.</summary>
    <Fact>
    Public Sub JobDialogWithNoJobCreatesTheJobOnOk()
        GetType(frmEntMainPage).Assembly.GetType("BelvoNor.Pro.Console.EnterpriseModule").GetProperty("Servers", Flags).SetValue(Nothing, s_colServers)
        Using frm As New ezmsEditSqlJob(m_objServer.Name, False), tmr As New Windows.Forms.Timer With {.Interval = 200}
            AddHandler tmr.Tick, Sub() Windows.Forms.Application.OpenForms.Cast(Of Windows.Forms.Form).Where(Function(f) f.GetType().Name = "MessageBoxForm").ToList().ForEach(Sub(f) f.Close())
            tmr.Start()
            DirectCast(Part(frm, "txtJobName"), Windows.Forms.TextBox).Text = "so_bare"
            GetType(ezmsEditSqlJob).GetMethod("BtnOk_Click", Flags).Invoke(frm, {Nothing, EventArgs.Empty})
        End Using
        Assert.NotNull(Listed("so_bare"))
    End Sub

    <Fact>
    Public Sub SavedJobRunsFromItsChosenStartStepUnderItsNewName()
        m_objServer.Query.ExecuteNonQuery("IF OBJECT_ID(N'so_db..so_start') IS NULL CREATE TABLE so_db..so_start (v int)")
        MakeJob("so_old_name", "RAISERROR(N'first step runs', 16, 1)", "INSERT so_start VALUES (2)")

        ' ezmsEditSqlJob's OK on an existing job.
        Dim objJob = Listed("so_old_name")
        objJob.Name = "so_new_name"
        objJob.Description = "renamed"
        objJob.StartStepId = objJob.Steps.Step("step 2").Id

        Assert.Null(Listed("so_old_name"))
        Assert.Equal("renamed", Listed("so_new_name").Description)
        Assert.Equal(SqlJob.SqlJobLastRunOutcomeEnum.Succeeded, RunBehindActivation("so_new_name").LastRunOutcome)
        Assert.Equal(2, m_objServer.Query.ExecuteScalar("SELECT SUM(v) FROM so_db..so_start"))
    End Sub

    <Fact>
    Public Sub EditedScheduleIsReadBackWithEachValueInItsPlace()
        MakeJob("so_sched", "SELECT 1")
        Listed("so_sched").Schedules.AddSchedule("weekly", True, 8, 2, 1, 0, 0, 1, 20260101, 99991231, 60000, 235959)

        ' ezmsJobSchedule's OK on the existing schedule: every 2 weeks on Monday, Wednesday and Friday, every 2 hours.
        Listed("so_sched").Schedules.Schedule("weekly").UpdateSchedule("every other week", False, 8, 8, 2, 42, 2, 0, 20270131, 180000, 20260201, 80000)

        Dim objSchedule = Listed("so_sched").Schedules.Schedule("every other week")
        Assert.False(objSchedule.Enabled)
        Assert.Equal({8, 42, 8, 2, 0, 2, 20260201, 20270131, 80000, 180000},
                     {objSchedule.FreqType, objSchedule.FreqInterval, objSchedule.FreqSubdayType, objSchedule.FreqSubdayInterval, objSchedule.FreqRelativeInterval,
                      objSchedule.FreqRecurrenceFactor, objSchedule.ActiveStartDate, objSchedule.ActiveEndDate, objSchedule.ActiveStartTime, objSchedule.ActiveEndTime})

        objSchedule.Delete()
        Assert.False(Listed("so_sched").HasSchedule)
    End Sub

    <Fact>
    Public Sub PageListsTheSelectedServersJobsAndCountsThemInItsHeader()
        MakeJob("so_shown", "SELECT 1")
        Dim typModule = GetType(frmEntSchedule).Assembly.GetType("BelvoNor.Pro.Console.EnterpriseModule")
        typModule.GetProperty("Servers", Flags).SetValue(Nothing, s_colServers)
        WithConsoleTree(Function(objTree) If(objTree.NodesDatabases(m_objServer.ServerGroupName, m_objServer.Name)?.Count, 0) > 0,
            Sub(objTree)
                objTree.SetSelection(m_objServer.ServerGroupName, m_objServer.Name)
                Using frm As New frmEntSchedule()
                    Dim lstJobs = DirectCast(Part(frm, "lstJobs"), Windows.Forms.ListView), grpFilter = DirectCast(Part(frm, "grpFilter"), Windows.Forms.GroupBox)
                    ' The header is the page's: its text changes on the page's thread only.
                    Dim trdPage = Threading.Thread.CurrentThread, bolElsewhere As Boolean = False
                    AddHandler grpFilter.TextChanged, Sub() If Threading.Thread.CurrentThread IsNot trdPage Then bolElsewhere = True
                    Try
                        frm.Show()
                        WaitFor(Function() lstJobs.Items.ContainsKey(m_objServer.Name & "_so_shown") AndAlso grpFilter.Text.EndsWith("Displaying " & lstJobs.Items.Count & " items >>>"), "listed and counted")
                    Finally
                        frm.Close()
                    End Try
                    Assert.False(bolElsewhere, "header text changed off the page's thread")
                End Using
            End Sub)
    End Sub
End Class
