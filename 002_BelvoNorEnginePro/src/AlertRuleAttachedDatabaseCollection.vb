' Models the attachments of one notification rule as a two-level tree of dictionaries.
' AlertRuleAttachedServerCollection holds AlertRuleAttachedServer items keyed by server name, and
' each lazily builds an AlertRuleAttachedDatabaseCollection of AlertRuleAttachedDatabase items
' keyed by database name. Each item keeps a reference to the collection that created it, so that
' detaching can delete the matching ET_ALERTS_RULES_ATTACH rows and then remove the item from that
' parent. Both collections shadow ContainsKey to also try the all-lower and all-upper forms of a
' name, while Add, Remove and the indexer stay exact. The rule name and AppliesTo pass from the
' server collection down to every item so each DELETE can filter by them.
Imports BelvoNor.Engine.Base.Query
Imports BelvoNor.Engine.Base.PrivilegesBASE

''' <summary>
''' One database attached to a rule on one server; its key in the parent equals Name because Add
''' uses the same string for both.
''' </summary>
Public Class AlertRuleAttachedDatabase

#Region " Private members "

    Private m_objServer As SQLServer
    Private m_colAttachedDatabasesCollectionParent As AlertRuleAttachedDatabaseCollection
    Private m_enuAppliesTo As CustomAlertDefinition.AlertAppliesToEnum
    Private m_strRuleName As String
    Private m_strServerName As String
    Private m_strDatabaseName As String

#End Region

#Region " Constructor "

    ''' <summary>
    ''' The parent passed here is the collection this item removes itself from on detach; Add passes
    ''' Me.
    ''' </summary>
    Public Sub New(ByRef objServer As SQLServer, ByRef colAttachedDatabasesCollectionParent As AlertRuleAttachedDatabaseCollection, ByVal enuAppliesTo As CustomAlertDefinition.AlertAppliesToEnum, ByVal strRuleName As String, ByVal strServerName As String, ByVal strDatabaseName As String)
        m_objServer = objServer
        m_colAttachedDatabasesCollectionParent = colAttachedDatabasesCollectionParent
        m_enuAppliesTo = enuAppliesTo
        m_strRuleName = strRuleName
        m_strServerName = strServerName
        m_strDatabaseName = strDatabaseName
    End Sub

#End Region

#Region " Private properties "

    Private ReadOnly Property Server() As SQLServer
        Get
            Return m_objServer
        End Get
    End Property

    Protected ReadOnly Property AttachedDatabasesCollectionParent() As AlertRuleAttachedDatabaseCollection
        Get
            Return m_colAttachedDatabasesCollectionParent
        End Get
    End Property

#End Region

#Region " AppliesTo "

    Public ReadOnly Property AppliesTo() As CustomAlertDefinition.AlertAppliesToEnum
        Get
            Return m_enuAppliesTo
        End Get
    End Property

#End Region

#Region " RuleName "

    Public ReadOnly Property RuleName() As String
        Get
            Return m_strRuleName
        End Get
    End Property

#End Region

#Region " ServerName "

    Public ReadOnly Property ServerName() As String
        Get
            Return m_strServerName
        End Get
    End Property

#End Region

#Region " Name "

    Public ReadOnly Property Name() As String
        Get
            Return m_strDatabaseName
        End Get
    End Property

#End Region

#Region " Detach "

    ''' <summary>
    ''' Detach and every Object overload end in DetachSecure, so each path runs the same repository
    ''' check and delete.
    ''' </summary>
    Public Sub Detach()
        DetachSecure()
    End Sub

    Public Sub Detach(ByVal objParam As Object)
        Detach()
    End Sub

#End Region

