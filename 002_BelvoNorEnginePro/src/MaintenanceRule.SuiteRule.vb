Option Strict On
Option Explicit On 

Imports BelvoNor.Engine.Base

''' <summary>
''' One rule's membership in a named maintenance suite, holding the suite name, rule name and
''' category read from ET_RULES_SUITE; it has no methods that change the table.
''' </summary>
Public Class MaintenanceSuiteRule

#Region "Member variables"

    Private m_objServer As SQLServer
    Private m_strSuiteName, m_strRuleName As String
    Private m_enuRuleCategory As MaintenanceRule.RuleCategoryEnum
#End Region

#Region "Constructors"

    Public Sub New(ByRef objServer As SQLServer, ByVal strSuiteName As String, ByVal strRuleName As String, ByVal enuRuleCategory As MaintenanceRule.RuleCategoryEnum)
        m_objServer = objServer
        m_strSuiteName = strSuiteName
        m_strRuleName = strRuleName
        m_enuRuleCategory = enuRuleCategory
    End Sub

#End Region

#Region "Properties"

    Private ReadOnly Property Server() As SQLServer
        Get
            Return m_objServer
        End Get
    End Property


    Public ReadOnly Property SuiteName() As String
        Get
            Return m_strSuiteName
        End Get
    End Property

    Public ReadOnly Property Name() As String
        Get
            Return m_strRuleName
        End Get
    End Property

    Public ReadOnly Property Category() As MaintenanceRule.RuleCategoryEnum
        Get
            Return m_enuRuleCategory
        End Get
    End Property

#End Region


End Class

''' <summary>
''' The rules of one suite, loaded once in the constructor. AddRule writes new memberships to the
''' table, but the list holds only what was read at construction.
''' </summary>
Public Class MaintenanceSuiteRuleCollection
    Inherits System.Collections.CollectionBase

#Region "Member variables"

    Private m_objServer As SQLServer
    Private m_strSuiteName As String
#End Region

#Region "Constructors"

    ''' <summary>
    ''' The suite name must be stored before CreateCollection runs, because the query filters on it.
    ''' </summary>
    Public Sub New(ByRef objServer As SQLServer, ByVal strSuiteName As String)
        m_objServer = objServer
        m_strSuiteName = strSuiteName
        CreateCollection()
    End Sub

#End Region

#Region "Properties"

    Private ReadOnly Property Server() As SQLServer
        Get
            Return m_objServer
        End Get
    End Property


    Private ReadOnly Property SuiteName() As String
        Get
            Return m_strSuiteName
        End Get
    End Property

    ''' <summary>
    ''' Returns the first rule that matches both category and name, or Nothing, so the same rule
    ''' name under two categories gives two separate entries.
    ''' </summary>
    Default Public ReadOnly Property Item( _
    ByVal enuRuleCategory As MaintenanceRule.RuleCategoryEnum, _
    ByVal strRuleName As String) As MaintenanceSuiteRule
        Get
            For Each objItem As MaintenanceSuiteRule In List
                If objItem.Category = enuRuleCategory And objItem.Name = strRuleName Then
                    Return objItem
                End If
            Next
            Return Nothing
        End Get
    End Property

#End Region

#Region "Methods"

    ''' <summary>
    ''' An empty suite name leaves the list empty and sends no query. Quotes in the name are doubled
    ''' so it stays inside one N'' literal. Rows are ordered by category and then by name, and a
    ''' null category becomes -1 before the cast to the enum.
    ''' </summary>
    Private Sub CreateCollection()
        If SuiteName <> "" Then
            Dim objRow As System.Data.DataRow
            For Each objRow In Server.ServerCollection.SqlManageServer.Query.ExecuteDataSelect("SELECT [rule_name], [rule_category] FROM sqlmanage..ET_RULES_SUITE WHERE [suite_name] = N'" & SuiteName.Replace("'", "''") & "' ORDER BY rule_category ASC, rule_name ASC").Rows
                Add( _
                    SQLManageModule.IgnoreNullString(objRow("rule_name"), ""), _
                    CType(SQLManageModule.IgnoreNullInteger(objRow("rule_category"), -1), MaintenanceRule.RuleCategoryEnum) _
                )
            Next
        End If
    End Sub

    ''' <summary>
    ''' Every item gets this collection's suite name, so all entries belong to the one suite.
    ''' </summary>
    Private Sub Add(ByVal strRuleName As String, ByVal enuRuleCategory As MaintenanceRule.RuleCategoryEnum)
        List.Add(New MaintenanceSuiteRule(Server, SuiteName, strRuleName, enuRuleCategory))
    End Sub

    ''' <summary>
    ''' Checks the maintenance administrator privilege first. Except on the manage server itself, it
    ''' then requires a valid activation and throws with the activation message otherwise. The row
    ''' is only written to the table; this instance's list is not updated, so Item will not find the
    ''' new rule until a new collection is built.
    ''' </summary>
    Public Sub AddRule( _
    ByVal strRuleName As String, _
    ByVal enuRuleCategory As MaintenanceRule.RuleCategoryEnum)
        Server.ValidateSecurity(PrivilegesBASE.PrivilegesEnum.MaintenanceAdministrator, True)
        If Not Server.SQLManage.IsSQLManageServer Then
            If Not Server.SQLManage.Activation.Valid Then
                Throw New Exception("Activation error: " & Server.SQLManage.Activation.Message)
            End If
        End If

        ' The category is sent as its integer value, and the rule name is trimmed and
        ' quote-doubled; no duplicate check is made before the insert.
        Server.ServerCollection.SqlManageServer.Query.ExecuteNonQuery( _
            "INSERT INTO sqlmanage..ET_RULES_SUITE (suite_name, rule_category, rule_name) VALUES (N'" & SuiteName.Replace("'", "''") & "', " & CInt(enuRuleCategory).ToString & ", N'" & Trim(strRuleName).Replace("'", "''") & "')" _
        )

    End Sub


#End Region

End Class
