' Keeps the alert configurations of one category, applies-to kind and rule name in a
' SortedDictionary keyed by alert name. The overload that takes an id only checks and registers a
' row already present in the table. The overload without an id checks privileges, inserts the row
' into the table chosen by BaseTable, reads back its identity and hands it to the first overload.
' Both require a rule name exactly when the server is the repository server, and both reject a
' name already in the dictionary. Each AlertCfg gets this collection as its parent so it can later
' remove itself.
Imports BelvoNor.Engine.Base
Imports BelvoNor.Engine.Base.SQLManageModule

Public Class AlertCfgCollection
    Inherits SortedDictionary(Of String, AlertCfg)

    Private m_objServer As SQLServer
    Private m_enuAppliesTo As CustomAlertDefinition.AlertAppliesToEnum
    ''' <summary>
    ''' Category passed to every AlertCfg added here and written to alert_category on insert.
    ''' </summary>
    Private m_strAlertCategory As String
    ''' <summary>
    ''' Must be blank off the repository server and non-blank on it, as both Add overloads enforce.
    ''' </summary>
    Private m_strAlertRuleName As String

    Public Sub New(ByRef objServer As SQLServer, ByVal enuAppliesTo As CustomAlertDefinition.AlertAppliesToEnum, ByVal strAlertCategory As String, ByVal strAlertRuleName As String)

        m_objServer = objServer

        m_enuAppliesTo = enuAppliesTo
        m_strAlertCategory = strAlertCategory
        m_strAlertRuleName = strAlertRuleName

    End Sub

    Private ReadOnly Property Server() As SQLServer
        Get
            Server = m_objServer
        End Get
    End Property

    ''' <summary>
    ''' Chosen the same way as in AlertCfg, so rows inserted here are the rows AlertCfg later
    ''' updates and deletes.
    ''' </summary>
    Private ReadOnly Property BaseTable() As String
        Get
            If Server.SQLManage.IsSQLManageServer Then
                BaseTable = "ET_ALERTS_RULES"
            Else
                BaseTable = "ET_ALERTS_CFG"
            End If
        End Get
    End Property

    Public ReadOnly Property IsAlertRule() As Boolean
        Get
            Return Server.SQLManage.IsSQLManageServer
        End Get
    End Property

    Public ReadOnly Property RuleName() As String
        Get
            RuleName = m_strAlertRuleName
        End Get
    End Property

    Public ReadOnly Property AppliesTo() As CustomAlertDefinition.AlertAppliesToEnum
        Get
            AppliesTo = m_enuAppliesTo
        End Get
    End Property

    Public ReadOnly Property Category() As String
        Get
            Category = m_strAlertCategory
        End Get
    End Property

    ''' <summary>
    ''' Registers a row that already exists in the table; no query runs and no privilege is checked.
    ''' For example, a blank RuleName on the repository server throws "Alert rule name is blank",
    ''' and a name already present throws before anything is stored.
    ''' </summary>
    Public Overloads Sub Add(ByVal intAlertCfgId As Integer, ByVal strAlertName As String, ByVal strAppliesToName As String, ByVal enuAlertSeverity As Alert.AlertSeverityEnum, ByVal bolAlertEmail As Boolean, ByVal strAlertEmailGroup As String, ByVal bolAlertEventLog As Boolean, ByVal bolAlertSnmp As Boolean, ByVal intTimeBasedInterval As Integer, ByVal colAlertParams As AlertCfgParamCollection)

        If RuleName = "" Then
            If IsAlertRule Then
                Throw New Exception("Alert rule name is blank")
            End If
        Else
            If Not IsAlertRule Then
                Throw New Exception("Alert rules are only valid for the repository server")
            End If
        End If

        If Me.ContainsKey(strAlertName) Then
            Throw New Exception("The alert '" & strAlertName & "' already exists in the collection")
        End If

        ' Passes Me as the parent so the new AlertCfg can remove itself in RemoveSecure.
        MyBase.Add(strAlertName, New AlertCfg(Server, Me, intAlertCfgId, strAlertName, Category, AppliesTo, strAppliesToName, enuAlertSeverity, bolAlertEmail, strAlertEmailGroup, bolAlertEventLog, bolAlertSnmp, intTimeBasedInterval, colAlertParams, RuleName))

    End Sub

    ''' <summary>
    ''' Inserts a new row and then registers it through the overload that takes an id.
    ''' </summary>
    Public Overloads Sub Add(ByVal strAlertName As String, ByVal strAppliesToName As String, ByVal enuAlertSeverity As Alert.AlertSeverityEnum, ByVal bolAlertEmail As Boolean, ByVal strAlertEmailGroup As String, ByVal bolAlertEventLog As Boolean, ByVal bolAlertSnmp As Boolean, ByVal intTimeBasedInterval As Integer, ByVal colAlertParams As AlertCfgParamCollection)

        ' Off the repository server the privilege is checked first: NotificationController when no
        ' rule name is set, NotificationAdministrator otherwise. A named rule off the repository
        ' server then still throws. On the repository server no privilege is checked here.
        If RuleName = "" Then
            If Not Server.SQLManage.IsSQLManageServer Then
                Server.ValidateSecurity(PrivilegesBASE.PrivilegesEnum.NotificationController, True)
            End If
            If IsAlertRule Then
                Throw New Exception("Alert rule name is blank")
            End If
        Else
            If Not Server.SQLManage.IsSQLManageServer Then
                Server.ValidateSecurity(PrivilegesBASE.PrivilegesEnum.NotificationAdministrator, True)
            End If
            If Not IsAlertRule Then
                Throw New Exception("Alert rules are only valid for the repository server")
            End If
        End If

        ' Checked before the INSERT, so a duplicate name writes no row.
        If Me.ContainsKey(strAlertName) Then
            Throw New Exception("The alert '" & strAlertName & "' already exists for this category")
        End If

        Dim intAlertCfgId As Integer
        Dim strQuery As String = ""
        intAlertCfgId = 0
        ' The column list and the value list both gain rule_name only on the repository server,
        ' keeping the two lists aligned.
        strQuery = "INSERT INTO sqlmanage.." & BaseTable & " ("
        If IsAlertRule Then
            strQuery = strQuery & "rule_name, "
        End If
        strQuery = strQuery & "alert_name, alert_category, applies_to, applies_to_name, severity, email, email_group, event_log, snmp, param1, param2, param3, param4, param5, param6, param7, param8, param9, time_based_interval) VALUES ("
        If IsAlertRule Then
            strQuery = strQuery & "N'" & Trim(RuleName).Replace("'", "''") & "', "
        End If
        ' Text values are trimmed and have their quotes doubled, as in AlertCfg.Save. The trailing
        ' SELECT @@IDENTITY returns the identity value produced by the INSERT, which CInt turns
        ' into the new id.
        strQuery = strQuery & "N'" & Trim(strAlertName).Replace("'", "''") & "', N'" & Trim(Category).Replace("'", "''") & "', " & CInt(AppliesTo) & ",  N'" & Trim(strAppliesToName).Replace("'", "''") & "', " & CInt(enuAlertSeverity) & ", " & BooleanToBit(bolAlertEmail) & ", N'" & Trim(strAlertEmailGroup).Replace("'", "''") & "', " & BooleanToBit(bolAlertEventLog) & ", " & BooleanToBit(bolAlertSnmp) & ", N'" & Trim(colAlertParams(1).Value).Replace("'", "''") & "', N'" & Trim(colAlertParams(2).Value).Replace("'", "''") & "', N'" & Trim(colAlertParams(3).Value).Replace("'", "''") & "', N'" & Trim(colAlertParams(4).Value).Replace("'", "''") & "', N'" & Trim(colAlertParams(5).Value).Replace("'", "''") & "', N'" & Trim(colAlertParams(6).Value).Replace("'", "''") & "', N'" & Trim(colAlertParams(7).Value).Replace("'", "''") & "', N'" & Trim(colAlertParams(8).Value).Replace("'", "''") & "', N'" & Trim(colAlertParams(9).Value).Replace("'", "''") & "', " & intTimeBasedInterval & ") SELECT @@IDENTITY"
        intAlertCfgId = CInt(Server.Query.ExecuteScalar(strQuery, 60, True, "", True, Nothing))
        ' Re-runs the rule-name and duplicate checks, then keys the entry by the untrimmed
        ' strAlertName. A name of " Cpu" is therefore stored as "Cpu" in the table but kept under
        ' " Cpu" in the collection.
        Add(intAlertCfgId, strAlertName, strAppliesToName, enuAlertSeverity, bolAlertEmail, strAlertEmailGroup, bolAlertEventLog, bolAlertSnmp, intTimeBasedInterval, colAlertParams)

    End Sub

End Class
