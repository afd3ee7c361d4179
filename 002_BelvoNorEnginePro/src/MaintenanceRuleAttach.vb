' A database's attachment to a named maintenance rule is held by MaintenanceRuleAttach. The
' collection holds every such attachment for one server, database and rule category, mirroring
' rows of sqlmanage..ET_RULE_ATTACH loaded once at construction. Attach checks that the rule
' exists, has the rule attach its job, then inserts or refreshes the row and the in-memory entry.
' Detach works from a single entry: it detaches the job first, then deletes the row, but the entry
' stays in the collection's list. Statements are built as text, with single quotes doubled inside
' N'' literals.
Imports BelvoNor.Engine.Base

Public Class MaintenanceRuleAttach

#Region " Class Memebers "

    Private m_objServer As SQLServer
    Private m_strServerName As String
    Private m_strDatabaseName As String
    Private m_enuRuleCategory As MaintenanceRule.RuleCategoryEnum
    Private m_strRuleName As String
    Private m_dtmAttachDate As Date

#End Region

#Region " Constructors "

    Public Sub New(ByRef objServer As SQLServer, ByVal strServerName As String, ByVal strDatabaseName As String, ByVal enuRuleCategory As MaintenanceRule.RuleCategoryEnum, ByVal strRuleName As String, ByVal dtmAttachDate As Date)
        m_objServer = objServer
        m_strServerName = strServerName
        m_strDatabaseName = strDatabaseName
        m_enuRuleCategory = enuRuleCategory
        m_strRuleName = strRuleName
        m_dtmAttachDate = dtmAttachDate
    End Sub

#End Region

#Region " Properties "

    Private ReadOnly Property Server() As SQLServer
        Get
            Return m_objServer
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

    ''' <summary>
    ''' Writable so the collection can refresh an existing entry in place; assigning it changes only
    ''' this object, not the stored row.
    ''' </summary>
    Public Property AttachDate() As Date
        Get
            Return m_dtmAttachDate
        End Get
        Set(ByVal Value As Date)
            m_dtmAttachDate = Value
        End Set
    End Property

#End Region

#Region " Functions "

    ''' <summary>
    ''' The optional argument is ignored. DetachJob runs before the DELETE, so if it throws, the row
    ''' remains and the attachment stays recorded.
    ''' </summary>
    Public Sub Detach(Optional ByVal objParam As Object = Nothing)
        Server.MaintenanceRules(RuleCategory)(RuleName).DetachJob(DatabaseName)
        ' RuleCategory is concatenated as its underlying number, so rule_category is compared
        ' against a numeric literal, not the enum name.
        Server.ServerCollection.SqlManageServer.Query.ExecuteNonQuery("DELETE sqlmanage..ET_RULE_ATTACH WHERE server_name = N'" & Replace(ServerName, "'", "''") & "' AND database_name = N'" & Replace(DatabaseName, "'", "''") & "' AND rule_category = " & RuleCategory & " AND rule_name = N'" & Replace(RuleName, "'", "''") & "'")
    End Sub

    ''' <summary>
    ''' Ignores its argument and forwards to the parameterless overload.
    ''' </summary>
    Public Sub ReAttach(ByVal objParam As Object)
        ReAttach()
    End Sub

    ''' <summary>
    ''' Only the job is attached again; neither the table row nor AttachDate is changed.
    ''' </summary>
    Public Sub ReAttach()
        Server.MaintenanceRules(RuleCategory)(RuleName).AttachJob(DatabaseName)
    End Sub

#End Region

End Class

Public Class MaintenanceRuleAttachCollection
    Inherits CollectionBase

#Region " Class Memebers "

    Private m_objServer As SQLServer
    Private m_strServerName As String
    Private m_strDatabaseName As String
    Private m_enuRuleCategory As MaintenanceRule.RuleCategoryEnum

#End Region

#Region " Constructors "

    ''' <summary>
    ''' Rows are read right away, so an instance reflects the table as of its creation and does not
    ''' see later changes made elsewhere.
    ''' </summary>
    Public Sub New(ByRef objServer As SQLServer, ByVal strServerName As String, ByVal strDatabaseName As String, ByVal enuRuleCategory As MaintenanceRule.RuleCategoryEnum)
        m_objServer = objServer
        m_strServerName = strServerName
        m_strDatabaseName = strDatabaseName
        m_enuRuleCategory = enuRuleCategory
        CreateCollection()
    End Sub

#End Region

#Region " Properties "

    Private ReadOnly Property Server() As SQLServer
        Get
            Return m_objServer
        End Get
    End Property

    Private ReadOnly Property ServerName() As String
        Get
            Return m_strServerName
        End Get
    End Property

    Private ReadOnly Property DatabaseName() As String
        Get
            Return m_strDatabaseName
        End Get
    End Property

    Private ReadOnly Property RuleCategory() As MaintenanceRule.RuleCategoryEnum
        Get
            Return m_enuRuleCategory
        End Get
    End Property

#End Region

