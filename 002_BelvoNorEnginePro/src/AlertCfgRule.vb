' Represents one notification rule, identified by name and AppliesTo, and keeps its attachments to
' servers and databases in two places. One is the sqlmanage ET_ALERTS_RULES_ATTACH table; the
' other is an in-memory tree of AttachedServers, each holding its AttachedDatabases. Attach writes
' the table row first and then mirrors it in memory, while detaching goes through the tree's item
' objects, which delete their rows and remove themselves from their parent. The collections'
' ContainsKey matches a name as given, in lower case or in upper case, but their indexers need the
' exact key, so StoredKey turns a caller's name into the stored one before each indexer call.
Imports BelvoNor.Engine.Base.PrivilegesBASE
Imports BelvoNor.Engine.Base.Query

Public Class AlertCfgRule

#Region " Private members "

    Private m_objServer As SQLServer
    Private m_enuAppliesTo As CustomAlertDefinition.AlertAppliesToEnum
    Private m_strAlertRuleName As String
    Private m_colAlertCfgCategories As AlertCfgCategoryCollection
    Private m_colAttachedServers As AlertRuleAttachedServerCollection

#End Region

#Region " Constructor "

    Public Sub New(ByRef objServer As SQLServer, ByVal enuAppliesTo As CustomAlertDefinition.AlertAppliesToEnum, ByVal strAlertRuleName As String)
        m_objServer = objServer
        m_enuAppliesTo = enuAppliesTo
        m_strAlertRuleName = strAlertRuleName
    End Sub

#End Region

#Region " Private properties "

    Private ReadOnly Property Server() As SQLServer
        Get
            Return m_objServer
        End Get
    End Property

    'returns the key under which the server is stored in AttachedServers
    Public Function AttachedServerKey(ByVal strServerName As String) As String
        Return StoredKey(AttachedServers.Keys, strServerName)
    End Function

    'returns the key under which the database is stored in the server's AttachedDatabases
    Public Function AttachedDatabaseKey(ByVal strServerKey As String, ByVal strDatabaseName As String) As String
        Return StoredKey(AttachedServers(strServerKey).AttachedDatabases.Keys, strDatabaseName)
    End Function

    'the name as given, all-lower or all-upper, whichever the keys hold, as the collections' ContainsKey matches
    Private Shared Function StoredKey(ByVal colKeys As ICollection(Of String), ByVal strName As String) As String
        ' Example: the keys hold SRV01 and strName is srv01. The first two candidates, srv01 and
        ' srv01, miss; SRV01 matches and is returned. A mixed-case key such as Srv01 is found only
        ' when given exactly, and a name with no match comes back unchanged, so the dictionary
        ' indexer then throws KeyNotFoundException.
        For Each strKey As String In New String() {strName, LCase(strName), UCase(strName)}
            If colKeys.Contains(strKey) Then Return strKey
        Next
        Return strName
    End Function

#End Region

#Region " AppliesTo "

    Public ReadOnly Property AppliesTo() As CustomAlertDefinition.AlertAppliesToEnum
        Get
            Return m_enuAppliesTo
        End Get
    End Property

#End Region

#Region " Name "

    Public ReadOnly Property Name() As String
        Get
            Return m_strAlertRuleName
        End Get
    End Property

#End Region

#Region " Categories "

    Public ReadOnly Property Categories() As AlertCfgCategoryCollection
        Get
        
            'get the server's alert configuration rule categories
            If m_colAlertCfgCategories Is Nothing Then
                ' Created on first access and kept for the life of this rule object, so later
                ' calls share the same instance.
                m_colAlertCfgCategories = New AlertCfgCategoryCollection(Server, AppliesTo, Name)
            End If
        
            'return the collection
            Return m_colAlertCfgCategories
        
        End Get
    End Property

#End Region

#Region " AttachedServers "

    Public ReadOnly Property AttachedServers() As AlertRuleAttachedServerCollection
        Get
        
            'get the attached servers
            If m_colAttachedServers Is Nothing Then
                ' The collection constructor only stores its arguments, so the tree starts empty
                ' and fills through Add, as Attach does.
                m_colAttachedServers = New AlertRuleAttachedServerCollection(Server, AppliesTo, Name)
            End If
        
            'return the collection
            Return m_colAttachedServers
        
        End Get
    End Property

