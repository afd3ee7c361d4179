' Decides whether the current Active Directory user may see servers or use a privilege. It matches
' the user's group memberships against each repository security profile's AD group and that
' profile's per-server or all-servers privileges. Every check returns True at once when the
' repository's AppSecurity flag is off. ValidateSecurityRepository stores its answers, both grants
' and denials, in a three-level cache of user, server and privilege built from the nested classes,
' and they persist until SecurityValidationCacheClear empties it. The Allow methods and
' ValidateSecurityRepository report failure as False or as an exception, chosen by the caller's
' flag.
Imports BelvoNor.Engine.Base
Public Class SecurityValidation
#Region "Declarations"
    ''' <summary>
    ''' Has to equal the all-servers key used by SecurityProfileCollection, or no all-servers grant
    ''' would ever match.
    ''' </summary>
    Private Const c_strPrivilegeAllServers As String = "--ALL SERVERS--"

    Private m_objServer As SQLServer
    ''' <summary>
    ''' Keyed by user name; ValidateSecurityRepository reads it and SetValidationCacheValue writes
    ''' it.
    ''' </summary>
    Private m_dicSecurityValidationUsersCache As Dictionary(Of String, SecurityValidationUsersCache)
#End Region
#Region "Constructor"
    Public Sub New(ByRef objServer As SQLServer)
        m_objServer = objServer
    End Sub
#End Region
#Region "Properties"
    Private ReadOnly Property Server() As SQLServer
        Get
            Return m_objServer
        End Get
    End Property
    Private ReadOnly Property SecurityValidationCache() As Dictionary(Of String, SecurityValidationUsersCache)
        Get
            ' Created on first use, so readers never see Nothing.
            If m_dicSecurityValidationUsersCache Is Nothing Then m_dicSecurityValidationUsersCache = New Dictionary(Of String, SecurityValidationUsersCache)
            Return m_dicSecurityValidationUsersCache
        End Get
    End Property