#Region " DetachSecure "

    ''' <summary>
    ''' Throws before any change unless running on the repository server. The DELETE matches server,
    ''' database, applies_to and rule, so only this database's row goes and the server-only row with
    ''' an empty database name stays.
    ''' </summary>
    Public Sub DetachSecure()
    
        'security check
        If Not Server.SQLManage.IsSQLManageServer Then
            Throw New Exception("Notification rule detachment can only be performed on the repository server")
        End If
    
        Server.Query.ExecuteNonQuery("DELETE sqlmanage..ET_ALERTS_RULES_ATTACH " & _
            "WHERE server_name = N'" & Trim(ServerName).Replace("'", "''") & "' " & _
            "AND database_name = N'" & Trim(Name).Replace("'", "''") & "' " & _
            "AND applies_to = " & AppliesTo & " " & _
            "AND rule_name = N'" & Trim(RuleName).Replace("'", "''") & "'", 60, "", Nothing)
    
        'detach the object in the collection of attached databases
        If AttachedDatabasesCollectionParent.ContainsKey(Name) Then
            ' Memory changes only after the delete returns, so if the query throws, the item stays
            ' in the collection. Remove uses the exact Name, which is the key Add stored.
            AttachedDatabasesCollectionParent.Remove(Name)
        End If
    
    End Sub

    Public Sub DetachSecure(ByVal objParam As Object)
        DetachSecure()
    End Sub

#End Region

End Class

''' <summary>
''' Database entries for one rule, AppliesTo and server; each item it creates inherits those three
''' values.
''' </summary>
Public Class AlertRuleAttachedDatabaseCollection
    Inherits Generic.Dictionary(Of String, AlertRuleAttachedDatabase)

#Region " Private members "

    Private m_objServer As SQLServer
    Private m_enuAppliesTo As CustomAlertDefinition.AlertAppliesToEnum
    Private m_strRuleName As String
    Private m_strServerName As String

#End Region

#Region " Constructor "

    Public Sub New(ByRef objServer As SQLServer, _
        ByVal enuAppliesTo As CustomAlertDefinition.AlertAppliesToEnum, _
        ByVal strRuleName As String, _
        ByVal strServerName As String)
    
        m_objServer = objServer
        m_enuAppliesTo = enuAppliesTo
        m_strRuleName = strRuleName
        m_strServerName = strServerName
    
    End Sub

#End Region

#Region " Private properties "

    Private ReadOnly Property Server() As SQLServer
        Get
            Return m_objServer
        End Get
    End Property

#End Region

#Region " AppliesTo "

    Public ReadOnly Property AppliesTo() As CustomAlertDefinition.AlertAppliesToEnum
        Get
            Return m_enuAppliesTo
        End Get
    End Property

#End Region

#Region " RuleName "

    Public ReadOnly Property RuleName() As String
        Get
            Return m_strRuleName
        End Get
    End Property

#End Region

#Region " ServerName "

    Public ReadOnly Property ServerName() As String
        Get
            Return m_strServerName
        End Get
    End Property

#End Region

#Region " Add "

    Public Overloads Sub Add(ByVal strDatabaseName As String)
        ' An exact duplicate name makes the base Add throw an ArgumentException, which is why
        ' Attach checks ContainsKey first.
        MyBase.Add(strDatabaseName, _
            New AlertRuleAttachedDatabase(Server, _
                Me, _
                AppliesTo, _
                RuleName, _
                ServerName, _
                strDatabaseName))
    End Sub

#End Region

#Region " ContainsKey "

    ''' <summary>
    ''' Example: with key Sales stored, Sales is found, but SALES is not, since neither sales nor
    ''' SALES equals Sales. With key SALES stored, sales matches through ToUpper. All three lookups
    ''' are evaluated because Or does not short-circuit, and a Nothing name throws.
    ''' </summary>
    Public Shadows Property ContainsKey(ByVal strKeyName As String) As Boolean
        Get
        
            'look for lower and capital cases as well
            If MyBase.ContainsKey(strKeyName) Or _
                MyBase.ContainsKey(strKeyName.ToLower) Or _
                MyBase.ContainsKey(strKeyName.ToUpper) Then
                Return True
            Else
                Return False
            End If
        
        End Get
        Set(ByVal Value As Boolean)
            MyBase.ContainsKey(CStr(Value))
        End Set
    End Property

#End Region

End Class

''' <summary>
''' One server attached to a rule; its database collection is created on first access to
''' AttachedDatabases.
''' </summary>
Public Class AlertRuleAttachedServer

#Region " Private members "

    Private m_objServer As SQLServer
    Private m_colAttachedServersParent As AlertRuleAttachedServerCollection
    Private m_enuAppliesTo As CustomAlertDefinition.AlertAppliesToEnum
    Private m_strRuleName As String
    Private m_strServerName As String
    Private m_colAttachedDatabases As AlertRuleAttachedDatabaseCollection

#End Region

#Region " Constructor "

    Public Sub New(ByRef objServer As SQLServer, _
        ByRef colAttachedServersParent As AlertRuleAttachedServerCollection, _
        ByVal enuAppliesTo As CustomAlertDefinition.AlertAppliesToEnum, _
        ByVal strRuleName As String, _
        ByVal strServerName As String)
    
        m_objServer = objServer
        m_colAttachedServersParent = colAttachedServersParent
        m_enuAppliesTo = enuAppliesTo
        m_strRuleName = strRuleName
        m_strServerName = strServerName
    
    End Sub

#End Region

#Region " Private properties "

    Private ReadOnly Property Server() As SQLServer
        Get
            Return m_objServer
        End Get
    End Property

    Protected ReadOnly Property AttachedServersCollectionParent() As AlertRuleAttachedServerCollection
        Get
            Return m_colAttachedServersParent
        End Get
    End Property

#End Region

#Region " AppliesTo "

    Public ReadOnly Property AppliesTo() As CustomAlertDefinition.AlertAppliesToEnum
        Get
            Return m_enuAppliesTo
        End Get
    End Property

