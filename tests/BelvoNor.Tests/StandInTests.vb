Imports System.Data.SqlClient
Imports BelvoNor.Engine.Base

''' <summary>
''' The SQL Server stand-in (stubs/SqlServer) as the program reaches it: through SQLServerBASE.Query
''' and plain SqlClient connections.
''' </summary>
<Collection("StandIn")>
Public Class StandInTests
    Private ReadOnly m_objStandIn As StandInFixture
    Private ReadOnly m_objServer As SQLServerBASE

    Public Sub New(ByVal objStandIn As StandInFixture)
        m_objStandIn = objStandIn
        m_objServer = New SQLServerBASE(objStandIn.ServerName(1), True, StandInFixture.Login, StandInFixture.Password, False, True, False, False, False, "")
    End Sub

    Private Function Open() As SqlConnection
        Dim objConnection As New SqlConnection(m_objStandIn.ConnectionString(1) & " Pooling=false;")
        objConnection.Open()
        Return objConnection
    End Function

    <Fact>
    Public Sub ConnectionCheckAcceptsTheSqlLoginAndRefusesAWrongPassword()
        Assert.True(m_objServer.Query.CheckSQLConnection())
        Dim objWrong As New SQLServerBASE(m_objStandIn.ServerName(1), True, StandInFixture.Login, "wrong", False, False, False, False, False, "")
        Assert.False(objWrong.Query.CheckSQLConnection())
    End Sub

    <Fact>
    Public Sub IfElseInsideWhileTakesTheBranchOfEachPass()
        Assert.Equal("eoeo", m_objServer.Query.ExecuteScalar("DECLARE @i int, @s nvarchar(10) SET @i = 0 SET @s = N'' " &
            "WHILE @i < 4 BEGIN IF @i % 2 = 0 SET @s = @s + N'e' ELSE SET @s = @s + N'o' SET @i = @i + 1 END SELECT @s"))
    End Sub

    <Fact>
    Public Sub ProcedureTakesPositionalDefaultAndOutputArguments()
        m_objServer.Query.ExecuteNonQuery("IF DB_ID(N'si_proc') IS NULL CREATE DATABASE [si_proc]")
        m_objServer.Query.ExecuteNonQuery("IF OBJECT_ID(N'si_proc..P_DOUBLE') IS NOT NULL DROP PROCEDURE P_DOUBLE", 60, "si_proc")
        m_objServer.Query.ExecuteNonQuery("CREATE PROCEDURE P_DOUBLE @a int, @b nvarchar(10) = N'dflt', @c int OUTPUT AS SET @c = @a * 2 SELECT @b AS b RETURN 7", 60, "si_proc")

        Dim objData = m_objServer.Query.GetDataSet("DECLARE @r int, @o int EXEC @r = si_proc..P_DOUBLE 5, @c = @o OUTPUT SELECT @r AS r, @o AS o")

        Assert.Equal("dflt", objData.Tables(0).Rows(0)("b"))
        Assert.Equal(New Object() {7, 10}, objData.Tables(1).Rows(0).ItemArray)
    End Sub

    <Fact>
    Public Sub TempTableBelongsToTheConnectionThatMadeIt()
        Using objOwner = Open(), objOther = Open()
            Call New SqlCommand("CREATE TABLE #si_t (id int IDENTITY(1, 1), name nvarchar(20)) INSERT #si_t VALUES (N'a') INSERT INTO #si_t (name) SELECT name FROM #si_t", objOwner).ExecuteNonQuery()

            Assert.Equal(2, New SqlCommand("SELECT MAX(id) FROM #si_t WHERE name = N'A'", objOwner).ExecuteScalar())
            Dim objError = Assert.Throws(Of SqlException)(Function() New SqlCommand("SELECT COUNT(*) FROM #si_t", objOther).ExecuteScalar())
            Assert.Equal(208, objError.Number)
        End Using
    End Sub

    <Fact>
    Public Sub TempTableOfAProcedureEndsWithItAndHidesNoCallersTable()
        m_objServer.Query.ExecuteNonQuery("IF OBJECT_ID(N'tempdb..P_SI_INNER') IS NULL EXEC (N'CREATE PROCEDURE P_SI_INNER AS CREATE TABLE #si_scope (a int) INSERT #si_scope VALUES (2) INSERT #si_scope VALUES (3)')", 60, "tempdb")

        Assert.Equal(1, m_objServer.Query.ExecuteScalar("CREATE TABLE #si_scope (a int) INSERT #si_scope VALUES (1) EXEC tempdb..P_SI_INNER EXEC tempdb..P_SI_INNER SELECT COUNT(*) FROM #si_scope", 60, True, "", False))
    End Sub

    <Fact>
    Public Sub WriterWaitsOnlyForATransactionThatWroteAndShowsAsBlocked()
        Using objA = Open(), objB = Open(), objC = Open()
            Call New SqlCommand("CREATE TABLE tempdb..si_lock (v int) INSERT tempdb..si_lock VALUES (0)", objA).ExecuteNonQuery()
            Dim objTran = objA.BeginTransaction()
            ' an open transaction that has run nothing holds no lock
            Call New SqlCommand("UPDATE tempdb..si_lock SET v = 1", objB) With {.CommandTimeout = 5}.ExecuteNonQuery()
            Call New SqlCommand("UPDATE tempdb..si_lock SET v = 2", objA, objTran).ExecuteNonQuery()
            Dim intA = CInt(New SqlCommand("SELECT @@SPID", objA, objTran).ExecuteScalar())
            Dim objWriter = Threading.Tasks.Task.Run(Sub() Call New SqlCommand("UPDATE tempdb..si_lock SET v = 3", objB) With {.CommandTimeout = 60}.ExecuteNonQuery())
            Dim started = Now, intBlocked As Integer
            Do Until intBlocked = intA OrElse (Now - started).TotalSeconds > 20
                Threading.Thread.Sleep(100)
                intBlocked = CInt(New SqlCommand("SELECT ISNULL(MAX(blocked), 0) FROM master..sysprocesses WHERE status = N'suspended'", objC).ExecuteScalar())
            Loop
            Assert.Equal(intA, intBlocked)

            objTran.Rollback()

            Assert.True(objWriter.Wait(20000))
            Assert.Equal(3, New SqlCommand("SELECT v FROM tempdb..si_lock", objC).ExecuteScalar())
        End Using
    End Sub

    <Fact>
    Public Sub RaisedErrorReachesTheClientWhileTheBatchGoesOn()
        Using objConnection = Open()
            Dim objError = Assert.Throws(Of SqlException)(Function() New SqlCommand("RAISERROR(N'bad %s', 16, 1, N'thing') CREATE TABLE #si_after (id int)", objConnection).ExecuteNonQuery())
            Assert.Equal(16, objError.Class)
            Assert.Equal("bad thing", objError.Errors(0).Message)
            Assert.Equal(0, New SqlCommand("SELECT COUNT(*) FROM #si_after", objConnection).ExecuteScalar())
        End Using
    End Sub

    <Fact>
    Public Sub StatementItCannotRunIsAnErrorNotASuccess()
        Dim objError = Assert.Throws(Of SqlException)(Function() m_objServer.Query.ExecuteNonQuery("CREATE TRIGGER T_SI ON si_x FOR INSERT AS PRINT 1"))
        Assert.Equal(50000, objError.Number)
        Assert.Contains("not supported by the stand-in", objError.Errors(0).Message)
    End Sub

    <Fact>
    Public Sub RolledBackInsertLeavesNoRow()
        m_objServer.Query.ExecuteNonQuery("IF OBJECT_ID(N'tempdb..si_tx') IS NULL CREATE TABLE tempdb..si_tx (id int)")
        m_objServer.Query.ExecuteNonQuery("BEGIN TRAN INSERT tempdb..si_tx VALUES (1) ROLLBACK TRAN")
        Assert.Equal(0, m_objServer.Query.ExecuteScalar("SELECT COUNT(*) FROM tempdb..si_tx"))
    End Sub

    <Fact>
    Public Sub RepositoryTableIsCreatedThenVerifiedWithANewColumn()
        m_objServer.Query.ExecuteNonQuery("IF DB_ID(N'sqlmanage') IS NULL CREATE DATABASE [sqlmanage]")
        Dim objTable As New TableBASE(m_objServer, "sqlmanage", "ET_SI_TABLE", 1, True, False)
        objTable.Columns.Add("id", "int", 0, False, True, True)
        objTable.Columns.Add("server_name", "nvarchar", 50)
        Assert.Equal("CREATED", objTable.Verify())

        objTable.Columns.Add("active", "bit")
        Assert.Equal("EXISTS", objTable.Verify())
        m_objServer.Query.ExecuteNonQuery("INSERT sqlmanage..ET_SI_TABLE VALUES (N'one', 1)")
        Assert.Equal(True, m_objServer.Query.ExecuteScalar("SELECT active FROM sqlmanage..ET_SI_TABLE WHERE id = @@IDENTITY"))
    End Sub

    <Fact>
    Public Sub TableInItsOwnDatabaseKeepsItsTypeWhenWidenedAndIsDropped()
        m_objServer.Query.ExecuteNonQuery("IF DB_ID(N'si_own') IS NULL CREATE DATABASE [si_own]")
        For Each intLength In {20, 40}
            Dim objTable As New TableBASE(m_objServer, "si_own", "ET_SI_OWN", 1, True, False)
            objTable.Columns.Add("code", "varchar", intLength, False)
            objTable.Verify()
        Next
        Assert.Equal({40, 167, 0}, m_objServer.Query.ExecuteDataSelect("SELECT prec, xtype, isnullable FROM si_own..syscolumns WHERE name = N'code'").Rows(0).ItemArray.Select(Function(x) CInt(x)).ToArray())

        Call New TableBASE(m_objServer, "si_own", "ET_SI_OWN", 1, True, False).Delete()
        Assert.Equal(0, m_objServer.Query.ExecuteScalar("SELECT COUNT(*) FROM si_own..sysobjects WHERE name = N'ET_SI_OWN'"))
    End Sub

    <Fact>
    Public Sub DatabaseSetOfflineShowsInPropertiesAndCannotBeUsed()
        m_objServer.Query.ExecuteNonQuery("IF DB_ID(N'si_offline') IS NULL CREATE DATABASE [si_offline]")
        m_objServer.Query.ExecuteNonQuery("ALTER DATABASE [si_offline] SET OFFLINE WITH ROLLBACK IMMEDIATE")

        Assert.Equal("OFFLINE", m_objServer.Query.ExecuteScalar("SELECT DATABASEPROPERTYEX(name, N'Status') FROM master..sysdatabases WHERE name = N'si_offline'"))
        Assert.Equal(942, Assert.Throws(Of SqlException)(Function() m_objServer.Query.ExecuteNonQuery("USE [si_offline]")).Number)
        m_objServer.Query.ExecuteNonQuery("ALTER DATABASE [si_offline] SET ONLINE")
    End Sub

    <Fact>
    Public Sub StartedJobFollowsItsStepActionsAndWritesHistory()
        Call New SqlJobCollection(m_objServer).AddJobSecure("si_job", True, "stand-in test", "si_category", StandInFixture.Login)
        Dim objJob = (New SqlJobCollection(m_objServer, Nothing, "si_job"))("si_job")
        objJob.Steps.AddStepSecure("fails", SqlJobStep.StepSubSystemEnum.TSQL, "RAISERROR(N'step one fails', 16, 1)", SqlJobStep.OnStepActionEnum.QuitJobReportingSuccess, 0, SqlJobStep.OnStepActionEnum.GoToStep, 3, "tempdb", "", 0, 0)
        objJob.Steps.AddStepSecure("skipped", SqlJobStep.StepSubSystemEnum.TSQL, "SELECT 1", SqlJobStep.OnStepActionEnum.QuitJobReportingFailure, 0, SqlJobStep.OnStepActionEnum.QuitJobReportingFailure, 0, "tempdb", "", 0, 0)
        objJob.Steps.AddStepSecure("recovers", SqlJobStep.StepSubSystemEnum.TSQL, "PRINT N'done'", SqlJobStep.OnStepActionEnum.QuitJobReportingSuccess, 0, SqlJobStep.OnStepActionEnum.QuitJobReportingFailure, 0, "tempdb", "", 0, 0)

        objJob.StartJobSecure()

        Dim started = Now, colHistory As SqlJobHistoryCollection
        Do
            Threading.Thread.Sleep(200)
            colHistory = (New SqlJobCollection(m_objServer, Nothing, "si_job"))("si_job").History
        Loop Until colHistory.Cast(Of SqlJobHistory).Any(Function(h) h.StepId = 0) OrElse (Now - started).TotalSeconds > 20
        Dim history = colHistory.Cast(Of SqlJobHistory).OrderBy(Function(h) h.StepId).ToList()
        Assert.Equal({0, 1, 3}, history.Select(Function(h) h.StepId).ToArray())
        ' run_status: 1 succeeded, 0 failed
        Assert.Equal({1, 0, 1}, history.Select(Function(h) CInt(h.RunStatus)).ToArray())
    End Sub

    <Fact>
    Public Sub ScheduledJobRunsWhenItsScheduleComesDue()
        m_objServer.Query.ExecuteNonQuery("CREATE TABLE tempdb..si_sched (a int) EXEC msdb..sp_add_job @job_name = N'si_sched' EXEC msdb..sp_add_jobserver @job_name = N'si_sched' " &
            "EXEC msdb..sp_add_jobstep @job_name = N'si_sched', @step_name = N'one', @command = N'INSERT tempdb..si_sched VALUES (1)', @database_name = N'tempdb' " &
            "EXEC msdb..sp_add_jobschedule @job_name = N'si_sched', @name = N'every second', @freq_type = 4, @freq_interval = 1, @freq_subday_type = 2, @freq_subday_interval = 1")
        ' the job's outcome is written after its step's row, so it is the outcome that is waited for
        Dim strRuns = "SELECT COUNT(*) FROM msdb..sysjobhistory h JOIN msdb..sysjobs j ON h.job_id = j.job_id WHERE j.name = N'si_sched' AND h.step_id = 0 AND h.message LIKE N'%invoked by Schedule%'"
        Dim started = Now
        Do Until CInt(m_objServer.Query.ExecuteScalar(strRuns)) >= 2 OrElse (Now - started).TotalSeconds > 20
            Threading.Thread.Sleep(300)
        Loop
        Assert.True(CInt(m_objServer.Query.ExecuteScalar(strRuns)) >= 2)
        Assert.True(CInt(m_objServer.Query.ExecuteScalar("SELECT COUNT(*) FROM tempdb..si_sched")) >= 2)
        m_objServer.Query.ExecuteNonQuery("EXEC msdb..sp_update_job @job_name = N'si_sched', @enabled = 0")
    End Sub

    <Fact>
    Public Sub RestoreBringsBackTheRowsThatWereBackedUp()
        Dim strFile = IO.Path.Combine(m_objStandIn.Folder, "si_bk.bak")
        m_objServer.Query.ExecuteNonQuery("CREATE DATABASE [si_bk]")
        m_objServer.Query.ExecuteNonQuery("CREATE TABLE si_bk..t (v int) INSERT si_bk..t VALUES (1)")
        m_objServer.Query.ExecuteNonQuery("BACKUP DATABASE [si_bk] TO DISK = N'" & strFile & "' WITH INIT")
        m_objServer.Query.ExecuteNonQuery("INSERT si_bk..t VALUES (2)")

        m_objServer.Query.ExecuteNonQuery("RESTORE DATABASE [si_bk] FROM DISK = N'" & strFile & "' WITH REPLACE")

        Assert.Equal(1, m_objServer.Query.ExecuteScalar("SELECT SUM(v) FROM si_bk..t"))
        Assert.Equal(1, m_objServer.Query.ExecuteScalar("SELECT COUNT(*) FROM msdb..restorehistory h JOIN msdb..backupset b ON h.backup_set_id = b.backup_set_id WHERE h.destination_database_name = N'si_bk'"))
    End Sub

    <Fact>
    Public Sub ParameterizedStatementRunsAsSpExecuteSql()
        Assert.Equal(42L, m_objServer.Query.ExecuteScalar("SELECT @a + 1", 60, True, "", False, Nothing, New SqlParameter() {New SqlParameter("@a", 41L)}))
    End Sub
End Class
