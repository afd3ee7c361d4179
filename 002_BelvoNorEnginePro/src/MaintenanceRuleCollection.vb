Imports BelvoNor.Engine.Base

''' <summary>
''' Rules of one category from sqlmanage..ET_RULES, read once at construction in name order.
''' </summary>
Public Class MaintenanceRuleCollection
    Inherits CollectionBase

#Region " Class Members "

    ''' <summary>
    ''' Handed to every MaintenanceRule built by Add, while all SQL in this class runs through
    ''' Server.ServerCollection.SqlManageServer.Query rather than this object directly.
    ''' </summary>
    Private m_objServer As SQLServer
    ''' <summary>
    ''' Serves both as the WHERE filter when loading and as the rule_category value written into new
    ''' rows, concatenated into the SQL as its numeric value.
    ''' </summary>
    Private m_enuRuleCategory As MaintenanceRule.RuleCategoryEnum

#End Region

#Region " Constructors "

    ''' <summary>
    ''' Loading runs inside the constructor, so the list is filled before any lookup or insert, and
    ''' a failing query surfaces as an exception from New.
    ''' </summary>
    Public Sub New(ByRef objServer As SQLServer, ByVal enuRuleCategory As MaintenanceRule.RuleCategoryEnum)
        m_objServer = objServer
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

    ''' <summary>
    ''' Returns Nothing when no loaded rule has that name.
    ''' </summary>
    Default Public ReadOnly Property Rule(ByVal strRuleName As String) As MaintenanceRule
        Get
            ' A linear scan of the whole list that returns the first match, and that is the first
            ' in name order when the table holds duplicates. The name is compared exactly as
            ' given, so a caller passing "Backup " will not find a rule loaded as "Backup".
            Dim objRule As MaintenanceRule
            For Each objRule In List
                If objRule.Name = strRuleName Then Return objRule
            Next
            Return Nothing
        End Get
    End Property

#End Region