#End Region

#Region " RuleName "

    Public ReadOnly Property RuleName() As String
        Get
            Return m_strRuleName
        End Get
    End Property

#End Region

#Region " Name "

    Public ReadOnly Property Name() As String
        Get
            Return m_strServerName
        End Get
    End Property

#End Region

#Region " AttachedDatabases "

    Public ReadOnly Property AttachedDatabases() As AlertRuleAttachedDatabaseCollection
        Get
        
            'get the attached databases
            If m_colAttachedDatabases Is Nothing Then
                ' Passes this server's name down so each database item deletes rows for this
                ' server only.
                m_colAttachedDatabases = New AlertRuleAttachedDatabaseCollection(Server, AppliesTo, RuleName, Name)
            End If
        
            'return the collection
            Return m_colAttachedDatabases
        
        End Get
    End Property

#End Region

#Region " Detach "

    Public Sub Detach()
        DetachSecure()
    End Sub

    Public Sub Detach(ByVal objParam As Object)
        Detach()
    End Sub

#End Region

#Region " DetachSecure "

    ''' <summary>
    ''' Throws unless running on the repository server. The DELETE has no database_name filter, so
    ''' one statement removes the server-only row and every database row of this server for the rule
    ''' and applies_to. The AttachedDatabases objects are not detached one by one.
    ''' </summary>
    Public Sub DetachSecure()
    
        'security check
        If Not Server.SQLManage.IsSQLManageServer Then
            Throw New Exception("Notification rule detachment can only be performed on the repository server")
        End If
    
        Server.Query.ExecuteNonQuery("DELETE sqlmanage..ET_ALERTS_RULES_ATTACH " & _
            "WHERE [server_name] = N'" & Trim(Name).Replace("'", "''") & "' " & _
            "AND applies_to = " & AppliesTo & " " & _
            "AND [rule_name] = N'" & Trim(RuleName).Replace("'", "''") & "'", 60, "", Nothing)
    
        'detach the object in the collection of attached servers
        If AttachedServersCollectionParent.ContainsKey(Name) Then
            ' Remove uses the exact Name, which is the key Add stored this item under.
            AttachedServersCollectionParent.Remove(Name)
        End If
    
    End Sub

    Public Sub DetachSecure(ByVal objParam As Object)
        DetachSecure()
    End Sub

#End Region

End Class

''' <summary>
''' Server entries for one rule and AppliesTo; AlertCfgRule creates it lazily and adds to it from
''' Attach.
''' </summary>
Public Class AlertRuleAttachedServerCollection
    Inherits Generic.Dictionary(Of String, AlertRuleAttachedServer)

#Region " Private members "

    Private m_objServer As SQLServer
    Private m_enuAppliesTo As CustomAlertDefinition.AlertAppliesToEnum
    Private m_strRuleName As String

#End Region

#Region " Constructor "

    Public Sub New(ByRef objServer As SQLServer, ByVal enuAppliesTo As CustomAlertDefinition.AlertAppliesToEnum, ByVal strRuleName As String)
    
        m_objServer = objServer
        m_enuAppliesTo = enuAppliesTo
        m_strRuleName = strRuleName
    
    End Sub

#End Region

#Region " Private properties "

    Private ReadOnly Property Server() As SQLServer
        Get
            Return m_objServer
        End Get
    End Property

#End Region

#Region " AppliesTo "

    Public ReadOnly Property AppliesTo() As CustomAlertDefinition.AlertAppliesToEnum
        Get
            Return m_enuAppliesTo
        End Get
    End Property

#End Region

#Region " RuleName "

    Public ReadOnly Property RuleName() As String
        Get
            Return m_strRuleName
        End Get
    End Property

#End Region

#Region " Add "

    Public Overloads Sub Add(ByVal strServerName As String)
        ' Creates the item with this collection as its parent; an exact duplicate name makes the
        ' base Add throw.
        MyBase.Add(strServerName, New AlertRuleAttachedServer(Server, Me, AppliesTo, RuleName, strServerName))
    End Sub

#End Region

#Region " ContainsKey "

    ''' <summary>
    ''' Same three-form matching as the database collection: exact, ToLower, then ToUpper. A stored
    ''' mixed-case key such as Srv01 is found only by that exact string.
    ''' </summary>
    Public Shadows Property ContainsKey(ByVal strKeyName As String) As Boolean
        Get
        
            'look for lower and capital cases as well
            If MyBase.ContainsKey(strKeyName) Or _
                MyBase.ContainsKey(strKeyName.ToLower) Or _
                MyBase.ContainsKey(strKeyName.ToUpper) Then
                Return True
            Else
                Return False
            End If
        
        End Get
        Set(ByVal Value As Boolean)
            MyBase.ContainsKey(CStr(Value))
        End Set
    End Property

#End Region

End Class