#Region " Functions "

    Private Sub CreateCollection()
        Dim strSql As String = ""
        Dim drwRuleAttach As DataRow
        ' All three scoping values filter the query, so attachments of other categories for the
        ' same database are not loaded into this collection.
        strSql = "SELECT [rule_name], [attach_date] FROM sqlmanage..ET_RULE_ATTACH WHERE server_name = N'" & Replace(ServerName, "'", "''") & "' AND database_name = N'" & Replace(DatabaseName, "'", "''") & "' AND rule_category = " & RuleCategory
        For Each drwRuleAttach In Server.ServerCollection.SqlManageServer.Query.ExecuteDataSelect(strSql).Rows
            Add(IgnoreNullString(drwRuleAttach("rule_name")), IgnoreNullDate(drwRuleAttach("attach_date")))
        Next
    End Sub

    ''' <summary>
    ''' Keeps at most one entry per rule name: a repeated name updates the existing entry's date
    ''' instead of adding a second entry.
    ''' </summary>
    Private Sub Add(ByVal strRuleName As String, ByVal dtmAttachDate As Date)
        If Me(strRuleName) Is Nothing Then
            List.Add(New MaintenanceRuleAttach(Server, ServerName, DatabaseName, RuleCategory, strRuleName, dtmAttachDate))
        Else
            Me(strRuleName).AttachDate = dtmAttachDate
        End If
    End Sub

    ''' <summary>
    ''' Linear scan comparing names with =. It returns Nothing when no entry matches, which Add uses
    ''' to tell a new rule from a known one.
    ''' </summary>
    Default Public ReadOnly Property Item(ByVal strRuleName As String) As MaintenanceRuleAttach
        Get
            Dim objRuleAttach As MaintenanceRuleAttach
            For Each objRuleAttach In List
                If objRuleAttach.RuleName = strRuleName Then Return objRuleAttach
            Next
            Return Nothing
        End Get
    End Property

    Public Sub Attach(ByVal objParam As Object)
        ' The argument is converted with CStr and handled by the string overload.
        Attach(CStr(objParam))
    End Sub

    Public Sub Attach(ByVal strRuleName As String)
        ' Lookup, SQL and the list entry all use the trimmed name, but the error message shows the
        ' name as passed. Here RuleCategory.ToString gives the enum name rather than the number
        ' used in the SQL.
        If Server.MaintenanceRules(RuleCategory)(Trim(strRuleName)) Is Nothing Then Throw New Exception("The rule " & strRuleName & " doesnt exist in the " & RuleCategory.ToString & " category")
        ' The job is attached before the row is written, so a failing write leaves the job
        ' attached with neither a row nor a list entry.
        Server.MaintenanceRules(RuleCategory)(Trim(strRuleName)).AttachJob(DatabaseName)
        Dim strSql As String = ""
        ' The IF EXISTS branch makes a repeated Attach refresh attach_date instead of inserting a
        ' second row. Values longer than the declared variable sizes (128, or 256 for the rule
        ' name) are cut short by the SET assignments.
        strSql = "DECLARE @SERVER_NAME NVARCHAR(128) " & vbCrLf & _
            "DECLARE @DATABASE_NAME NVARCHAR(128) " & vbCrLf & _
            "DECLARE @RULE_CATEGORY INT " & vbCrLf & _
            "DECLARE @RULE_NAME NVARCHAR(256) " & vbCrLf & _
            "SET @SERVER_NAME = N'" & Replace(ServerName, "'", "''") & "' " & vbCrLf & _
            "SET @DATABASE_NAME = N'" & Replace(DatabaseName, "'", "''") & "' " & vbCrLf & _
            "SET @RULE_CATEGORY = " & RuleCategory & " " & vbCrLf & _
            "SET @RULE_NAME = N'" & Trim(strRuleName).Replace("'", "''") & "' " & vbCrLf & _
            "IF EXISTS (SELECT * FROM sqlmanage..ET_RULE_ATTACH WHERE server_name = @SERVER_NAME AND database_name = @DATABASE_NAME AND rule_category = @RULE_CATEGORY AND rule_name = @RULE_NAME) " & vbCrLf & _
            "BEGIN " & vbCrLf & _
            " UPDATE sqlmanage..ET_RULE_ATTACH SET attach_date = GETDATE() WHERE server_name = @SERVER_NAME AND database_name = @DATABASE_NAME AND rule_category = @RULE_CATEGORY AND rule_name = @RULE_NAME " & vbCrLf & _
            "END " & vbCrLf & _
            " ELSE " & vbCrLf & _
            "BEGIN " & vbCrLf & _
            " INSERT INTO sqlmanage..ET_RULE_ATTACH (server_name, database_name, rule_category, rule_name, attach_date) " & vbCrLf & _
            "  VALUES (@SERVER_NAME, @DATABASE_NAME, @RULE_CATEGORY, @RULE_NAME, GETDATE()) " & vbCrLf & _
            "END"
        Server.ServerCollection.SqlManageServer.Query.ExecuteNonQuery(strSql)
        ' The list entry gets the local Now while the row gets the database server's GETDATE, so
        ' the two dates can differ.
        Add(Trim(strRuleName), Now)
    End Sub

    ''' <summary>
    ''' The Try wraps the whole loop: the first Detach that throws ends it, the error is discarded
    ''' and later entries are not attempted. Detach does not remove list items, so enumerating List
    ''' while detaching leaves it unchanged, and detached entries remain in the collection
    ''' afterwards.
    ''' </summary>
    Public Sub DetachCategoryRules()
        Dim objRuleAttach As MaintenanceRuleAttach
        Try
            For Each objRuleAttach In List
                objRuleAttach.Detach()
            Next
        Catch objErr As Exception
        End Try
    End Sub

#End Region

End Class