#End Region

#Region " AttachServer "

    ''' <summary>
    ''' The Object overloads expect an AttachParams; any other type fails the CType cast with an
    ''' InvalidCastException.
    ''' </summary>
    Public Sub AttachServer(ByVal objParam As Object)
        AttachServer(CType(objParam, AttachParams).ServerName)
    End Sub

    Public Sub AttachServer(ByVal strServerName As String)
        Attach(strServerName)
    End Sub

#End Region

#Region " AttachDatabase "

    Public Sub AttachDatabase(ByVal objParam As Object)
        AttachDatabase(CType(objParam, AttachParams).ServerName, CType(objParam, AttachParams).DatabaseName)
    End Sub

    Public Sub AttachDatabase(ByVal strServerName As String, ByVal strDatabaseName As String)
        Attach(strServerName, strDatabaseName)
    End Sub

#End Region

#Region " Attach "

    Private Sub Attach(ByVal strServerName As String)
        Attach(strServerName, "")
    End Sub

    ''' <summary>
    ''' Throws unless running on the repository server, and then does nothing for an empty server
    ''' name. A server-only attach is stored as a row with an empty database_name, so one server can
    ''' have a row for itself plus one per database.
    ''' </summary>
    Private Sub Attach(ByVal strServerName As String, ByVal strDatabaseName As String)
    
        'security check
        If Not Server.SQLManage.IsSQLManageServer Then
            Throw New Exception("Notification rules attachments can only be executed on the repository server")
        End If
    
        'only if there is a server name
        If strServerName <> "" Then
            'attach the server/database to the rule
            Server.Query.ExecuteNonQuery("IF NOT EXISTS (SELECT * FROM sqlmanage..ET_ALERTS_RULES_ATTACH WHERE server_name = N'" & Trim(strServerName).Replace("'", "''") & "' AND database_name = N'" & Trim(strDatabaseName).Replace("'", "''") & "' AND rule_name = N'" & Trim(Name).Replace("'", "''") & "' AND applies_to = " & AppliesTo & ") " & _
                "INSERT INTO sqlmanage..ET_ALERTS_RULES_ATTACH " & _
                "(" & _
                "server_name, " & _
                "database_name, " & _
                "applies_to, " & _
                "rule_name" & _
                ") " & _
                "VALUES " & _
                "(" & _
                "N'" & Trim(strServerName).Replace("'", "''") & "', " & _
                "N'" & Trim(strDatabaseName).Replace("'", "''") & "', " & _
                AppliesTo & ", " & _
                "N'" & Trim(Name).Replace("'", "''") & "'" & _
                ")", 60, "", Nothing)
        
            'attach the object in the collection of attached servers
            If Not AttachedServers.ContainsKey(strServerName) Then
                ' The IF NOT EXISTS guard keeps one row per server, database, applies_to and rule,
                ' and this ContainsKey check does the same in memory across exact, lower and upper
                ' case. The server is added under the name as given before AttachedServerKey runs,
                ' so the key lookup that follows always succeeds.
                AttachedServers.Add(strServerName)
            End If
            strServerName = AttachedServerKey(strServerName)
            ' Only non-empty database names get an in-memory entry; a server-only attach leaves
            ' AttachedDatabases unchanged.
            If strDatabaseName <> "" Then
                If Not AttachedServers(strServerName).AttachedDatabases.ContainsKey(strDatabaseName) Then
                    AttachedServers(strServerName).AttachedDatabases.Add(strDatabaseName)
                End If
            End If
        End If
    
    End Sub

#End Region

#Region " IsAttachedServer "

    ''' <summary>
    ''' Answers from memory only, not from the table, with the collection's three-case matching.
    ''' </summary>
    Public Function IsAttachedServer(ByVal strServerName As String) As Boolean
        If AttachedServers.ContainsKey(strServerName) Then
            Return True
        Else
            Return False
        End If
    End Function

#End Region

