Imports System.Reflection
Imports System.Windows.Forms
Imports BelvoNor.Engine.Base
Imports BelvoNor.Engine.Pro
Imports BelvoNor.Pro.Console

''' <summary>
''' The server tree's jobs (003 usrTreeServer and its dialogs) against the SQL Server stand-in: the
''' add-server login fed by the registration dialog, the removal of a server and of a database, each
''' run in its action form as the tree runs it (under Xvfb), and the SQL Agent service controlled as
''' the service status dialog's links control it. SERVER1 is registered and removed here; it is
''' logged in again afterwards, as the other classes of the collection found it.
''' </summary>
<Collection("StandIn")>
Public Class ServersTreeTests
    Private Shared s_objLoggedIn As StandInFixture, s_colServers As SQLServerCollection
    Private ReadOnly m_objStandIn As StandInFixture
    Private Const Flags As BindingFlags = BindingFlags.Public Or BindingFlags.NonPublic Or BindingFlags.Instance Or BindingFlags.Static

    Public Sub New(ByVal objStandIn As StandInFixture)
        m_objStandIn = objStandIn
        SyncLock GetType(ServersTreeTests)
            If s_objLoggedIn IsNot objStandIn Then
                Dim objAD As New ADirectory("", "", "")
                s_colServers = New SQLServerCollection(objStandIn.ServerName(0), True, StandInFixture.Login, StandInFixture.Password, False, objAD)
                Assert.True(New clsActionLogin(s_colServers.SqlManageServer).Login(Nothing))
                s_colServers.Add(objStandIn.ServerName(2), True, StandInFixture.Login, StandInFixture.Password, False, "", objAD)
                Assert.True(New clsActionLogin(s_colServers(objStandIn.ServerName(2))).Login(Nothing))
                s_objLoggedIn = objStandIn
            End If
        End SyncLock
        ' The console's global server collection, which the dialogs and action forms read.
        GetType(frmQuery).Assembly.GetType("BelvoNor.Pro.Console.EnterpriseModule").GetProperty("Servers", Flags).SetValue(Nothing, s_colServers)
    End Sub

    ''' <summary>
    ''' Shows an action form as the tree does and waits for its steps; returns the failed steps, each
    ''' as "step: message".
    ''' </summary>
    Private Shared Function Run(ByVal frm As ezmsActionBase) As List(Of String)
        Using frm
            frm.Show()
            Dim started = Now
            Do Until ActionDone(frm) OrElse (Now - started).TotalSeconds > 180
                Application.DoEvents()
                Threading.Thread.Sleep(20)
            Loop
            Assert.True(ActionDone(frm), "timed out")
            Application.DoEvents()
            Dim lstFailed = DirectCast(GetType(ezmsActionBase).GetProperty("lstActionFailed", Flags).GetValue(frm), System.Windows.Forms.ListView)
            Return lstFailed.Items.Cast(Of ListViewItem).Select(Function(r) r.SubItems(1).Text & ": " & r.SubItems(2).Text).ToList()
        End Using
    End Function

    ''' <summary>The registration dialog's server list for a name and a port, as typed in it.</summary>
    Private Shared Function DialogServerList(ByVal strName As String, ByVal strPort As String) As Collection
        Using dlg As New ezmsRegServerDialog()
            DirectCast(GetType(ezmsRegServerDialog).GetProperty("txtServerName", Flags).GetValue(dlg), TextBox).Text = strName
            DirectCast(GetType(ezmsRegServerDialog).GetProperty("txtPort", Flags).GetValue(dlg), TextBox).Text = strPort
            Return dlg.ServerList
        End Using
    End Function

    ''' <summary>The add-server login as the tree's "+" button starts it, for SERVER1 typed as name and port.</summary>
    Private Function RegisterServer1() As List(Of String)
        Return Run(New frmActionMainLogin(DialogServerList("127.0.0.1", CStr(m_objStandIn.Ports(1))), True, StandInFixture.Login, StandInFixture.Password, False, "Tree group"))
    End Function

    Private Function RegisteredRows(ByVal strServerName As String) As Integer
        Return s_colServers.SqlManageServer.Query.ExecuteScalar("SELECT COUNT(*) FROM sqlmanage..ET_SERVERS WHERE server_name = N'" & strServerName & "'")
    End Function

    ''' <summary>SERVER1 logged in again by the program, with its sqlmanage database, jobs and this repository's name.</summary>
    Private Function LoggedInServer1() As SQLServer
        Dim objServer As New SQLServer(s_colServers, m_objStandIn.ServerName(1), True, StandInFixture.Login, StandInFixture.Password, False, True, False, True, True, "", New ADirectory("", "", ""))
        Assert.True(New clsActionLogin(objServer).Login(Nothing))
        objServer.SQLManage.ServerDetails.UpdateRepository(s_colServers.SqlManageServer.Name)
        Return objServer
    End Function

    <Fact>
    Public Sub RegistrationListJoinsThePortWithACommaAndLeavesTheDefaultOut()
        Assert.Equal({"srv1,1433"}, DialogServerList(" srv1 ", "1433").Cast(Of String))
        Assert.Equal({"srv1"}, DialogServerList("srv1", "Default").Cast(Of String))
        Assert.Equal({"srv1"}, DialogServerList("srv1", "").Cast(Of String))
    End Sub

    <Fact>
    Public Sub ServerIsRegisteredOnceAndRefusedWhenRegisteredHereOrWithAnotherRepository()
        Dim strName = m_objStandIn.ServerName(1)
        s_colServers.Servers.Remove(strName)
        If s_colServers.SqlManageServer.SQLManage.RepositoryRegisteredServers(strName) IsNot Nothing Then s_colServers.SqlManageServer.SQLManage.RepositoryRegisteredServers(strName).Delete()
        Try
            RegisterServer1()
            Assert.Equal(1, RegisteredRows(strName))
            Assert.Equal("Tree group", s_colServers(strName).ServerGroupName)
            Assert.Equal(s_colServers.SqlManageServer.Name, s_colServers(strName).SQLManage.ServerDetails.RepositoryServer)

            ' Already in this repository's collection.
            Assert.Contains(RegisterServer1(), Function(f) f.EndsWith("Server '" & strName & "' is already registered with this repository"))
            Assert.Equal(1, RegisteredRows(strName))

            ' Not in the collection, but the server names another repository.
            Dim objServer = s_colServers(strName)
            s_colServers.Servers.Remove(strName)
            objServer.SQLManage.ServerDetails.UpdateRepository("ELSEWHERE,1433")
            Assert.Contains(RegisterServer1(), Function(f) f.Contains("is already registered with a different repository (ELSEWHERE,1433)"))
            Assert.False(s_colServers.Servers.ContainsKey(strName))
            Assert.Equal("ELSEWHERE,1433", New SQLServer(s_colServers, strName, True, StandInFixture.Login, StandInFixture.Password, False, True, False, False, False, "", New ADirectory("", "", "")).SQLManage.ServerDetails.RepositoryServer)
        Finally
            s_colServers.Add(LoggedInServer1())
        End Try
    End Sub

    <Fact>
    Public Sub UnregisteredServerLosesItsRegistrationItsJobsAndItsDatabase()
        Dim strName = m_objStandIn.ServerName(1)
        If RegisteredRows(strName) = 0 OrElse s_colServers(strName) Is Nothing Then
            s_colServers.Servers.Remove(strName)
            RegisterServer1()
        End If
        Dim objServer = s_colServers(strName)
        Dim strJobs = "SELECT COUNT(*) FROM msdb..sysjobs WHERE name LIKE N'EZMENT_%'"
        Assert.NotEqual(0, objServer.Query.ExecuteScalar(strJobs))
        Try
            ' ezmsRemoveServer with "remove all settings" ticked (which ticks the rules too).
            Dim colSelection As New TreeSelectionCollection
            colSelection.Add(TreeSelection.TreeSelectionTypeEnum.Server, "Tree group", strName, "", "", objServer)
            Run(New frmActionRemoveServer(colSelection, True, True))

            Assert.Equal(0, RegisteredRows(strName))
            Assert.False(s_colServers.Servers.ContainsKey(strName))
            Assert.Equal(0, objServer.Query.ExecuteScalar(strJobs))
            Assert.Equal(0, objServer.Query.ExecuteScalar("SELECT COUNT(*) FROM master..sysdatabases WHERE name = N'sqlmanage'"))
        Finally
            s_colServers.Add(LoggedInServer1())
        End Try
    End Sub

    <Fact>
    Public Sub DisconnectedServerKeepsItsDatabaseAndNamesNoRepository()
        Dim strName = m_objStandIn.ServerName(2)
        Dim objServer = s_colServers(strName)
        s_colServers.SqlManageServer.SQLManage.RepositoryRegisteredServers.AddServer(strName, True, StandInFixture.Login, StandInFixture.Password, 10, False, "")
        Try
            Dim colSelection As New TreeSelectionCollection
            colSelection.Add(TreeSelection.TreeSelectionTypeEnum.Server, "", strName, "", "", objServer)
            Run(New frmActionRemoveServer(colSelection, False, False))

            Assert.Equal(0, RegisteredRows(strName))
            Assert.Equal(1, objServer.Query.ExecuteScalar("SELECT COUNT(*) FROM master..sysdatabases WHERE name = N'sqlmanage'"))
            Assert.Equal("", objServer.Query.ExecuteScalar("SELECT repository_server FROM sqlmanage..ET_SERVER_DETAILS"))
        Finally
            objServer.SQLManage.ServerDetails.UpdateRepository(s_colServers.SqlManageServer.Name)
            s_colServers.Add(objServer)
        End Try
    End Sub

    <Fact>
    Public Sub EmptyDatabaseIsCreatedAndTheRemoveActionDeletesIt()
        Dim objServer = s_colServers(m_objStandIn.ServerName(2))
        objServer.Query.ExecuteNonQuery("IF DB_ID(N'tree new') IS NOT NULL DROP DATABASE [tree new]")
        ' As ezmsCreateNewDBDialog sends its default values.
        objServer.NewEmptyDatabase("tree new", objServer.SQLDefaultDataLocation, objServer.SQLDefaultLogLocation, "3", "2", "", "", "10%", "10%", "")
        Assert.True(objServer.Databases.ContainsKey("tree new"))

        Dim colSelection As New TreeSelectionCollection
        colSelection.Add(TreeSelection.TreeSelectionTypeEnum.Database, "", objServer.Name, "tree new", "", Nothing)
        Assert.Empty(Run(New frmActionDbRemove(colSelection, frmActionDbRemove.DbRemoveTypeEnum.DELETE, False)))
        Assert.Equal(0, objServer.Query.ExecuteScalar("SELECT COUNT(*) FROM master..sysdatabases WHERE name = N'tree new'"))
    End Sub

    <Fact>
    Public Sub AgentServiceStopsPausesAndStartsThroughXpServicecontrol()
        Dim objService As Service = s_colServers(m_objStandIn.ServerName(2)).Agent.Service
        ' Late bound: its ServiceControllerStatus is read by name.
        Dim objStatus As Object = objService
        Try
            ' The service status dialog's links queue these (their Object forms call them with True).
            objService.Stop(True)
            Assert.Equal("Stopped", objStatus.Status().ToString())
            objService.Start(True)
            Assert.Equal("Running", objStatus.Status().ToString())
            objService.PauseContinue(True)
            Assert.Equal("Paused", objStatus.Status().ToString())
            objService.PauseContinue(True)
            Assert.Equal("Running", objStatus.Status().ToString())
        Finally
            If objStatus.Status().ToString() <> "Running" Then objService.Start(True)
        End Try
    End Sub

    ''' <summary>The service status dialog closed right after its Restart link still leaves the service running.</summary>
    <Fact>
    Public Sub AgentServiceRestartedFromTheStatusDialogRunsAfterTheDialogCloses()
        Dim objService As Service = s_colServers(m_objStandIn.ServerName(2)).Agent.Service
        Dim objStatus As Object = objService
        Try
            Using frm As New ezmsServiceStatusPopup(New ServiceCollection(objService))
                frm.Show()
                GetType(ezmsServiceStatusPopup).GetMethod("lnkRestart_LinkClicked", Flags).Invoke(frm, {Nothing, Nothing})
                WaitFor(Function() objStatus.Status().ToString() = "Stopped")
                frm.Close()
            End Using
            Threading.Thread.Sleep(1000)
            Assert.Equal("Running", objStatus.Status().ToString())
        Finally
            If objStatus.Status().ToString() <> "Running" Then objService.Start(True)
        End Try
    End Sub

End Class
