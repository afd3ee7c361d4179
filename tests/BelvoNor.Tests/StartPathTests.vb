Imports BelvoNor.Engine.Base
Imports BelvoNor.Engine.Pro
Imports BelvoNor.Pro.Console
Imports Microsoft.Win32

''' <summary>
''' The console's start (frmEntMainPage.SQLManageMainLogin and frmActionMainLogin) through the engine
''' steps it runs: the repository saved in the registry, the repository login, a server added by the
''' add-server login, and the next start reading it back. The login runs on a stand-in of its own, so
''' that the repository starts empty as on a first start.
''' </summary>
Public Class StartPathTests

    <Fact>
    Public Sub RepositoryServerSavedInTheRegistryIsReadBack()
        ' The subkey name is the encrypted server name: Mono lower-cases key names.
        Dim strApplication As String = "StartPathTests " & Guid.NewGuid().ToString("N")
        Try
            Call New SQLManageRegistry(strApplication).Servers.AddServer("Repository,14330", True, "sa", "standin")
            Dim colServers As SQLManageRegistryServerCollection = New SQLManageRegistry(strApplication).Servers
            Assert.Equal(1, colServers.Count)
            Assert.Equal("Repository,14330", colServers(0).Name)
            Assert.True(colServers(0).SqlAuthentication)
            Assert.Equal("sa", colServers(0).UserName)
            Assert.Equal("standin", colServers(0).Password)
        Finally
            Registry.LocalMachine.DeleteSubKeyTree("SOFTWARE\dalroVo\" & strApplication)
        End Try
    End Sub

    <Fact>
    Public Sub RepositoryServerRemovedAndSavedAgainIsReadBack()
        Dim strApplication As String = "StartPathTests " & Guid.NewGuid().ToString("N")
        Try
            Dim colServers As SQLManageRegistryServerCollection = New SQLManageRegistry(strApplication).Servers
            colServers.AddServer("Repository,14330", True, "sa", "standin")
            colServers(0).Delete()
            colServers.AddServer("Repository,14330", True, "sa", "second")
            colServers.RemoveAllServers()
            colServers.AddServer(" Repository,14330 ", True, "sa", "third")
            colServers(0).Password = "fourth"
            Dim colNext As SQLManageRegistryServerCollection = New SQLManageRegistry(strApplication).Servers
            Assert.Equal(1, colNext.Count)
            Assert.Equal("Repository,14330", colNext(0).Name)
            Assert.Equal("fourth", colNext(0).Password)
        Finally
            Registry.LocalMachine.DeleteSubKeyTree("SOFTWARE\dalroVo\" & strApplication)
        End Try
    End Sub

    <Fact>
    Public Sub FirstStartMakesTheRepositoryAndRegistersAServerThatTheNextStartLoads()
        Using objStandIn As New StandInFixture()
            Dim objAD As New ADirectory("", "", "")

            ' Repository login: sqlmanage and the repository's tables are made.
            Dim colServers As New SQLServerCollection(objStandIn.ServerName(0), True, StandInFixture.Login, StandInFixture.Password, False, objAD)
            Assert.False(colServers.SqlManageServer.Databases.ContainsKey("sqlmanage"))
            Assert.True(New clsActionLogin(colServers.SqlManageServer).Login(Nothing))
            For Each objTable As Table In colServers.SqlManageServer.SQLManage.Settings.Tables
                If objTable.IsServerTable Then Assert.True(objTable.Exists, objTable.Name)
            Next

            ' Add-server login (frmActionMainLogin.SQLManageAddServer), then the registration.
            Dim objServer As New SQLServer(colServers, objStandIn.ServerName(1), True, StandInFixture.Login, StandInFixture.Password, False, True, False, True, True, "Start group", objAD)
            colServers.Add(objServer)
            Assert.True(New clsActionLogin(objServer).Login(Nothing))
            colServers.SqlManageServer.SQLManage.RepositoryRegisteredServers.AddServer(objServer.Name, True, StandInFixture.Login, StandInFixture.Password, 10, False, "Start group")

            ' Next start: the repository is verified and its registered server is loaded from ET_SERVERS.
            Dim colNext As New SQLServerCollection(objStandIn.ServerName(0), True, StandInFixture.Login, StandInFixture.Password, False, objAD)
            Assert.True(New clsActionLogin(colNext.SqlManageServer).Login(Nothing))
            Dim objRegistered As SQLManageRegisteredServer = colNext.SqlManageServer.SQLManage.RepositoryRegisteredServers.Cast(Of SQLManageRegisteredServer).Single()
            Assert.Equal(objStandIn.ServerName(1), objRegistered.ServerName)
            Assert.Equal(StandInFixture.Password, objRegistered.Password)
            Assert.Equal("Start group", objRegistered.ServerGroupName)
            Assert.Equal("", colNext.Add(objRegistered.ServerName, objRegistered.SqlAuthentication, objRegistered.UserName, objRegistered.Password, objRegistered.UseOleDb, objRegistered.ServerGroupName, objAD))
            Assert.Equal(objStandIn.ServerName(0), colNext(objRegistered.ServerName).SQLManage.ServerDetails.RepositoryServer)
        End Using
    End Sub

End Class
