Imports BelvoNor.Engine.Base
Imports BelvoNor.Engine.Pro

''' <summary>
''' The engine calls behind the server tree's menu items (003 usrTreeServer), against the SQL Server
''' stand-in: a repository and a managed server set up as the console's login sets them up, then
''' the database status change, xp_cmdshell on and off, and the server group name; and the size
''' text its summaries and the size columns read back.
''' </summary>
<Collection("StandIn")>
Public Class Handlers003Tests
    Private ReadOnly m_colServers As SQLServerCollection
    Private ReadOnly m_objServer As SQLServer
    ''' <summary>The stand-in whose sqlmanage databases and registration are made, once for all the tests.</summary>
    Private Shared s_objPrepared As StandInFixture

    Public Sub New(ByVal objStandIn As StandInFixture)
        Dim objAD As New ADirectory("", "", "")
        m_colServers = New SQLServerCollection(objStandIn.ServerName(0), True, StandInFixture.Login, StandInFixture.Password, False, objAD)
        m_objServer = New SQLServer(m_colServers, objStandIn.ServerName(2), True, StandInFixture.Login, StandInFixture.Password, False, True, False, False, False, "Group A", objAD)
        m_colServers.Servers(m_objServer.Name.ToUpper) = m_objServer
        If s_objPrepared Is objStandIn Then Return
        For Each objServer As SQLServer In {m_colServers.SqlManageServer, m_objServer}
            If Not objServer.Databases.ContainsKey("sqlmanage") Then objServer.SQLManage.CreateDatabase()
            For Each objTable As Table In objServer.SQLManage.Settings.Tables
                If (objServer.SQLManage.IsSQLManageServer AndAlso objTable.IsServerTable) OrElse (Not objServer.SQLManage.IsSQLManageServer AndAlso objTable.IsUserTable) Then objTable.Verify()
            Next
        Next
        m_colServers.SqlManageServer.SQLManage.RepositoryRegisteredServers.AddServer(m_objServer.Name, True, StandInFixture.Login, StandInFixture.Password, 10, False, "Group A")
        s_objPrepared = objStandIn
    End Sub

    Private Function DatabaseStatus(ByVal strDatabaseName As String) As String
        Return CStr(m_objServer.Query.ExecuteScalar("SELECT CAST(DATABASEPROPERTYEX(N'" & strDatabaseName & "', N'Status') AS NVARCHAR(80))"))
    End Function

    <Fact>
    Public Sub DatabaseGoesOfflineAndBackOnline()
        m_objServer.Query.ExecuteNonQuery("IF DB_ID(N'menu status]') IS NULL CREATE DATABASE [menu status]]]")

        m_objServer.Databases("menu status]").Properties.Status = DatabasePropertiesBASE.StatusEnum.OFFLINE
        Assert.Equal("OFFLINE", DatabaseStatus("menu status]"))

        Dim objProperties As DatabasePropertiesBASE = m_objServer.Databases("menu status]").Properties
        Assert.Equal(DatabasePropertiesBASE.StatusEnum.OFFLINE, objProperties.Status)
        objProperties.Status = DatabasePropertiesBASE.StatusEnum.ONLINE
        Assert.Equal("ONLINE", DatabaseStatus("menu status]"))
    End Sub

    <Fact>
    Public Sub CommandShellIsEnabledAndDisabledWithAdvancedOptionsOff()
        Dim strAdvancedOff As String = "EXEC master..sp_configure 'show advanced options', 0 RECONFIGURE"
        m_objServer.Query.ExecuteNonQuery(strAdvancedOff)
        ' The action form's call, as the tree's menu item queues it.
        Dim objEnable As Action(Of Object) = AddressOf m_objServer.EnableCommandShell
        objEnable.Invoke(Nothing)
        Assert.Equal("menu", m_objServer.Query.ExecuteScalar("EXEC master..xp_cmdshell 'echo menu'"))

        m_objServer.Query.ExecuteNonQuery(strAdvancedOff)
        m_objServer.DisableCommandShell(True)
        Assert.Contains("xp_cmdshell", Assert.ThrowsAny(Of Exception)(Function() m_objServer.Query.ExecuteScalar("EXEC master..xp_cmdshell 'echo menu'")).Message)
    End Sub

    <Fact>
    Public Sub NewGroupNameIsStoredInTheRepository()
        m_objServer.SetServerGroupName("O'Neil group")

        Assert.Equal("O'Neil group", m_objServer.ServerGroupName)
        Assert.Equal("O'Neil group", m_colServers.SqlManageServer.Query.ExecuteScalar("SELECT server_group_name FROM sqlmanage..ET_SERVERS WHERE server_name = N'" & m_objServer.Name & "'"))
        Assert.Contains("O'Neil group", m_colServers.ServerGroupNames.Cast(Of String))
    End Sub

    ''' <summary>
    ''' Size text as FormatBytes writes it is scaled as read: a size column sorts 1.40 MB after
    ''' 1.20 MB (ListViewSorter), and the tree's summed table sizes add 1.50 KB and 1.40 KB to 2.90 KB.
    ''' </summary>
    <Fact>
    Public Sub SizeTextIsScaledAsRead()
        Dim typModule As Type = GetType(BelvoNor.Pro.Console.frmEntMainPage).Assembly.GetType("BelvoNor.Pro.Console.EnterpriseModule")
        Dim fnBytes = Function(strSize As String) CLng(typModule.GetMethod("GetBytesFromString").Invoke(Nothing, {strSize}))
        Dim typSorter As Type = typModule.GetNestedType("ListViewSorter")
        Dim objSorter = DirectCast(Activator.CreateInstance(typSorter, 1, [Enum].ToObject(typSorter.GetNestedType("SortOrderEnum"), 0)), Collections.IComparer)

        Assert.True(objSorter.Compare(New Windows.Forms.ListViewItem({"", "1.40 MB"}), New Windows.Forms.ListViewItem({"", "1.20 MB"})) > 0)
        Assert.Equal("2.90 KB", typModule.GetMethod("FormatBytes").Invoke(Nothing, {CDbl(fnBytes("1.50 KB") + fnBytes("1.40 KB")), True}))
    End Sub

End Class
