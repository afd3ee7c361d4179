Imports BelvoNor.Engine.Base

''' <summary>
''' A read-only record of one maintenance rule attached to a server and database, built from one
''' ET_RULE_ATTACH row; nothing here writes it back to the table.
''' </summary>
Public Class RuleAttachment

#Region "Member variables"

    ''' <summary>
    ''' Holds the same server reference as the collection that built the record; only the private
    ''' Server property reads it.
    ''' </summary>
    Private m_objServer As SQLServer
    Private m_enuRuleCategory As MaintenanceRule.RuleCategoryEnum
    Private m_strRuleName, m_strServerName, m_strDatabaseName As String
#End Region

#Region "Constructors"

    ''' <summary>
    ''' Values are stored as given; the collection passes "" for any null text column and 0 for a
    ''' null category.
    ''' </summary>
    Public Sub New( _
    ByRef objServer As SQLServer, _
    ByVal enuRuleCategory As MaintenanceRule.RuleCategoryEnum, _
    ByVal strRuleName As String, _
    ByVal strServerName As String, ByVal strDatabaseName As String)
        m_objServer = objServer
        m_enuRuleCategory = enuRuleCategory
        m_strRuleName = strRuleName
        m_strServerName = strServerName
        m_strDatabaseName = strDatabaseName
    End Sub

#End Region

#Region "Properties"

    Private ReadOnly Property Server() As SQLServer
        Get
            Return m_objServer
        End Get
    End Property


    Public ReadOnly Property RuleCategory() As MaintenanceRule.RuleCategoryEnum
        Get
            Return m_enuRuleCategory
        End Get
    End Property

    Public ReadOnly Property RuleName() As String
        Get
            Return m_strRuleName
        End Get
    End Property

    Public ReadOnly Property ServerName() As String
        Get
            Return m_strServerName
        End Get
    End Property

    Public ReadOnly Property DatabaseName() As String
        Get
            Return m_strDatabaseName
        End Get
    End Property

#End Region

End Class

''' <summary>
''' Loads every row of ET_RULE_ATTACH once, in the constructor, so later changes to the table are
''' not seen by an existing instance.
''' </summary>
Public Class RuleAttachmentCollection
    Inherits System.Collections.CollectionBase

#Region "Member variables"

    Private m_objServer As SQLServer
#End Region

#Region "Constructors"

    Public Sub New(ByRef objServer As SQLServer)
        m_objServer = objServer
        CreateCollection()
    End Sub

#End Region

#Region "Properties"

    ''' <summary>
    ''' Scans the list in order and returns the first item whose category, rule name, server name
    ''' and database name all match, or Nothing. All four comparisons are evaluated for each item.
    ''' Because the rows were loaded sorted, a duplicated key yields the earliest row in that order.
    ''' </summary>
    Default Public ReadOnly Property Item( _
    ByVal enuRuleCategory As MaintenanceRule.RuleCategoryEnum, _
    ByVal strRuleName As String, _
    ByVal strServerName As String, ByVal strDatabaseName As String) As RuleAttachment
        Get
            For Each objItem As RuleAttachment In List
                If objItem.RuleCategory = enuRuleCategory And objItem.RuleName = strRuleName And objItem.ServerName = strServerName And objItem.DatabaseName = strDatabaseName Then
                    Return objItem
                End If
            Next
            Return Nothing
        End Get
    End Property


    Private ReadOnly Property Server() As SQLServer
        Get
            Return m_objServer
        End Get
    End Property

#End Region

#Region "Methods"

    ''' <summary>
    ''' The query runs on the manage server reached through this server's collection and has no
    ''' filter, so it reads attachments for every server. Rows arrive sorted by rule, server and
    ''' database name, and that becomes the list order.
    ''' </summary>
    Private Sub CreateCollection()
        Dim objRow As System.Data.DataRow
        For Each objRow In Server.ServerCollection.SqlManageServer.Query.ExecuteDataSelect("SELECT * FROM sqlmanage..ET_RULE_ATTACH ORDER BY rule_name ASC, server_name ASC, database_name ASC").Rows
            Add( _
                    CType(SQLManageModule.IgnoreNullInteger(objRow("rule_category"), 0), MaintenanceRule.RuleCategoryEnum), _
                    SQLManageModule.IgnoreNullString(objRow("rule_name"), ""), _
                    SQLManageModule.IgnoreNullString(objRow("server_name"), ""), _
                    SQLManageModule.IgnoreNullString(objRow("database_name"), "") _
                )
        Next
    End Sub

    ''' <summary>
    ''' Private, so items enter the list only through CreateCollection; each new record shares this
    ''' collection's server reference.
    ''' </summary>
    Private Sub Add(ByVal enuRuleCategory As MaintenanceRule.RuleCategoryEnum, ByVal strRuleName As String, ByVal strServerName As String, ByVal strDatabaseName As String)
        List.Add(New RuleAttachment(Server, enuRuleCategory, strRuleName, strServerName, strDatabaseName))
    End Sub

#End Region

End Class
