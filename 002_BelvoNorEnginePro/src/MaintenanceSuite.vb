' A maintenance suite is identified only by its name on one server and keeps no other state. Its
' rules come from a fresh MaintenanceSuiteRuleCollection built on each read of Rules, and Delete
' removes the stored rows for the name after a privilege check.
Imports BelvoNor.Engine.Base

Public Class MaintenanceSuite

#Region " Class Members "

    Private m_objServer As SQLServer
    Private m_strSuiteName As String

#End Region

#Region " Constructors "

    Public Sub New(ByRef objServer As SQLServer, ByVal strSuiteName As String)
        m_objServer = objServer
        m_strSuiteName = strSuiteName
    End Sub

#End Region

#Region " Properties "

    Private ReadOnly Property Server() As SQLServer
        Get
            Return m_objServer
        End Get
    End Property

    Public ReadOnly Property Name() As String
        Get
            Return m_strSuiteName
        End Get
    End Property

    ''' <summary>
    ''' Each read constructs a new collection, so callers that iterate or edit the rules should keep
    ''' the returned instance instead of reading Rules repeatedly.
    ''' </summary>
    Public ReadOnly Property Rules() As MaintenanceSuiteRuleCollection
        Get
            Return New MaintenanceSuiteRuleCollection(Server, Name)
        End Get
    End Property

#End Region

#Region " Functions "

    ''' <summary>
    ''' Requires the MaintenanceAdministrator privilege, then deletes every row with this suite name.
    ''' Collections that already hold this object keep it.
    ''' </summary>
    Public Sub Delete()
        Server.ValidateSecurity(PrivilegesBASE.PrivilegesEnum.MaintenanceAdministrator, True)
        Server.ServerCollection.SqlManageServer.Query.ExecuteNonQuery("DELETE sqlmanage..ET_RULES_SUITE WHERE [suite_name] = N'" & Replace(Name, "'", "''") & "'")
    End Sub

#End Region

End Class