#Region " Functions "

    ''' <summary>
    ''' Inserts a row with an empty suffix and zero action and schedule ids, adds it to the list,
    ''' then assigns ActionProperties. Throws if the name is already loaded. Returns the new id.
    ''' </summary>
    Public Function NewRuleProp(ByVal strRuleName As String, ByRef objAction As MaintenanceRuleActionProperties, Optional ByVal strRuleDescription As String = "") As Integer
        Dim intRuleId As Integer
        ' Trimming before the duplicate check keeps the check, the inserted rule_name and the list
        ' entry all on the same string.
        strRuleName = Trim(strRuleName)
        ' Only rules loaded at construction or added through this instance are checked, so a row
        ' inserted elsewhere afterwards is not detected here.
        If Not Me(strRuleName) Is Nothing Then Throw New Exception("The rule " & strRuleName & " already exist in this category")
        Dim strSql As String = ""
        ' Single quotes are doubled for the N'' literals, so O'Brien becomes N'O''Brien'. The
        ' trailing SELECT @@IDENTITY makes the batch's scalar result the id of the inserted row.
        strSql = "INSERT INTO sqlmanage..ET_RULES (rule_category, rule_name, rule_desc, rule_suffix, action_id, schedule_id, last_update) " & vbCr & _
          "VALUES (" & m_enuRuleCategory & ", N'" & Trim(strRuleName).Replace("'", "''") & "', N'" & Trim(strRuleDescription).Replace("'", "''") & "', N'', 0, 0, GETDATE()) " & vbCr & _
          "SELECT @@IDENTITY"
        ' ExecuteScalar's result goes through CInt, so the identity must fit in an Integer.
        intRuleId = CInt(Server.ServerCollection.SqlManageServer.Query.ExecuteScalar(strSql))
        ' The seven-argument Add fills the success and fail fields with "" and -1 and sets
        ' sequential to False, matching what CreateCollection produces for null columns.
        Add(intRuleId, strRuleName, m_enuRuleCategory, "", 0, 0, Trim(strRuleDescription))
        ' The list entry keeps the trimmed name, so it is looked up by that same string.
        Me(strRuleName).ActionProperties = objAction
        Return intRuleId
    End Function

    ''' <summary>
    ''' rule_suffix is stored untrimmed, unlike the other text values. The schedule and action are
    ''' set only after the row and list entry exist.
    ''' </summary>
    Public Function NewRule(ByVal strRuleName As String, ByVal strRuleSuffix As String, ByRef objSchedule As SqlJobSchedule, ByRef objAction As MaintenanceRuleActionBase, ByVal strRuleDescription As String, ByVal strSuccessCommand As String, ByVal enuSuccessType As SqlJobStep.StepSubSystemEnum, ByVal strSuccessDatabase As String, ByVal strFailCommand As String, ByVal enuFailType As SqlJobStep.StepSubSystemEnum, ByVal strFailDatabase As String, ByVal bolSequentialRule As Boolean) As Integer
        Dim intRuleId As Integer
        strRuleName = Trim(strRuleName)
        If Not Me(strRuleName) Is Nothing Then Throw New Exception("The rule " & strRuleName & " already exist in this category")
        Dim strSql As String = ""
        ' Both subsystem enums are written as their numeric values, and BooleanToBit supplies the
        ' sequential_rule value.
        strSql = "INSERT INTO sqlmanage..ET_RULES (rule_category, rule_name, rule_desc, rule_suffix, action_id, schedule_id, last_update, success_command, success_type, success_database, fail_command, fail_type, fail_database, sequential_rule) " & vbCrLf & _
          "VALUES (" & m_enuRuleCategory & ", N'" & Trim(strRuleName).Replace("'", "''") & "', N'" & Trim(strRuleDescription).Replace("'", "''") & "', N'" & strRuleSuffix.Replace("'", "''") & "', 0, 0, GETDATE(), N'" & Trim(strSuccessCommand).Replace("'", "''") & "', " & enuSuccessType & ", N'" & Trim(strSuccessDatabase).Replace("'", "''") & "', N'" & Trim(strFailCommand).Replace("'", "''") & "', " & enuFailType & ", N'" & Trim(strFailDatabase).Replace("'", "''") & "', " & BooleanToBit(bolSequentialRule) & ") " & vbCrLf & _
          "SELECT @@IDENTITY"
        ' The row is committed before any list change, so a failure in the later steps leaves the
        ' row in the table.
        intRuleId = CInt(Server.ServerCollection.SqlManageServer.Query.ExecuteScalar(strSql))
        ' The list entry receives the success and fail commands and databases as passed, while the
        ' row stores trimmed copies of them.
        Add(intRuleId, strRuleName, m_enuRuleCategory, strRuleSuffix, 0, 0, Trim(strRuleDescription), strSuccessCommand, enuSuccessType, strSuccessDatabase, strFailCommand, enuFailType, strFailDatabase, bolSequentialRule)
        ' Schedule before action, both through the entry just added.
        Me(strRuleName).SetSchedule(objSchedule)
        Me(strRuleName).Action = objAction
        Return intRuleId
    End Function

    ''' <summary>
    ''' Runs a single SELECT and appends one MaintenanceRule per row, so list order follows
    ''' rule_name ascending.
    ''' </summary>
    Private Sub CreateCollection()
        Dim strSql As String = ""
        Dim drwRule As DataRow
        ' Rows of other categories are never loaded, so names only need to be unique within this
        ' category for the lookups and duplicate checks.
        strSql = "SELECT [id], [rule_name], [rule_category], [rule_suffix], [schedule_id], [action_id], [rule_desc], [success_command], [success_type], [success_database], [fail_command], [fail_type], [fail_database], [sequential_rule] FROM sqlmanage..ET_RULES WHERE rule_category = " & m_enuRuleCategory & " ORDER BY rule_name ASC"
        For Each drwRule In Server.ServerCollection.SqlManageServer.Query.ExecuteDataSelect(strSql).Rows
            ' A null success_type or fail_type becomes -1 rather than 0, so a missing value stays
            ' distinct from subsystem 0.
            Add(IgnoreNullInteger(drwRule("id")), IgnoreNullString(drwRule("rule_name")), IgnoreNullInteger(drwRule("rule_category")), IgnoreNullString(drwRule("rule_suffix")), IgnoreNullInteger(drwRule("schedule_id")), IgnoreNullInteger(drwRule("action_id")), IgnoreNullString(drwRule("rule_desc")), IgnoreNullString(drwRule("success_command")), IgnoreNullInteger(drwRule("success_type"), -1), IgnoreNullString(drwRule("success_database")), IgnoreNullString(drwRule("fail_command")), IgnoreNullInteger(drwRule("fail_type"), -1), IgnoreNullString(drwRule("fail_database")), IgnoreNullBoolean(drwRule("sequential_rule")))
        Next
    End Sub

    ''' <summary>
    ''' Used for rules that have no success or fail step data, passing "", -1, "", "", -1, "", False
    ''' to the full MaintenanceRule constructor.
    ''' </summary>
    Private Sub Add(ByVal intRuleId As Integer, ByVal strRuleName As String, ByVal enuRuleCategory As MaintenanceRule.RuleCategoryEnum, ByVal strRuleSuffix As String, ByVal intScheduleId As Integer, ByVal intActionId As Integer, ByVal strRuleDescription As String)
        List.Add(New MaintenanceRule(Server, intRuleId, strRuleName, enuRuleCategory, strRuleSuffix, intScheduleId, intActionId, strRuleDescription, "", -1, "", "", -1, "", False))
    End Sub

    ''' <summary>
    ''' Each argument is passed straight through to MaintenanceRule together with the shared Server.
    ''' </summary>
    Private Sub Add(ByVal intRuleId As Integer, ByVal strRuleName As String, ByVal enuRuleCategory As MaintenanceRule.RuleCategoryEnum, ByVal strRuleSuffix As String, ByVal intScheduleId As Integer, ByVal intActionId As Integer, ByVal strRuleDescription As String, ByVal strSuccessCommand As String, ByVal enuSuccessType As SqlJobStep.StepSubSystemEnum, ByVal strSuccessDatabase As String, ByVal strFailCommand As String, ByVal enuFailType As SqlJobStep.StepSubSystemEnum, ByVal strFailDatabase As String, ByVal bolSequentialRule As Boolean)
        List.Add(New MaintenanceRule(Server, intRuleId, strRuleName, enuRuleCategory, strRuleSuffix, intScheduleId, intActionId, strRuleDescription, strSuccessCommand, enuSuccessType, strSuccessDatabase, strFailCommand, enuFailType, strFailDatabase, bolSequentialRule))
    End Sub

#End Region

End Class
