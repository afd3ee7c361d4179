' Holds one alert configuration row in memory and writes changes back to the matching row of
' sqlmanage..ET_ALERTS_RULES on the repository server or sqlmanage..ET_ALERTS_CFG elsewhere.
' Instances are built by AlertCfgCollection with a reference back to that collection, which
' RemoveSecure uses to drop the entry after deleting its row. Save compares the supplied values
' with the fields and runs one UPDATE. Off the repository server it then ends any open alerts, and
' only after that does it copy the new values into the fields. Every statement finds its row by
' alert name, category, applies-to kind and applies-to name, plus rule name on the repository
' server.
Imports BelvoNor.Engine.Base
Imports BelvoNor.Engine.Base.SQLManageModule

Public Class AlertCfg

    ''' <summary>
    ''' Server connection used for privilege checks, for choosing the table and for running every
    ''' query.
    ''' </summary>
    Private m_objServer As SQLServer
    ''' <summary>
    ''' Owning collection, keyed by alert name; RemoveSecure removes this instance from it once the
    ''' DELETE has run.
    ''' </summary>
    Private m_colAlertCfgParent As AlertCfgCollection
    ''' <summary>
    ''' Identity value returned when the row was inserted; no statement in this class uses it to
    ''' find the row.
    ''' </summary>
    Private m_intAlertCfgId As Integer
    Private m_strAlertName As String
    Private m_strAlertCategory As String
    Private m_enuAppliesTo As CustomAlertDefinition.AlertAppliesToEnum
    Private m_strAppliesToName As String
    Private m_enuAlertSeverity As Alert.AlertSeverityEnum
    Private m_bolAlertEmail As Boolean
    Private m_strAlertEmailGroup As String
    Private m_bolAlertEventLog As Boolean
    Private m_bolAlertSnmp As Boolean
    Private m_intTimeBasedInterval As Integer
    ''' <summary>
    ''' Parameters addressed by indexes 1 through 9, matching columns param1 to param9, so the
    ''' collection must answer all nine indexes.
    ''' </summary>
    Private m_colAlertParams As AlertCfgParamCollection
    ''' <summary>
    ''' Rule name; added to the WHERE clause only on the repository server.
    ''' </summary>
    Private m_strAlertRuleName As String

    Public Sub New(ByRef objServer As SQLServer, ByRef colAlertCfgParent As AlertCfgCollection, ByVal intAlertCfgId As Integer, ByVal strAlertName As String, ByVal strAlertCategory As String, ByVal enuAppliesTo As CustomAlertDefinition.AlertAppliesToEnum, ByVal strAppliesToName As String, ByVal enuAlertSeverity As Alert.AlertSeverityEnum, ByVal bolAlertEmail As Boolean, ByVal strAlertEmailGroup As String, ByVal bolAlertEventLog As Boolean, ByVal bolAlertSnmp As Boolean, ByVal intTimeBasedInterval As Integer, ByVal colAlertParams As AlertCfgParamCollection, ByVal strAlertRuleName As String)

        m_objServer = objServer
        m_colAlertCfgParent = colAlertCfgParent

        m_intAlertCfgId = intAlertCfgId
        m_strAlertName = strAlertName
        m_strAlertCategory = strAlertCategory
        m_enuAppliesTo = enuAppliesTo
        m_strAppliesToName = strAppliesToName
        m_enuAlertSeverity = enuAlertSeverity
        m_bolAlertEmail = bolAlertEmail
        m_strAlertEmailGroup = strAlertEmailGroup
        m_bolAlertEventLog = bolAlertEventLog
        m_bolAlertSnmp = bolAlertSnmp
        m_intTimeBasedInterval = intTimeBasedInterval
        m_colAlertParams = colAlertParams
        m_strAlertRuleName = strAlertRuleName

    End Sub

    Private ReadOnly Property Server() As SQLServer
        Get
            Server = m_objServer
        End Get
    End Property

    Private ReadOnly Property AlertCfgCollectionParent() As AlertCfgCollection
        Get
            AlertCfgCollectionParent = m_colAlertCfgParent
        End Get
    End Property

    ''' <summary>
    ''' Re-evaluated from IsSQLManageServer on every read, not cached; IsAlertRule reads the same
    ''' flag, so the table choice and the rule_name filter always agree.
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

    Private ReadOnly Property Id() As Integer
        Get
            Id = m_intAlertCfgId
        End Get
    End Property

    Public ReadOnly Property Name() As String
        Get
            Name = m_strAlertName
        End Get
    End Property

    Public ReadOnly Property Category() As String
        Get
            Category = m_strAlertCategory
        End Get
    End Property

    Public ReadOnly Property AppliesTo() As CustomAlertDefinition.AlertAppliesToEnum
        Get
            AppliesTo = m_enuAppliesTo
        End Get
    End Property

    Public ReadOnly Property AppliesToName() As String
        Get
            AppliesToName = m_strAppliesToName
        End Get
    End Property

    Public Property Severity() As Alert.AlertSeverityEnum
        Get
            Severity = m_enuAlertSeverity
        End Get
        Set(ByVal Value As Alert.AlertSeverityEnum)
            m_enuAlertSeverity = Value
        End Set
    End Property

    Public Property Email() As Boolean
        Get
            Email = m_bolAlertEmail
        End Get
        Set(ByVal Value As Boolean)
            m_bolAlertEmail = Value
        End Set
    End Property

    Public Property EmailGroup() As String
        Get
            EmailGroup = m_strAlertEmailGroup
        End Get
        Set(ByVal Value As String)
            m_strAlertEmailGroup = Value
        End Set
    End Property

    Public Property EventLog() As Boolean
        Get
            EventLog = m_bolAlertEventLog
        End Get
        Set(ByVal Value As Boolean)
            m_bolAlertEventLog = Value
        End Set
    End Property

    Public Property Snmp() As Boolean
        Get
            Snmp = m_bolAlertSnmp
        End Get
        Set(ByVal Value As Boolean)
            m_bolAlertSnmp = Value
        End Set
    End Property

    Public Property TimeBasedInterval() As Integer
        Get
            TimeBasedInterval = m_intTimeBasedInterval
        End Get
        Set(ByVal value As Integer)
            m_intTimeBasedInterval = value
        End Set
    End Property

    Public ReadOnly Property Params() As AlertCfgParamCollection
        Get
            Params = m_colAlertParams
        End Get
    End Property

    Public ReadOnly Property RuleName() As String
        Get
            RuleName = m_strAlertRuleName
        End Get
    End Property

    ''' <summary>
    ''' Forwards the current field values and Params(1) to Params(9) to the comparing overload, so
    ''' that overload's privilege check and change test apply here too.
    ''' </summary>
    Public Overloads Sub Save()
        Save(Severity, Email, EmailGroup, EventLog, Snmp, Params(1).Value, Params(2).Value, Params(3).Value, Params(4).Value, Params(5).Value, Params(6).Value, Params(7).Value, Params(8).Value, Params(9).Value, TimeBasedInterval)
    End Sub

    ''' <summary>
    ''' Writes only when at least one value differs from memory; otherwise no query runs. Off the
    ''' repository server, NotificationController is required even when nothing has changed.
    ''' </summary>
    Public Overloads Sub Save(ByVal enuAlertSeverity As Alert.AlertSeverityEnum, ByVal bolAlertEmail As Boolean, ByVal strAlertEmailGroup As String, ByVal bolAlertEventLog As Boolean, ByVal bolAlertSnmp As Boolean, ByVal strParam1 As String, ByVal strParam2 As String, ByVal strParam3 As String, ByVal strParam4 As String, ByVal strParam5 As String, ByVal strParam6 As String, ByVal strParam7 As String, ByVal strParam8 As String, ByVal strParam9 As String, ByVal intTimeBasedInterval As Integer)

        ' Placed ahead of any query, so a failed check leaves both the table and the fields
        ' untouched.
        If Not Server.SQLManage.IsSQLManageServer Then
            Server.ValidateSecurity(PrivilegesBASE.PrivilegesEnum.NotificationController, True)
        End If

        ' Uses Or rather than OrElse, so every term is evaluated and m_colAlertParams must answer
        ' all of indexes 1 to 9 even when the severity already differs. The comparison is against
        ' untrimmed values in memory: if a field holds "x " and the caller passes "x", they differ
        ' and an UPDATE runs, although the earlier Save wrote the trimmed "x".
        If Not Me.m_enuAlertSeverity = enuAlertSeverity _
               Or Not Me.m_bolAlertEmail = bolAlertEmail _
               Or Not Me.m_strAlertEmailGroup = strAlertEmailGroup Or Not Me.m_bolAlertEventLog = bolAlertEventLog _
               Or Not Me.m_bolAlertSnmp = bolAlertSnmp Or Not Me.m_colAlertParams(1).Value = strParam1 _
               Or Not Me.m_colAlertParams(2).Value = strParam2 Or Not Me.m_colAlertParams(3).Value = strParam3 _
               Or Not Me.m_colAlertParams(4).Value = strParam4 Or Not Me.m_colAlertParams(5).Value = strParam5 _
               Or Not Me.m_colAlertParams(6).Value = strParam6 Or Not Me.m_colAlertParams(7).Value = strParam7 _
               Or Not Me.m_colAlertParams(8).Value = strParam8 Or Not Me.m_colAlertParams(9).Value = strParam9 _
               Or Not Me.m_intTimeBasedInterval = intTimeBasedInterval Then

            Dim strQuery As String = ""

            ' Each text value is trimmed and has its single quotes doubled inside an N'' literal,
            ' so it's becomes it''s. Severity is written as its numeric enum value and the three
            ' flags go through BooleanToBit.
            strQuery = "UPDATE sqlmanage.." & BaseTable & " " & _
                        "SET severity = " & CStr(CInt(enuAlertSeverity)) & ", " & _
                        "email = " & BooleanToBit(bolAlertEmail) & ", " & _
                        "email_group = N'" & Trim(strAlertEmailGroup).Replace("'", "''") & "', " & _
                        "event_log = " & BooleanToBit(bolAlertEventLog) & ", " & _
                        "snmp = " & BooleanToBit(bolAlertSnmp) & ", " & _
                        "param1 = N'" & Trim(strParam1).Replace("'", "''") & "', " & _
                        "param2 = N'" & Trim(strParam2).Replace("'", "''") & "', " & _
                        "param3 = N'" & Trim(strParam3).Replace("'", "''") & "', " & _
                        "param4 = N'" & Trim(strParam4).Replace("'", "''") & "', " & _
                        "param5 = N'" & Trim(strParam5).Replace("'", "''") & "', " & _
                        "param6 = N'" & Trim(strParam6).Replace("'", "''") & "', " & _
                        "param7 = N'" & Trim(strParam7).Replace("'", "''") & "', " & _
                        "param8 = N'" & Trim(strParam8).Replace("'", "''") & "', " & _
                        "param9 = N'" & Trim(strParam9).Replace("'", "''") & "', " & _
                        "time_based_interval = " & CStr(intTimeBasedInterval) & " " & _
                        "WHERE [alert_name] = N'" & Trim(Name).Replace("'", "''") & "' AND [alert_category] = N'" & Trim(Category).Replace("'", "''") & "' AND [applies_to] = " & CInt(AppliesTo) & " AND [applies_to_name] = N'" & Trim(AppliesToName).Replace("'", "''") & "'"

            ' On the repository server the key fields alone do not pick out the rule, so rule_name
            ' narrows the update to rows of this rule.
            If IsAlertRule Then
                strQuery = strQuery & " AND [rule_name] = N'" & Trim(RuleName).Replace("'", "''") & "'"
            End If

            ' If this throws, nothing after it runs: open alerts are not ended and the fields keep
            ' their old values.
            Server.Query.ExecuteNonQuery(strQuery, 60, "", Nothing)

            ' Only off the repository server, every ET_ALERTS row for this alert with
            ' current_status 1 is set to status 2 and end_date is set to the current time. Any
            ' failure here is caught and discarded, so the field updates below still happen.
            If Not IsAlertRule Then
                'End any current alerts
                Try
                    Server.Query.ExecuteNonQuery("IF EXISTS (SELECT * FROM sqlmanage..ET_ALERTS WHERE applies_to_name = N'" & Trim(AppliesToName).Replace("'", "''") & "' AND applies_to = " & CInt(AppliesTo) & " AND current_status = 1 AND alert_name = N'" & Trim(Name).Replace("'", "''") & "' AND category = N'" & Trim(Category).Replace("'", "''") & "') UPDATE sqlmanage..ET_ALERTS SET current_status = 2, end_date = GETDATE() WHERE alert_name = N'" & Trim(Name).Replace("'", "''") & "' AND applies_to = " & CInt(AppliesTo) & " AND applies_to_name = N'" & Trim(AppliesToName).Replace("'", "''") & "' AND current_status = 1 AND category = N'" & Trim(Category).Replace("'", "''") & "'", 60, "", Nothing)
                Catch ex As Exception
                End Try
            End If

            ' Fields change only after the UPDATE has returned, so memory matches what was sent
            ' for the next comparison.
            Me.m_enuAlertSeverity = enuAlertSeverity
            Me.m_bolAlertEmail = bolAlertEmail
            Me.m_strAlertEmailGroup = strAlertEmailGroup
            Me.m_bolAlertEventLog = bolAlertEventLog
            Me.m_bolAlertSnmp = bolAlertSnmp
            Me.m_colAlertParams(1).Value = strParam1
            Me.m_colAlertParams(2).Value = strParam2
            Me.m_colAlertParams(3).Value = strParam3
            Me.m_colAlertParams(4).Value = strParam4
            Me.m_colAlertParams(5).Value = strParam5
            Me.m_colAlertParams(6).Value = strParam6
            Me.m_colAlertParams(7).Value = strParam7
            Me.m_colAlertParams(8).Value = strParam8
            Me.m_colAlertParams(9).Value = strParam9
            Me.m_intTimeBasedInterval = intTimeBasedInterval
        End If

    End Sub

    ''' <summary>
    ''' Requires NotificationController on every server, including the repository server, unlike Save.
    ''' </summary>
    Public Sub Remove()

        Server.ValidateSecurity(PrivilegesBASE.PrivilegesEnum.NotificationController, True)
        RemoveSecure()

    End Sub

    ''' <summary>
    ''' Calls the no-argument Remove, so the same privilege check and delete apply.
    ''' </summary>
    Public Sub Remove(ByVal objParam As Object)

        Remove()

    End Sub

    ''' <summary>
    ''' Has no privilege check of its own; Remove is the path that adds one. It deletes the row
    ''' found by the same key fields as Save, then drops this entry from the owning collection.
    ''' </summary>
    Public Sub RemoveSecure()

        Dim strQuery As String = ""

        strQuery = "DELETE sqlmanage.." & BaseTable & " WHERE [alert_name] = N'" & Trim(Name).Replace("'", "''") & "' AND [alert_category] = N'" & Trim(Category).Replace("'", "''") & "' AND [applies_to] = " & CInt(AppliesTo) & " AND [applies_to_name] = N'" & Trim(AppliesToName).Replace("'", "''") & "'"

        If IsAlertRule Then
            strQuery = strQuery & " AND [rule_name] = N'" & Trim(RuleName).Replace("'", "''") & "'"
        End If

        ' If the DELETE throws, the entry stays in the owning collection.
        Server.Query.ExecuteNonQuery(strQuery, 60, "", Nothing)

        ' The owning collection is keyed by the alert name given to Add, so the entry is found by
        ' Name.
        If AlertCfgCollectionParent.ContainsKey(Name) Then
            AlertCfgCollectionParent.Remove(Name)
        End If

    End Sub

End Class