#Region " IsAttachedDatabase "

    Public Function IsAttachedDatabase(ByVal strServerName As String, ByVal strDatabaseName As String) As Boolean
        If AttachedServers.ContainsKey(strServerName) Then
            ' ContainsKey tolerates case, but the indexer needs the exact stored key, hence
            ' AttachedServerKey.
            If AttachedServers(AttachedServerKey(strServerName)).AttachedDatabases.ContainsKey(strDatabaseName) Then
                Return True
            End If
        End If
        Return False
    End Function

#End Region

#Region " DetachServer "

    Public Sub DetachServer(ByVal objParam As Object)
        DetachServer(CType(objParam, AttachParams).ServerName)
    End Sub

    Public Sub DetachServer(ByVal strServerName As String)
    
        If AttachedServers.ContainsKey(strServerName) Then
            ' The server item's Detach deletes every row for that server, rule and applies_to,
            ' database rows included, and removes the item from AttachedServers.
            AttachedServers.Item(AttachedServerKey(strServerName)).Detach()
        End If
    
    End Sub

#End Region

#Region " DetachDatabase "

    Public Sub DetachDatabase(ByVal objParam As Object)
        DetachDatabase(CType(objParam, AttachParams).ServerName, CType(objParam, AttachParams).DatabaseName)
    End Sub

    ''' <summary>
    ''' When the last database of a server is detached, the server entry is removed from memory
    ''' only, unless the server is also attached on its own (its row with an empty database name
    ''' stays). No server-level DELETE is issued.
    ''' </summary>
    Public Sub DetachDatabase(ByVal strServerName As String, ByVal strDatabaseName As String)
    
        If AttachedServers.ContainsKey(strServerName) Then
            ' From here strServerName holds the stored key, so the indexers below find the entry.
            strServerName = AttachedServerKey(strServerName)
            If AttachedServers(strServerName).AttachedDatabases.ContainsKey(strDatabaseName) Then
                AttachedServers(strServerName).AttachedDatabases.Item(AttachedDatabaseKey(strServerName, strDatabaseName)).Detach()
                ' The server-only row is counted with a parameterized query. Example: a server
                ' attached only through database Sales; detaching Sales leaves Count 0 and
                ' COUNT(*) 0, so the entry is dropped. If the server was also attached alone,
                ' COUNT(*) is 1 and the entry stays.
                If AttachedServers(strServerName).AttachedDatabases.Count = 0 AndAlso _
                    CInt(Server.Query.ExecuteScalar("SELECT COUNT(*) FROM sqlmanage..ET_ALERTS_RULES_ATTACH WHERE server_name = @server_name AND database_name = N'' AND applies_to = @applies_to AND rule_name = @rule_name", 60, True, "", True, Nothing, _
                    New SqlClient.SqlParameter() {New SqlClient.SqlParameter("@server_name", Trim(strServerName)), New SqlClient.SqlParameter("@applies_to", CInt(AppliesTo)), New SqlClient.SqlParameter("@rule_name", Trim(Name))})) = 0 Then
                    AttachedServers.Remove(strServerName)
                End If
            End If
        End If
    
    End Sub

#End Region

#Region " Attachment params "

    ''' <summary>
    ''' Carries a server name and an optional database name for the Object overloads. The
    ''' one-argument constructor leaves the database name empty, which Attach treats as a
    ''' server-only attach.
    ''' </summary>
    Public Class AttachParams
    
#Region " Private members "

        Private m_strServerName As String
        Private m_strDatabaseName As String

#End Region

#Region " Constructor "

        Public Sub New(ByVal strServerName As String)
            m_strServerName = strServerName
            m_strDatabaseName = ""
        End Sub

        Public Sub New(ByVal strServerName As String, ByVal strDatabaseName As String)
            m_strServerName = strServerName
            m_strDatabaseName = strDatabaseName
        End Sub

#End Region

#Region " ServerName "

        Public ReadOnly Property ServerName() As String
            Get
                Return m_strServerName
            End Get
        End Property

#End Region

#Region " DatabaseName "

        Public ReadOnly Property DatabaseName() As String
            Get
                Return m_strDatabaseName
            End Get
        End Property

#End Region

    End Class

#End Region

End Class
