' Holds the management server that acts as repository, built from the constructor's credentials,
' and a name-keyed dictionary of managed SQLServer objects. Both Add overloads first replace any
' entry with the same name. They then refuse a server whose stored details name another
' repository, removing its registration record from this repository's list before throwing. Item
' tolerates case differences in three fixed forms, and ServerGroupNames derives the distinct
' non-empty group names from the stored servers.
Imports BelvoNor.Engine.Base

Public Class SQLServerCollection

    Private m_objSqlManageServer As SQLServer
    ''' <summary>
    ''' Created on first use by Servers, so Count and Item work on an empty dictionary before any
    ''' Add.
    ''' </summary>
    Private m_dicByName As Collections.Generic.Dictionary(Of String, SQLServer)

    Public Sub New(ByVal strSqlManageServerName As String, _
            ByVal bolSqlManageServerSqlAuthentication As Boolean, _
            ByVal strSqlManageServerUserName As String, _
            ByVal strSqlManageServerPassword As String, _
            ByVal bolUseOleDb As Boolean, _
            ByRef objAD As ADirectory)
        ' Passes this collection as owner. The two True flags and the empty group name are what
        ' set it apart from servers built by the second Add overload.
        m_objSqlManageServer = New SQLServer(Me, strSqlManageServerName, _
            bolSqlManageServerSqlAuthentication, _
            strSqlManageServerUserName, strSqlManageServerPassword, True, True, _
            bolUseOleDb, False, False, "", objAD)
    End Sub
    Public ReadOnly Property Servers() As Collections.Generic.Dictionary(Of String, SQLServer)
        Get
            If m_dicByName Is Nothing Then
                m_dicByName = New Collections.Generic.Dictionary(Of String, SQLServer)
            End If
            Return m_dicByName
        End Get
    End Property

    Public Property [SqlManageServer]() As SQLServer
        Get
            Return m_objSqlManageServer
        End Get
        Set(ByVal Value As SQLServer)
            m_objSqlManageServer = Value
        End Set
    End Property
    Default Public ReadOnly Property Item(ByVal strServerName As String) As SQLServer
        Get
            ' Tries upper case, then the name as given, then lower case. A key stored as "SRV1" is
            ' found from "srv1" by the first check. A key stored as "Srv1" is found from "Srv1" by
            ' the second check but returns Nothing for "srv1".
            If Servers.ContainsKey(strServerName.ToUpper) Then
                Return Servers.Item(strServerName.ToUpper)
            ElseIf Servers.ContainsKey(strServerName) Then
                Return Servers.Item(strServerName)
            ElseIf Servers.ContainsKey(strServerName.ToLower) Then
                Return Servers.Item(strServerName.ToLower)
            End If
            Return Nothing
        End Get
    End Property
    Public ReadOnly Property Count() As Integer
        Get
            Return Servers.Count()
        End Get
    End Property
    Public ReadOnly Property ServerGroupNames() As Collection
        Get
            Dim colNames As New Collection()
            For Each objServer As SQLServer In Servers.Values
                ' The group name is both value and key, so checking Contains on the key keeps each
                ' name once; servers without a group are skipped.
                If objServer.ServerGroupName <> "" AndAlso Not colNames.Contains(objServer.ServerGroupName) Then
                    colNames.Add(objServer.ServerGroupName, objServer.ServerGroupName)
                End If
            Next
            Return colNames
        End Get
    End Property
    Public Function Add(ByVal objServer As SQLServer) As String
        ' ---------------------------------------------------------------------------------
        ' Procedure: Add
        ' Purpose  : Add registered server to collection
        ' ---------------------------------------------------------------------------------
        If Servers.ContainsKey(objServer.Name) Then Servers.Remove(objServer.Name)

        ' The old entry with this name is already gone here, so if the repository check below
        ' throws, neither the old nor the new server remains.
        Dim strStatusMsg As String = ""
        Dim strRepositoryServer As String = ""
        ' Failures while reading connection state or details are swallowed, leaving the repository
        ' name empty so the server is still added. An unconnected server is added too, and the
        ' caller gets the failure text as the return value.
        Try
            If objServer.IsConnected = True Then
                If objServer.SQLManage.HasServerDetails Then
                    strRepositoryServer = objServer.SQLManage.ServerDetails.RepositoryServer
                End If
            Else
                strStatusMsg = "Failed to establish connection to server"
            End If
        Catch ex As Exception
        End Try
        ' Passes when no repository is named or it matches the management server. Any other name
        ' removes the server's record from this repository's registered list, ignoring errors
        ' there, and then throws.
        If strRepositoryServer <> "" AndAlso strRepositoryServer <> SqlManageServer.Name Then
            Try
                Dim colRegisteredServers As SQLManageRegisteredServerCollection = SqlManageServer.SQLManage.RepositoryRegisteredServers
                If colRegisteredServers.Item(objServer.Name) IsNot Nothing Then
                    colRegisteredServers.Item(objServer.Name).Delete()
                End If
            Catch ex As Exception
            End Try
            Throw New Exception("The server '" & objServer.Name & "' is already registered with a different repository (" & strRepositoryServer & "), a managed server cannot be managed by multiple repositories. Please unregister '" & objServer.Name & "' from the '" & strRepositoryServer & "'.")
        End If
        Servers.Add(objServer.Name, objServer)
        Return strStatusMsg
    End Function
    Public Function Add(ByVal strServerName As String, _
            ByVal bolSqlAuthentication As Boolean, _
            ByVal strUserName As String, _
            ByVal strUserPassword As String, _
            ByVal bolUseOleDb As Boolean, _
            ByVal strServerGroupName As String, _
            ByRef objAD As ADirectory) As String
        ' ---------------------------------------------------------------------------------
        ' Procedure: Add
        ' Purpose  : Add UnRegistered server to the collection 
        ' ---------------------------------------------------------------------------------
        If Servers.ContainsKey(strServerName) Then Servers.Remove(strServerName)
        ' Built with False flags and the caller's group name, then checked and stored through the
        ' other overload.
        Dim objServer As New SQLServer(Me, strServerName, _
            bolSqlAuthentication, _
            strUserName, strUserPassword, False, False, _
            bolUseOleDb, False, False, _
            strServerGroupName, objAD)
        Return Add(objServer)
    End Function
End Class
