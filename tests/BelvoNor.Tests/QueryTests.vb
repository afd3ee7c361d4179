Imports System.Data.SqlClient
Imports BelvoNor.Engine.Base

''' <summary>
''' The query layer (001 Query, QuerySql) through SQLServerBASE.Query, against the SQL Server
''' stand-in in stubs/SqlServer.
''' </summary>
<Collection("StandIn")>
Public Class QueryTests

    Private ReadOnly m_strServerName As String
    Private ReadOnly m_objServer As SQLServerBASE

    Public Sub New(ByVal objStandIn As StandInFixture)
        m_strServerName = objStandIn.ServerName(2)
        m_objServer = New SQLServerBASE(m_strServerName, True, StandInFixture.Login, StandInFixture.Password, False, True, False, False, False, "")
    End Sub

    <Fact>
    Public Sub DataSelectReturnsTheRowsOfTheStatement()
        m_objServer.Query.ExecuteNonQuery("IF OBJECT_ID(N'tempdb..qt_rows') IS NOT NULL DROP TABLE tempdb..qt_rows CREATE TABLE tempdb..qt_rows (id int, name nvarchar(20))")
        m_objServer.Query.ExecuteNonQuery("INSERT tempdb..qt_rows VALUES (1, N'one') INSERT tempdb..qt_rows VALUES (2, N'two')")

        Dim objTable As DataTable = m_objServer.Query.ExecuteDataSelect("SELECT id, name FROM tempdb..qt_rows ORDER BY id")

        Assert.Equal(New Object() {2, "two"}, objTable.Rows(1).ItemArray)
    End Sub

    <Fact>
    Public Sub ScalarReturnsTheFirstValueAndRefusesNullWhenAsked()
        Assert.Equal(42, m_objServer.Query.ExecuteScalar("SELECT 6 * 7"))
        Assert.IsType(Of DBNull)(m_objServer.Query.ExecuteScalar("SELECT NULL"))
        Assert.ThrowsAny(Of Exception)(Function() m_objServer.Query.ExecuteScalar("SELECT NULL", 60, False))
    End Sub

    <Fact>
    Public Sub DataSetHoldsEveryResultSetOfTheBatch()
        Dim objDataSet As DataSet = m_objServer.Query.GetDataSet("SELECT 1 AS a SELECT N'x' AS b, 2 AS c")

        Assert.Equal(2, objDataSet.Tables.Count)
        Assert.Equal("x", objDataSet.Tables(1).Rows(0)("b"))
    End Sub

    <Fact>
    Public Sub DatabaseContextHoldsForTheStatementOnly()
        Assert.Equal("msdb", m_objServer.Query.ExecuteScalar("SELECT DB_NAME()", 60, True, "msdb"))
        ' The pooled connection comes back in its own database, also after a USE in the batch.
        m_objServer.Query.GetDataSet("USE msdb")
        Assert.Equal("master", m_objServer.Query.ExecuteScalar("SELECT DB_NAME()"))
    End Sub

    <Fact>
    Public Sub ServerErrorReachesTheCallerWithItsMessage()
        Dim objException As SqlException = Assert.Throws(Of SqlException)(Function() m_objServer.Query.ExecuteNonQuery("RAISERROR(N'query test failure', 16, 1)"))

        Assert.Equal("query test failure", objException.Message)
    End Sub

    <Fact>
    Public Sub RefusedLoginFailsAtOnceWithTheServersMessage()
        Dim objWrong As New SQLServerBASE(m_strServerName, True, StandInFixture.Login, "wrong", False, False, False, False, False, "")
        Dim dtmStart As DateTime = Now

        Dim objException As Exception = Assert.ThrowsAny(Of Exception)(Function() objWrong.Query.CheckSQLConnection(True))

        Assert.Equal("Login failed for user 'sa'.", objException.Message)
        Assert.True((Now - dtmStart).TotalSeconds < 5)
    End Sub

    <Fact>
    Public Sub ServerSetToOleDbFailsWithoutEndingTheProcess()
        Dim objOle As New SQLServerBASE(m_strServerName, True, StandInFixture.Login, StandInFixture.Password, False, False, True, False, False, "")

        Assert.False(objOle.Query.CheckSQLConnection())
        Assert.Throws(Of NotSupportedException)(Function() objOle.Query.ExecuteScalar("SELECT 1"))
        GC.Collect()
        GC.WaitForPendingFinalizers()
    End Sub

    <Fact>
    Public Sub StatementStopsAtItsTimeOut()
        Dim dtmStart As DateTime = Now

        Assert.ThrowsAny(Of SqlException)(Function() m_objServer.Query.ExecuteNonQuery("WAITFOR DELAY '00:00:10'", 1))

        Assert.True((Now - dtmStart).TotalSeconds < 5)
        Assert.Equal(1, m_objServer.Query.ExecuteScalar("SELECT 1"))
    End Sub

    <Fact>
    Public Sub WrappedStatementIsRolledBackOnError()
        m_objServer.Query.ExecuteNonQuery("IF OBJECT_ID(N'tempdb..qt_tran') IS NOT NULL DROP TABLE tempdb..qt_tran CREATE TABLE tempdb..qt_tran (id int)")

        Assert.ThrowsAny(Of SqlException)(Function() m_objServer.Query.ExecuteScalar("INSERT tempdb..qt_tran VALUES (1) RAISERROR(N'stop', 16, 1)", 60, True, "", True))

        Assert.Equal(0, m_objServer.Query.ExecuteScalar("SELECT COUNT(*) FROM tempdb..qt_tran"))
    End Sub

    <Fact>
    Public Sub MessagesAndErrorsReachTheHandlerOneByOne()
        Dim lstMessages As New List(Of String)
        Dim objHandler As New QueryHandler(Sub(sender As Object, e As SqlInfoMessageEventArgs) lstMessages.Add(e.Errors(0).Class & " " & e.Message), Nothing)

        m_objServer.Query.ExecuteNonQuery("PRINT N'10 percent processed.' PRINT N'20 percent processed.' RAISERROR(N'backup failed', 16, 1)", 60, "", objHandler)
        ' The pooled connection keeps no handler for the next statement.
        m_objServer.Query.ExecuteNonQuery("PRINT N'not for that handler'")

        Assert.Equal(New String() {"0 10 percent processed.", "0 20 percent processed.", "16 backup failed"}, lstMessages.ToArray())
    End Sub

    <Fact>
    Public Sub ParametersCarryTheValuesOfNewStatements()
        Dim objParameters As SqlParameter() = {New SqlParameter("@name", "O'Brien")}

        Assert.Equal("O'Brien!", m_objServer.Query.ExecuteScalar("SELECT @name + N'!'", objParameters:=objParameters))
        ' The same parameters serve a second statement.
        Assert.Equal(1, m_objServer.Query.ExecuteDataSelect("SELECT LEN(@name) - 6 AS n", objParameters:=objParameters).Rows(0)("n"))
    End Sub

    <Fact>
    Public Sub ServerThatNeverAnswersIsNotReadyAtTheTimeOut()
        ' The listener takes the connection but never answers the pre-login.
        Dim objListener As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0)
        objListener.Start()
        Dim objSilent As New SQLServerBASE("127.0.0.1," & CType(objListener.LocalEndpoint, Net.IPEndPoint).Port, True, StandInFixture.Login, StandInFixture.Password, False, False, False, False, False, "")

        Assert.NotEqual("", New QuerySqlConnection(objSilent).WaitForOpenConnection())
        objListener.Stop()
    End Sub

End Class