#End Region
#Region "Validation Cache Methods"
    ''' <summary>
    ''' Until this is called, ValidateSecurityRepository keeps returning cached results regardless
    ''' of later profile or membership changes.
    ''' </summary>
    Public Sub SecurityValidationCacheClear()
        SecurityValidationCache.Clear()
    End Sub
    ''' <summary>
    ''' Top cache level: one entry per user, holding that user's results per server.
    ''' </summary>
    Public Class SecurityValidationUsersCache
        Private m_strUserName As String
        Private m_dicServers As Dictionary(Of String, SecurityValidationServersCache)
        Public Sub New(ByVal strUserName As String)
            m_strUserName = strUserName
        End Sub
        Public ReadOnly Property Name() As String
            Get
                Return m_strUserName
            End Get
        End Property
        Public ReadOnly Property Servers() As Dictionary(Of String, SecurityValidationServersCache)
            Get
                If m_dicServers Is Nothing Then m_dicServers = New Dictionary(Of String, SecurityValidationServersCache)
                Return m_dicServers
            End Get
        End Property
    End Class
    ''' <summary>
    ''' Middle level: one entry per server name, holding one result per privilege.
    ''' </summary>
    Public Class SecurityValidationServersCache
        Private m_strServerName As String
        Private m_dicValidateSecurityPrivilegesQueryCache As Dictionary(Of PrivilegesBASE.PrivilegesEnum, SecurityValidationPrivilegesCache)
        Public Sub New(ByVal strServerName As String)
            m_strServerName = strServerName
        End Sub
        Public ReadOnly Property ServerName() As String
            Get
                Return m_strServerName
            End Get
        End Property
        Public ReadOnly Property Privileges() As Dictionary(Of PrivilegesBASE.PrivilegesEnum, SecurityValidationPrivilegesCache)
            Get
                If m_dicValidateSecurityPrivilegesQueryCache Is Nothing Then m_dicValidateSecurityPrivilegesQueryCache = New Dictionary(Of PrivilegesBASE.PrivilegesEnum, SecurityValidationPrivilegesCache)
                Return m_dicValidateSecurityPrivilegesQueryCache
            End Get
        End Property
    End Class
    ''' <summary>
    ''' Leaf level: the remembered outcome, True for granted and False for denied; Status is
    ''' writable so a repeat check updates it in place.
    ''' </summary>
    Public Class SecurityValidationPrivilegesCache
        Private m_enuPrivilegeQuery As PrivilegesBASE.PrivilegesEnum
        Private m_bolStatus As Boolean
        Public Sub New(ByVal enuPrivilegeQuery As PrivilegesBASE.PrivilegesEnum, ByVal bolStatus As Boolean)
            m_enuPrivilegeQuery = enuPrivilegeQuery
            m_bolStatus = bolStatus
        End Sub
        Public ReadOnly Property PrivilegeQuery() As PrivilegesBASE.PrivilegesEnum
            Get
                Return m_enuPrivilegeQuery
            End Get
        End Property
        Public Property Status() As Boolean
            Get
                Return m_bolStatus
            End Get
            Set(ByVal value As Boolean)
                m_bolStatus = value
            End Set
        End Property
    End Class
    ''' <summary>
    ''' Writes one result, creating any missing user or server level on the way, and updates an
    ''' existing leaf in place. Exceptions are caught and discarded, so a failed write never reaches
    ''' the caller; the check simply runs again on the next call.
    ''' </summary>
    Private Sub SetValidationCacheValue(ByVal strUserName As String, ByVal strServerName As String, ByVal enuPrivilegeQuery As PrivilegesBASE.PrivilegesEnum, ByVal bolStatus As Boolean)
        Try
            If SecurityValidationCache.ContainsKey(strUserName) Then
                If SecurityValidationCache(strUserName).Servers.ContainsKey(strServerName) Then
                    If SecurityValidationCache(strUserName).Servers(strServerName).Privileges.ContainsKey(enuPrivilegeQuery) Then
                        SecurityValidationCache(strUserName).Servers(strServerName).Privileges(enuPrivilegeQuery).Status = bolStatus
                    Else
                        SecurityValidationCache(strUserName).Servers(strServerName).Privileges.Add(enuPrivilegeQuery, New SecurityValidationPrivilegesCache(enuPrivilegeQuery, bolStatus))
                    End If
                Else
                    SecurityValidationCache(strUserName).Servers.Add(strServerName, New SecurityValidationServersCache(strServerName))
                    SecurityValidationCache(strUserName).Servers(strServerName).Privileges.Add(enuPrivilegeQuery, New SecurityValidationPrivilegesCache(enuPrivilegeQuery, bolStatus))
                End If
            Else
                SecurityValidationCache.Add(strUserName, New SecurityValidationUsersCache(Server.AD.CurrentUser.UserName))
                SecurityValidationCache(strUserName).Servers.Add(strServerName, New SecurityValidationServersCache(strServerName))
                SecurityValidationCache(strUserName).Servers(strServerName).Privileges.Add(enuPrivilegeQuery, New SecurityValidationPrivilegesCache(enuPrivilegeQuery, bolStatus))
            End If
        Catch ex As Exception
        End Try
    End Sub
#End Region
#Region "Methods"

    '''<summary>Is User authorized for this privilege on any server?</summary>
    ''' <param name="enuPrivilegeQuery">Specifies Privilege requested</param>
    ''' <param name="bolThrowExceptionOnFailure">Throw ThrowException OnFailure</param>
    Public Function ValidateSecurityPrivilege(ByVal enuPrivilegeQuery As PrivilegesBASE.PrivilegesEnum, ByVal bolThrowExceptionOnFailure As Boolean) As Boolean
        ' Asks about a privilege across servers rather than for one server. With no servers
        ' registered it falls back to the profiles' all-servers entries. Otherwise the user passes
        ' if any registered server's ValidateSecurity grants the privilege; each server is asked
        ' without throwing, so one denial does not end the loop.
        If Server.ServerCollection.SqlManageServer.SQLManage.RepositoryDetails.AppSecurity Then
            If Server.ServerCollection.Servers.Count = 0 Then
                For Each objProfile As SecurityProfile In Server.ServerCollection.SqlManageServer.SQLManage.SecurityProfiles.Profiles.Values
                    ' A profile counts only if its all-servers entry has the privilege Enabled and
                    ' the user belongs to its AD group; server-specific entries play no part in
                    ' this branch.
                    If objProfile.PrivilegeServers.Count > 0 AndAlso objProfile.PrivilegeServers.ContainsKey(c_strPrivilegeAllServers) AndAlso objProfile.PrivilegeServers(c_strPrivilegeAllServers).Privileges.GetProperty(enuPrivilegeQuery.ToString) = Privileges.EnabledDisabledEnum.Enabled AndAlso Server.AD.CurrentUser.GroupsMembership.ContainsKey(objProfile.ADGroupName) Then
                        Return True
                    End If
                Next
            Else
                For Each objSQLServer As SQLServer In Server.ServerCollection.Servers.Values
                    If objSQLServer.ValidateSecurity(enuPrivilegeQuery, False) Then
                        Return True
                    End If
                Next
            End If

            ' This method has no Try, so an exception raised by the lookups above reaches the
            ' caller even when bolThrowExceptionOnFailure is False.
            If bolThrowExceptionOnFailure Then
                Throw New Exception("The user '" & Server.AD.CurrentUser.UserLoginName & "' is not assigned any security role with '" & enuPrivilegeQuery.ToString & "' enabled")
            End If
            Return False
        End If
        Return True
    End Function
    '''<summary>Is User allowed to see any server?</summary>
    ''' <param name="bolThrowExceptionOnFailure">Throw ThrowException OnFailure</param>
    Public Function AllowAllServers(ByVal bolThrowExceptionOnFailure As Boolean) As Boolean
        ' Grants when the user belongs to the AD group of any profile that has an all-servers
        ' entry; the privilege values inside that entry are not examined. The denial is thrown
        ' inside the Try so that a single Catch decides between rethrowing and returning False.
        Try
            If Server.ServerCollection.SqlManageServer.SQLManage.RepositoryDetails.AppSecurity Then
                For Each obj As SecurityProfile In Server.ServerCollection.SqlManageServer.SQLManage.SecurityProfiles.Profiles.Values
                    If obj.PrivilegeServers.ContainsKey(c_strPrivilegeAllServers) Then
                        If Server.AD.CurrentUser.GroupsMembership.ContainsKey(obj.ADGroupName) Then
                            Return True
                        End If
                    End If
                Next
                Throw New Exception("The user '" & Server.AD.CurrentUser.UserLoginName & "' is not assigned any security role allowing access to all servers.")
            Else
                Return True
            End If
        Catch ex As Exception

            If bolThrowExceptionOnFailure Then
                Throw ex
            Else
                Return False
            End If
        End Try
    End Function
    '''<summary>Is User allowed to see this server?</summary>
    ''' <param name="strServerName">SQL Server Instance Name</param>
    ''' <param name="bolThrowExceptionOnFailure">Throw ThrowException OnFailure</param>
    Public Function AllowBrowsing(ByVal strServerName As String, ByVal bolThrowExceptionOnFailure As Boolean) As Boolean
        ' Grants when the user belongs to the group of any profile that lists this server or has
        ' an all-servers entry. Profiles with an empty group are skipped, so the seeded default
        ' roles grant nothing here until a group is assigned. Example: group G with an entry for
        ' SQL1 only lets G's members browse SQL1, not SQL2.
        Try
            If Server.ServerCollection.SqlManageServer.SQLManage.RepositoryDetails.AppSecurity Then
                For Each objAnyProfile As SecurityProfile In Server.ServerCollection.SqlManageServer.SQLManage.SecurityProfiles.Profiles.Values
                    If objAnyProfile.ADGroupName <> "" Then
                        If objAnyProfile.PrivilegeServers.Count > 0 AndAlso (objAnyProfile.PrivilegeServers.ContainsKey(c_strPrivilegeAllServers) Or objAnyProfile.PrivilegeServers.ContainsKey(strServerName)) Then
                            If Server.AD.CurrentUser.GroupsMembership.ContainsKey(objAnyProfile.ADGroupName) Then
                                Return True
                            End If
                        End If
                    End If
                Next
                Throw New Exception("The user '" & Server.AD.CurrentUser.UserLoginName & "' is not assigned any security role allowing access to server '" & strServerName & "'")
            Else
                Return True
            End If
        Catch ex As Exception

            If bolThrowExceptionOnFailure Then
                Throw ex
            Else
                Return False
            End If
        End Try
    End Function
#Region "Validate Security Repository Privileges Methods (seldom used)"
    '''<summary>Is User authorized to make this query 'as in call this action'?  This method uses SQLManage Repository security as opposed to agent security </summary>
    ''' <param name="enuPrivilegeQuery">Specifies Privilege requested</param>
    ''' <param name="strServerName">SQL Server Instance Name</param>
    ''' <param name="bolThrowExceptionOnFailure">Throw ThrowException OnFailure</param>
    Public Function ValidateSecurityRepository(ByVal enuPrivilegeQuery As PrivilegesBASE.PrivilegesEnum, ByVal strServerName As String, ByVal bolThrowExceptionOnFailure As Boolean) As Boolean
        ' Checks one privilege on one named server, reusing cached answers for the current user.
        Try
            If Server.ServerCollection.SqlManageServer.SQLManage.RepositoryDetails.AppSecurity Then
                ' An empty server name counts as a failure: the exception is caught below and
                ' becomes False unless the caller asked for exceptions.
                If strServerName = "" Then Throw New Exception("Unable to read server for security privileges validation")
                ' Cache hit: a stored True returns at once and a stored False is raised as the
                ' denial, without reading the profiles again.
                If SecurityValidationCache.ContainsKey(Server.AD.CurrentUser.UserName) AndAlso SecurityValidationCache(Server.AD.CurrentUser.UserName).Servers.ContainsKey(strServerName) AndAlso SecurityValidationCache(Server.AD.CurrentUser.UserName).Servers(strServerName).Privileges.ContainsKey(enuPrivilegeQuery) Then
                    If SecurityValidationCache(Server.AD.CurrentUser.UserName).Servers(strServerName).Privileges(enuPrivilegeQuery).Status Then
                        Return True
                    Else
                        Throw New Exception("The user '" & Server.AD.CurrentUser.UserLoginName & "' is not assigned any security role with '" & enuPrivilegeQuery.ToString & "' enabled on server '" & strServerName & "'")
                    End If
                Else
                    ' Cache miss: the first matching profile wins, and only profiles with an AD
                    ' group are considered. A profile with an all-servers entry is judged by that
                    ' entry alone; its entry for strServerName is consulted only when no
                    ' all-servers entry exists. Example: all-servers DatabaseController Disabled
                    ' plus SQL1 DatabaseController Enabled does not grant DatabaseController on
                    ' SQL1.
                    For Each objProfile As SecurityProfile In Server.ServerCollection.SqlManageServer.SQLManage.SecurityProfiles.Profiles.Values
                        If objProfile.ADGroupName <> "" Then
                            If objProfile.PrivilegeServers.ContainsKey(c_strPrivilegeAllServers) Then
                                If objProfile.PrivilegeServers(c_strPrivilegeAllServers).Privileges.GetProperty(enuPrivilegeQuery.ToString) = Privileges.EnabledDisabledEnum.Enabled Then
                                    If Server.AD.CurrentUser.GroupsMembership.ContainsKey(objProfile.ADGroupName) Then
                                        SetValidationCacheValue(Server.AD.CurrentUser.UserName, strServerName, enuPrivilegeQuery, True)
                                        Return True
                                    End If
                                End If
                            ElseIf objProfile.PrivilegeServers.ContainsKey(strServerName) Then
                                If objProfile.PrivilegeServers(strServerName).Privileges.GetProperty(enuPrivilegeQuery.ToString) = Privileges.EnabledDisabledEnum.Enabled Then
                                    If Server.AD.CurrentUser.GroupsMembership.ContainsKey(objProfile.ADGroupName) Then
                                        SetValidationCacheValue(Server.AD.CurrentUser.UserName, strServerName, enuPrivilegeQuery, True)
                                        Return True
                                    End If
                                End If
                            End If
                        End If
                    Next
                    ' No profile granted it, so the denial is cached before throwing; the next
                    ' call for this user, server and privilege is refused straight from the cache.
                    SetValidationCacheValue(Server.AD.CurrentUser.UserName, strServerName, enuPrivilegeQuery, False)
                    Throw New Exception("The user '" & Server.AD.CurrentUser.UserLoginName & "' is not assigned any security role with '" & enuPrivilegeQuery.ToString & "' enabled on server '" & strServerName & "'")
                End If
            Else
                Return True
            End If
        Catch ex As Exception

            ' Every failure inside the Try, whether the empty-name check, a cached denial or a
            ' fresh denial, ends here and becomes either the rethrown exception or False.
            If bolThrowExceptionOnFailure Then
                Throw ex
            Else
                Return False
            End If
        End Try
    End Function
#End Region
#End Region
End Class
