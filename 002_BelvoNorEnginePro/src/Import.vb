' Writes imported configuration rows into the sqlmanage database through the one SQLServer object
' supplied at construction. Each public method builds a single T-SQL batch as a string and runs it
' with one ExecuteScalar call. Most batches first delete any row with the same key and then insert
' the new values, so importing a key again replaces its row within that batch. Text is trimmed in
' most places, and single quotes are doubled before values are embedded as literals. Three methods
' take one Object holding a boxed structure and unpack it into a typed overload, and the
' maintenance-rule import passes generated identity values from one table to the next inside its
' batch.
Option Strict Off
Option Explicit On
Imports Microsoft.VisualBasic
Imports System
Imports BelvoNor.Engine.Base

''' <summary>
''' Holds no state other than the server reference, so every method is independent of the others and
''' can be called in any order once the instance exists.
''' </summary>
Public Class Import
    ''' <summary>
    ''' Set only by the constructor. Each import reaches the database through
    ''' Server.ServerCollection.SqlManageServer.Query, so the object passed in must already have
    ''' that chain available before any method runs.
    ''' </summary>
    Private m_objServer As SQLServer
    Private ReadOnly Property Server() As SQLServer
        Get
            Return m_objServer
        End Get
    End Property

#Region "Constructor and destructor"
    ''' <summary>
    ''' ByRef lets the constructor reassign the caller's variable, but it only stores the reference,
    ''' so the instance keeps the object the caller held at the time of construction.
    ''' </summary>
    Public Sub New(ByRef objServer As SQLServer)
        m_objServer = objServer
    End Sub
#End Region

#Region "Public methods"
    ''' <summary>
    ''' Replaces one default SMTP recipient, keyed by the trimmed recipient name. The DELETE and the
    ''' INSERT use the same trimmed and escaped name, so a name that arrives with extra spaces still
    ''' matches the row it replaces.
    ''' </summary>
    Public Sub ImportNotificationSmtp(ByVal strRecipientName As String, _
                                      ByVal strRecipientAddress As String, _
                                      ByVal strRecipientGroup As String)
        Dim intReturn As Integer
        ' Doubling each single quote keeps the value inside its literal. For example, a group
        ' written as it's becomes N'it''s' in the batch. The N prefix makes SQL Server read the
        ' literal as Unicode text.
        Dim strSQL As String = "DELETE sqlmanage..ET_SMTP_RECIPIENTS_DEFAULT WHERE recipient_name = N'" & Trim$(strRecipientName).Replace("'", "''") & "' " & vbCrLf & _
                                "INSERT INTO sqlmanage..ET_SMTP_RECIPIENTS_DEFAULT (recipient_name, recipient_addr, recipient_group) VALUES (" & vbCrLf & _
                                "N'" & Trim$(strRecipientName).Replace("'", "''") & "', N'" & Trim$(strRecipientAddress).Replace("'", "''") & "', N'" & _
                                Trim$(strRecipientGroup).Replace("'", "''") & "')"
        ' The arguments after strSQL are the same in every call in this class. The scalar result
        ' is converted to Integer and kept in intReturn.
        intReturn = CType(Server.ServerCollection.SqlManageServer.Query.ExecuteScalar(strSQL, 60, True, "", True, Nothing), Integer)
    End Sub
    ''' <summary>
    ''' Replaces one default SNMP server row, keyed by the trimmed host name. The port is
    ''' concatenated as a bare number, and the community string is trimmed and escaped like the
    ''' host.
    ''' </summary>
    Public Sub ImportNotificationSnmp(ByVal StrHostName As String, _
                                      ByVal StrCommunity As String, _
                                      ByVal IntPort As Integer, _
                                      ByVal bolInherit As Boolean)
        Dim intReturn As Integer
        Dim intDefaults As Integer = 0

        ' Turns the flag into the literal 1 or 0 that is written to inherit_defaults. True gives
        ' 1, and False keeps the initial 0.
        If bolInherit = False Then
            intDefaults = 0
        Else
            intDefaults = 1
        End If
        ' Worked example: host mon01, port 162, community public and inherit True produce VALUES
        ' (N'mon01', 162, N'public',1), after a DELETE for snmp_host_name = N'mon01'.
        Dim strSQL As String = "DELETE sqlmanage..ET_SNMP_SERVER_DEFAULT WHERE snmp_host_name = N'" & Trim$(StrHostName).Replace("'", "''") & "' " & vbCrLf & _
                                "INSERT INTO sqlmanage..ET_SNMP_SERVER_DEFAULT (snmp_host_name, snmp_port, snmp_community,inherit_defaults) VALUES (" & vbCrLf & _
                                "N'" & Trim$(StrHostName).Replace("'", "''") & "', " & IntPort & ", N'" & _
                                Trim$(StrCommunity).Replace("'", "''") & "'," & intDefaults & ")"
        intReturn = CType(Server.ServerCollection.SqlManageServer.Query.ExecuteScalar(strSQL, 60, True, "", True, Nothing), Integer)
    End Sub
    ''' <summary>
    ''' Replaces one alert rule. The key is the alert name, the applies_to number, the rule name and
    ''' the applies-to name together. Severity arrives as a string and is passed through CInt, so a
    ''' value that is not numeric throws before any SQL runs; for example, "2" is written as 2.
    ''' </summary>
    Public Sub ImportNotification(ByVal strAlertName As String, _
                                  ByVal AppliesTo As Integer, _
                                  ByVal strAppliesToName As String, _
                                  ByVal RuleName As String, _
                                  ByVal enuSeverity As String, _
                                  ByVal strParam1 As String, _
                                  ByVal strParam2 As String, _
                                  ByVal strParam3 As String, _
                                  ByVal strParam4 As String, _
                                  ByVal strParam5 As String, _
                                  ByVal strParam6 As String, _
                                  ByVal strParam7 As String, _
                                  ByVal strParam8 As String, _
                                  ByVal strParam9 As String, _
                                  ByVal strEmailGroup As String, _
                                  ByVal strAction As String, _
                                  ByVal bolEmail As Boolean, _
                                  ByVal bolEventLog As Boolean, _
                                  ByVal strActionType As String)
        Dim intReturn As Integer
        ' The parameter, action and action-type values come from sqlManageModule.EmptyToNull and
        ' are concatenated with no quotes around them. That helper's output must therefore be a
        ' complete SQL literal or keyword by itself.
        Dim strSQL As String = ""

        ' Only the alert name and the e-mail group are trimmed. The rule name and the applies-to
        ' name are escaped but keep their spaces, and the DELETE and the INSERT use the same
        ' forms, so the key still matches. The popup column always receives BooleanToBit(False),
        ' whatever the caller passes.
        strSQL = "DELETE sqlmanage..ET_ALERTS_RULES WHERE alert_name = N'" & Trim$(strAlertName).Replace("'", "''") & _
                     "' AND applies_to = " & CStr(AppliesTo) & " AND rule_name = N'" & Replace(RuleName, "'", "''") & "' AND applies_to_name = N'" & Replace(strAppliesToName, "'", "''") & "' " & vbCrLf & _
                     "INSERT INTO sqlmanage..ET_ALERTS_RULES (alert_name, applies_to, applies_to_name, rule_name, severity, popup, email, email_group, " & _
                     "event_log, param1, param2, param3, param4, param5, param6, param7, param8, param9, alert_action, action_type) VALUES (N'" & Trim$(strAlertName).Replace("'", "''") & "', " & _
                     CStr(AppliesTo) & ", N'" & _
                     Replace(strAppliesToName, "'", "''") & "', N'" & _
                     Replace(RuleName, "'", "''") & "', " & _
                     CStr(CInt(enuSeverity)) & ", " & _
                     CStr(sqlManageModule.BooleanToBit(False)) & ", " & _
                     CStr(sqlManageModule.BooleanToBit(bolEmail)) & ", " & _
                     "N'" & Trim$(strEmailGroup).Replace("'", "''") & "', " & _
                     sqlManageModule.BooleanToBit(bolEventLog) & ", " & _
                     sqlManageModule.EmptyToNull(strParam1) & ", " & _
                     sqlManageModule.EmptyToNull(strParam2) & ", " & _
                     sqlManageModule.EmptyToNull(strParam3) & ", " & _
                     sqlManageModule.EmptyToNull(strParam4) & ", " & _
                     sqlManageModule.EmptyToNull(strParam5) & ", " & _
                     sqlManageModule.EmptyToNull(strParam6) & ", " & _
                     sqlManageModule.EmptyToNull(strParam7) & ", " & _
                     sqlManageModule.EmptyToNull(strParam8) & ", " & _
                     sqlManageModule.EmptyToNull(strParam9) & ", " & _
                     sqlManageModule.EmptyToNull(strAction) & ", " & _
                     sqlManageModule.EmptyToNull(strActionType) & ")"

        intReturn = CType(Server.ServerCollection.SqlManageServer.Query.ExecuteScalar(strSQL, 60, True, "", True, Nothing), Integer)
    End Sub
    ''' <summary>
    ''' Bundles the four TSM arguments so they can travel as one boxed Object to
    ''' ImportMaintenanceTsmSettings.
    ''' </summary>
    Structure StuImportTsm
        Dim tsm_node As String
        Dim tsm_password As String
        Dim tsm_file As String
        Dim inherit_defaults As Boolean
    End Structure
    ''' <summary>
    ''' Accepts one untyped argument, which must be a boxed StuImportTsm; any other type makes CType
    ''' throw InvalidCastException. Each CType unboxes the same value before the fields are passed
    ''' on, unchanged, to ImportMaintenanceTsm.
    ''' </summary>
    Public Sub ImportMaintenanceTsmSettings(ByVal objParam As Object)
        ImportMaintenanceTsm(CType(objParam, StuImportTsm).tsm_node, CType(objParam, StuImportTsm).tsm_password, CType(objParam, StuImportTsm).tsm_file, CType(objParam, StuImportTsm).inherit_defaults)
    End Sub
    ''' <summary>
    ''' Replaces the default TSM row for one node, keyed by the node name. The node is escaped but
    ''' not trimmed, while the password and the file are trimmed before escaping.
    ''' </summary>
    Public Sub ImportMaintenanceTsm(ByVal tsm_node As String, ByVal tsm_password As String, ByVal tsm_file As String, ByVal inherit_defaults As Boolean)
        ' In Visual Basic, Nothing compares equal to "", so these checks also turn Nothing into
        ' String.Empty. That matters because tsm_node and tsm_password later call .Replace
        ' directly, which would throw NullReferenceException on Nothing.
        If tsm_node = "" Then
            tsm_node = String.Empty
        End If
        If tsm_password = "" Then
            tsm_password = String.Empty
        End If
        If tsm_file = "" Then
            tsm_file = String.Empty
        End If
        Dim intReturn As Integer
        Dim strSQL As String = ""

        ' The DELETE and the INSERT both embed tsm_node as written, so the row removed is the one
        ' that the new values replace. inherit_defaults becomes the bit literal from BooleanToBit.
        strSQL = "DECLARE @strServername NVARCHAR(256), @strPassword NVARCHAR(256), @strTsmFile NVARCHAR(256), @strInheritDefaults NVARCHAR(10)" & vbCrLf & _
                     "SET @strServername = '" & tsm_node.Replace("'", "''") & "' " & vbCrLf & _
                     "SET @strPassword = '" & tsm_password.Replace("'", "''") & "'" & vbCrLf & _
                     "Delete from sqlmanage..ET_TSM_DEFAULT where tsm_node ='" & tsm_node.Replace("'", "''") & "'" & vbCrLf & _
                     "INSERT INTO sqlmanage..ET_TSM_DEFAULT (tsm_node, tsm_password, tsm_file,inherit_defaults)" & vbCr & _
                     "VALUES ('" & tsm_node.Replace("'", "''") & "', " & "N'" & Trim$(tsm_password).Replace("'", "''") & "', N'" & Trim$(tsm_file).Replace("'", "''") & "'," & CStr(sqlManageModule.BooleanToBit(inherit_defaults)) & ")"


        intReturn = CType(Server.ServerCollection.SqlManageServer.Query.ExecuteScalar(strSQL, 60, True, "", True, Nothing), Integer)
    End Sub
    ''' <summary>
    ''' Bundles the three rule-suite values for ImportMaintenanceRuleSuite(Object). The field order
    ''' here differs from the order of the typed overload's parameters.
    ''' </summary>
    Structure StuImportSuites
        Dim suite_name As String
        Dim rule_category As Integer
        Dim rule_name As String
    End Structure
    ''' <summary>
    ''' Overload resolution picks this version for an Object argument. It reorders the structure's
    ''' fields into category, rule name and suite name to match the typed overload. A box holding
    ''' anything other than StuImportSuites throws InvalidCastException.
    ''' </summary>
    Public Sub ImportMaintenanceRuleSuite(ByVal objParam As Object)
        ImportMaintenanceRuleSuite(CType(objParam, StuImportSuites).rule_category, CType(objParam, StuImportSuites).rule_name, CType(objParam, StuImportSuites).suite_name)
    End Sub
    ''' <summary>
    ''' Unboxes a stuImportParam and passes each of its fields, in declaration order, to the typed
    ''' ImportMaintenanceRule. Adding a field to the structure requires adding it both here and to
    ''' the typed signature, in the same position.
    ''' </summary>
    Public Sub ImportMaintenanceRule(ByVal objParam As Object)
        ImportMaintenanceRule(CType(objParam, stuImportParam).IntParam1, CType(objParam, stuImportParam).IntParam2, CType(objParam, stuImportParam).IntParam3, CType(objParam, stuImportParam).IntParam4, _
                              CType(objParam, stuImportParam).IntParam5, CType(objParam, stuImportParam).IntParam6, CType(objParam, stuImportParam).IntParam7, CType(objParam, stuImportParam).IntParam8, _
                              CType(objParam, stuImportParam).BolParam1, CType(objParam, stuImportParam).BolParam2, CType(objParam, stuImportParam).BolParam3, CType(objParam, stuImportParam).BolParam4, CType(objParam, stuImportParam).BolParam5, _
                              CType(objParam, stuImportParam).StrParam1, CType(objParam, stuImportParam).StrParam2, CType(objParam, stuImportParam).StrParam3, CType(objParam, stuImportParam).StrParam4, CType(objParam, stuImportParam).StrParam5, _
                              CType(objParam, stuImportParam).FreqType, CType(objParam, stuImportParam).FreqInterval, CType(objParam, stuImportParam).FreqSubdayType, CType(objParam, stuImportParam).FreqSubdayInterval, _
                              CType(objParam, stuImportParam).FreqRelativeInterval, CType(objParam, stuImportParam).FreqRecurrenceFactor, CType(objParam, stuImportParam).ActiveStartDate, CType(objParam, stuImportParam).ActiveEndDate, _
                              CType(objParam, stuImportParam).ActiveStartTime, CType(objParam, stuImportParam).ActiveEndTime, _
                              CType(objParam, stuImportParam).rule_category, CType(objParam, stuImportParam).rule_name, CType(objParam, stuImportParam).rule_desc, CType(objParam, stuImportParam).rule_suffix, _
                              CType(objParam, stuImportParam).last_update, CType(objParam, stuImportParam).rule_uid, _
                              CType(objParam, stuImportParam).success_command, CType(objParam, stuImportParam).success_type, CType(objParam, stuImportParam).success_database, _
                              CType(objParam, stuImportParam).fail_command, CType(objParam, stuImportParam).fail_type, CType(objParam, stuImportParam).fail_database, CType(objParam, stuImportParam).sequential_rule, _
                              CType(objParam, stuImportParam).Status, CType(objParam, stuImportParam).Recovery, CType(objParam, stuImportParam).UserAccess, CType(objParam, stuImportParam).Updateability, _
                              CType(objParam, stuImportParam).AutoClose, CType(objParam, stuImportParam).AutoCreateStatistics, CType(objParam, stuImportParam).AutoShrink, CType(objParam, stuImportParam).AutoUpdateStatistics, _
                              CType(objParam, stuImportParam).RecursiveTriggersEnabled, CType(objParam, stuImportParam).TornPageDetectionEnabled, CType(objParam, stuImportParam).CloseCursorsOnCommit, _
                              CType(objParam, stuImportParam).LocalCursorDefault, CType(objParam, stuImportParam).AnsiNullDefault, CType(objParam, stuImportParam).AnsiNullsEnabled, _
                              CType(objParam, stuImportParam).AnsiPaddingEnabled, CType(objParam, stuImportParam).AnsiWarningsEnabled, CType(objParam, stuImportParam).ArithmeticAbortEnabled, _
                              CType(objParam, stuImportParam).NullConcat, CType(objParam, stuImportParam).NumericRoundAbortEnabled, CType(objParam, stuImportParam).QuotedIdentifiersEnabled)
    End Sub
    ''' <summary>
    ''' Replaces one membership row that links a rule to a suite. All three values form the key, so
    ''' a rule can belong to several suites while the same pairing is never stored twice by this
    ''' method.
    ''' </summary>
    Public Sub ImportMaintenanceRuleSuite(ByVal intRuleCategory As Integer, ByVal strRuleName As String, ByVal StrRuleSuite As String)
        Dim intReturn As Integer
        Dim strSQL As String = ""

        ' Worked example: category 3, rule Backup and suite Nightly give a DELETE where
        ' rule_category ='3', rule_name='Backup' and suite_name='Nightly', followed by VALUES (3,
        ' N'Backup', N'Nightly'). SQL Server compares the quoted '3' against the category column
        ' by implicit conversion.
        strSQL = "DECLARE @RuleCategory INT, @strRuleName NVARCHAR(256), @StrRuleSuite NVARCHAR(256)" & vbCrLf & _
                     "SET @RuleCategory = " & CStr(intRuleCategory) & " " & vbCrLf & _
                     "SET @strRuleName = '" & Replace(strRuleName, "'", "''") & " '" & vbCrLf & _
                     "SET @StrRuleSuite = '" & Replace(StrRuleSuite, "'", "''") & "' " & vbCrLf & _
                     "Delete from sqlmanage..ET_RULES_SUITE where rule_category ='" & CStr(intRuleCategory) & "' and rule_name='" & Trim$(strRuleName).Replace("'", "''") & "' and suite_name='" & Trim$(StrRuleSuite).Replace("'", "''") & "'" & vbCrLf & _
                     "INSERT INTO sqlmanage..ET_RULES_SUITE (rule_category, rule_name, suite_name) " & vbCr & _
                     "VALUES (" & CStr(intRuleCategory) & ", N'" & _
                     Trim$(strRuleName).Replace("'", "''") & "', N'" & Trim$(StrRuleSuite).Replace("'", "''") & "')"

        intReturn = CType(Server.ServerCollection.SqlManageServer.Query.ExecuteScalar(strSQL, 60, True, "", True, Nothing), Integer)
    End Sub
    ''' <summary>
    ''' Carries every argument of the typed ImportMaintenanceRule as one value. The groups separated
    ''' by dashed comments feed different tables: the generic integer, bit and text parameters go to
    ''' ET_ACTION, the Freq and Active fields go to ET_SCHEDULE, the rule fields go to ET_RULES, and
    ''' the last block of database options goes to ET_ACTION_PROP.
    ''' </summary>
    Structure stuImportParam
        Dim IntParam1 As Integer
        Dim IntParam2 As Integer
        Dim IntParam3 As Integer
        Dim IntParam4 As Integer
        Dim IntParam5 As Integer
        Dim IntParam6 As Integer
        Dim IntParam7 As Integer
        Dim IntParam8 As Integer
        Dim BolParam1 As Boolean
        Dim BolParam2 As Boolean
        Dim BolParam3 As Boolean
        Dim BolParam4 As Boolean
        Dim BolParam5 As Boolean
        Dim StrParam1 As String
        Dim StrParam2 As String
        Dim StrParam3 As String
        Dim StrParam4 As String
        Dim StrParam5 As String
        '------------------------------------------------------------------
        Dim FreqType As Integer
        Dim FreqInterval As Integer
        Dim FreqSubdayType As Integer
        Dim FreqSubdayInterval As Integer
        Dim FreqRelativeInterval As Integer
        Dim FreqRecurrenceFactor As Integer
        Dim ActiveStartDate As Integer
        Dim ActiveEndDate As Integer
        Dim ActiveStartTime As Integer
        Dim ActiveEndTime As Integer
        '------------------------------------------------------------------
        Dim rule_category As Integer
        Dim rule_name As String
        Dim rule_desc As String
        Dim rule_suffix As String
        Dim last_update As Date
        Dim rule_uid As String
        Dim success_command As String
        Dim success_type As Integer
        Dim success_database As String
        Dim fail_command As String
        Dim fail_type As Integer
        Dim fail_database As String
        Dim sequential_rule As Integer
        '------------------------------------------------------------------
        Dim Status As Integer
        Dim Recovery As Integer
        Dim UserAccess As Integer
        Dim Updateability As Integer
        Dim AutoClose As Integer
        Dim AutoCreateStatistics As Integer
        Dim AutoShrink As Integer
        Dim AutoUpdateStatistics As Integer
        Dim RecursiveTriggersEnabled As Integer
        Dim TornPageDetectionEnabled As Integer
        Dim CloseCursorsOnCommit As Integer
        Dim LocalCursorDefault As Integer
        Dim AnsiNullDefault As Integer
        Dim AnsiNullsEnabled As Integer
        Dim AnsiPaddingEnabled As Integer
        Dim AnsiWarningsEnabled As Integer
        Dim ArithmeticAbortEnabled As Integer
        Dim NullConcat As Integer
        Dim NumericRoundAbortEnabled As Integer
        Dim QuotedIdentifiersEnabled As Integer

    End Structure
    ''' <summary>
    ''' Replaces one maintenance rule, keyed by category and trimmed name, after first creating the
    ''' rows that the rule points to. Which supporting rows are created depends on rule_category, as
    ''' handled below.
    ''' </summary>
    Public Sub ImportMaintenanceRule(ByVal IntParam1 As Integer, ByVal IntParam2 As Integer, ByVal IntParam3 As Integer, ByVal IntParam4 As Integer, ByVal IntParam5 As Integer, ByVal IntParam6 As Integer, ByVal IntParam7 As Integer, ByVal IntParam8 As Integer, ByVal BolParam1 As Boolean, ByVal BolParam2 As Boolean, ByVal BolParam3 As Boolean, ByVal BolParam4 As Boolean, ByVal BolParam5 As Boolean, ByVal StrParam1 As String, ByVal StrParam2 As String, ByVal StrParam3 As String, ByVal StrParam4 As String, ByVal StrParam5 As String, ByVal FreqType As Integer, ByVal FreqInterval As Integer, ByVal FreqSubdayType As Integer, ByVal FreqSubdayInterval As Integer, ByVal FreqRelativeInterval As Integer, ByVal FreqRecurrenceFactor As Integer, ByVal ActiveStartDate As Integer, ByVal ActiveEndDate As Integer, ByVal ActiveStartTime As Integer, ByVal ActiveEndTime As Integer, ByVal rule_category As Integer, ByVal rule_name As String, ByVal rule_desc As String, ByVal rule_suffix As String, ByVal last_update As Date, ByVal rule_uid As String, ByVal success_command As String, ByVal success_type As Integer, ByVal success_database As String, ByVal fail_command As String, ByVal fail_type As Integer, ByVal fail_database As String, ByVal sequential_rule As Integer, ByVal Status As Integer, ByVal Recovery As Integer, ByVal UserAccess As Integer, ByVal Updateability As Integer, ByVal AutoClose As Integer, ByVal AutoCreateStatistics As Integer, ByVal AutoShrink As Integer, ByVal AutoUpdateStatistics As Integer, ByVal RecursiveTriggersEnabled As Integer, ByVal TornPageDetectionEnabled As Integer, ByVal CloseCursorsOnCommit As Integer, ByVal LocalCursorDefault As Integer, ByVal AnsiNullDefault As Integer, ByVal AnsiNullsEnabled As Integer, ByVal AnsiPaddingEnabled As Integer, ByVal AnsiWarningsEnabled As Integer, ByVal ArithmeticAbortEnabled As Integer, ByVal NullConcat As Integer, ByVal NumericRoundAbortEnabled As Integer, ByVal QuotedIdentifiersEnabled As Integer)
        Dim strSQL As String = ""
        Dim intReturn As Integer
        ' With Option Strict Off, the Integer converts to Boolean, so any nonzero category takes
        ' the schedule path and category 0 takes the database-option path.
        If rule_category Then
            ' The order of statements in this batch matters. Each SET from @@IDENTITY must come
            ' straight after its own INSERT, because @@IDENTITY reports the most recent insert in
            ' the session. Moving the ET_SCHEDULE insert, or putting another insert between, would
            ' link the rule to the wrong action or schedule. The DELETE text runs directly into
            ' INSERT with no separator; T-SQL still splits the two statements because the literal
            ' closes first. rule_suffix is escaped without Trim$, so it keeps its spaces and must
            ' not be Nothing. The last_update column is filled by GETDATE() on the server.
            strSQL = "DECLARE @PARAM_INT_1 INT, @PARAM_INT_2 INT, @PARAM_INT_3 INT, @PARAM_INT_4 INT, @PARAM_INT_5 INT, @PARAM_INT_6 INT , @PARAM_INT_7 INT , @PARAM_INT_8 INT " & vbCr & _
                 "DECLARE @PARAM_BIT_1 BIT, @PARAM_BIT_2 BIT, @PARAM_BIT_3 BIT, @PARAM_BIT_4 BIT, @PARAM_BIT_5 BIT " & vbCr & _
                 "DECLARE @PARAM_NVARCHAR_1 NVARCHAR(1200), @PARAM_NVARCHAR_2 NVARCHAR(1200), @PARAM_NVARCHAR_3 NVARCHAR(1200), @PARAM_NVARCHAR_4 NVARCHAR(1200), @PARAM_NVARCHAR_5 NVARCHAR(1200) " & vbCrLf & _
                 "DECLARE @ActionIdentity int " & vbCrLf & _
                 "DECLARE @ScheduleIdentity int " & vbCrLf & _
                 "SET @PARAM_INT_1 = " & CStr(IntParam1) & " " & vbCrLf & _
                 "SET @PARAM_INT_2 = " & CStr(IntParam2) & " " & vbCrLf & _
                 "SET @PARAM_INT_3 = " & CStr(IntParam3) & " " & vbCrLf & _
                 "SET @PARAM_INT_4 = " & CStr(IntParam4) & " " & vbCrLf & _
                 "SET @PARAM_INT_5 = " & CStr(IntParam5) & " " & vbCrLf & _
                 "SET @PARAM_INT_6 = " & CStr(IntParam6) & " " & vbCrLf & _
                 "SET @PARAM_INT_7 = " & CStr(IntParam7) & " " & vbCrLf & _
                 "SET @PARAM_INT_8 = " & CStr(IntParam8) & " " & vbCrLf & _
                 "SET @PARAM_BIT_1 = " & CStr(sqlManageModule.BooleanToBit(BolParam1)) & " " & vbCrLf & _
                 "SET @PARAM_BIT_2 = " & CStr(sqlManageModule.BooleanToBit(BolParam2)) & " " & vbCrLf & _
                 "SET @PARAM_BIT_3 = " & CStr(sqlManageModule.BooleanToBit(BolParam3)) & " " & vbCrLf & _
                 "SET @PARAM_BIT_4 = " & CStr(sqlManageModule.BooleanToBit(BolParam4)) & " " & vbCrLf & _
                 "SET @PARAM_BIT_5 = " & CStr(sqlManageModule.BooleanToBit(BolParam5)) & " " & vbCrLf & _
                 "SET @PARAM_NVARCHAR_1 = N'" & Trim$(StrParam1).Replace("'", "''") & "' " & vbCrLf & _
                 "SET @PARAM_NVARCHAR_2 = N'" & Trim$(StrParam2).Replace("'", "''") & "' " & vbCrLf & _
                 "SET @PARAM_NVARCHAR_3 = N'" & Trim$(StrParam3).Replace("'", "''") & "' " & vbCrLf & _
                 "SET @PARAM_NVARCHAR_4 = N'" & Trim$(StrParam4).Replace("'", "''") & "' " & vbCrLf & _
                 "SET @PARAM_NVARCHAR_5 = N'" & Trim$(StrParam5).Replace("'", "''") & "' " & vbCrLf & vbCrLf & _
                 "INSERT INTO sqlmanage..ET_ACTION (param_int_1, param_int_2, param_int_3, param_int_4, param_int_5, param_int_6, param_int_7, param_int_8, param_bit_1, param_bit_2, param_bit_3, param_bit_4, param_bit_5, param_nvarchar_1, param_nvarchar_2, param_nvarchar_3, param_nvarchar_4, param_nvarchar_5) " & vbCrLf & _
                 " VALUES (@PARAM_INT_1, @PARAM_INT_2, @PARAM_INT_3, @PARAM_INT_4, @PARAM_INT_5, @PARAM_INT_6,@PARAM_INT_7,@PARAM_INT_8, @PARAM_BIT_1, @PARAM_BIT_2, @PARAM_BIT_3, @PARAM_BIT_4, @PARAM_BIT_5, @PARAM_NVARCHAR_1, @PARAM_NVARCHAR_2, @PARAM_NVARCHAR_3, @PARAM_NVARCHAR_4, @PARAM_NVARCHAR_5) " & vbCrLf & _
                 "Set @ActionIdentity= @@IDENTITY" & vbCrLf & _
                 "INSERT INTO sqlmanage..ET_SCHEDULE (freq_type, freq_interval, freq_subday_type, freq_subday_interval, freq_relative_interval, freq_recurrence_factor, active_start_date, active_end_date, active_start_time, active_end_time) VALUES (" & _
                 CStr(FreqType) & ", " & _
                 CStr(FreqInterval) & ", " & _
                 CStr(FreqSubdayType) & ", " & _
                 CStr(FreqSubdayInterval) & ", " & _
                 CStr(FreqRelativeInterval) & ", " & _
                 CStr(FreqRecurrenceFactor) & ", " & _
                 CStr(ActiveStartDate) & ", " & _
                 CStr(ActiveEndDate) & ", " & _
                 CStr(ActiveStartTime) & ", " & _
                 CStr(ActiveEndTime) & ") " & vbCrLf & _
                 "Set @ScheduleIdentity= @@IDENTITY" & vbCrLf & _
                 "Delete from sqlmanage..ET_RULES where rule_category ='" & CStr(rule_category) & "' and rule_name='" & Trim$(rule_name).Replace("'", "''") & "'" & _
                 "INSERT INTO sqlmanage..ET_RULES (rule_category, rule_name, rule_desc, rule_suffix, action_id, schedule_id, last_update, success_command, success_type, success_database, fail_command, fail_type, fail_database,sequential_rule) " & vbCr & _
                 "VALUES (" & CStr(rule_category) & ", N'" & _
                 Trim$(rule_name).Replace("'", "''") & "', N'" & _
                 Trim$(rule_desc).Replace("'", "''") & "', N'" & _
                 rule_suffix.Replace("'", "''") & "', @ActionIdentity,@ScheduleIdentity, GETDATE(), N'" & _
                 Trim$(success_command).Replace("'", "''") & "', " & _
                 CStr(success_type) & ", N'" & _
                 Trim$(success_database).Replace("'", "''") & "', N'" & _
                 Trim$(fail_command).Replace("'", "''") & "', " & _
                 CStr(fail_type) & ", N'" & _
                 Trim$(fail_database).Replace("'", "''") & "'," & _
                 CStr(sequential_rule) & _
                 ")" & vbCr & _
                 "SELECT @@IDENTITY"

            ' Because the batch ends with SELECT @@IDENTITY, the scalar here is the identity of
            ' the newly inserted ET_RULES row, converted to Integer.
            intReturn = CType(Server.ServerCollection.SqlManageServer.Query.ExecuteScalar(strSQL, 60, True, "", True, Nothing), Integer)
        Else
            ' This path stores the twenty database-option values in ET_ACTION_PROP and links the
            ' rule to that row through @ActionIdentity. It writes no schedule row, so schedule_id
            ' is the literal 0. The DELETE and the INSERT for ET_RULES follow the same key and the
            ' same text rules as the other branch.
            strSQL = "DECLARE @ActionIdentity int " & vbCrLf & _
                     "INSERT INTO sqlmanage..ET_ACTION_PROP (Status, Recovery, UserAccess, Updateability, AutoClose, AutoCreateStatistics, AutoShrink, AutoUpdateStatistics, RecursiveTriggersEnabled, TornPageDetectionEnabled, CloseCursorsOnCommit, LocalCursorDefault, AnsiNullDefault, AnsiNullsEnabled, AnsiPaddingEnabled, AnsiWarningsEnabled, ArithmeticAbortEnabled, NullConcat, NumericRoundAbortEnabled, QuotedIdentifiersEnabled) VALUES (" & _
                     CStr(Status) & ", " & _
                     CStr(Recovery) & ", " & _
                     CStr(UserAccess) & ", " & _
                     CStr(Updateability) & ", " & _
                     CStr(AutoClose) & ", " & _
                     CStr(AutoCreateStatistics) & ", " & _
                     CStr(AutoShrink) & ", " & _
                     CStr(AutoUpdateStatistics) & ", " & _
                     CStr(RecursiveTriggersEnabled) & ", " & _
                     CStr(TornPageDetectionEnabled) & ", " & _
                     CStr(CloseCursorsOnCommit) & ", " & _
                     CStr(LocalCursorDefault) & ", " & _
                     CStr(AnsiNullDefault) & ", " & _
                     CStr(AnsiNullsEnabled) & ", " & _
                     CStr(AnsiPaddingEnabled) & ", " & _
                     CStr(AnsiWarningsEnabled) & ", " & _
                     CStr(ArithmeticAbortEnabled) & ", " & _
                     CStr(NullConcat) & ", " & _
                     CStr(NumericRoundAbortEnabled) & ", " & _
                     CStr(QuotedIdentifiersEnabled) & ") " & vbCrLf & _
                     "Set @ActionIdentity= @@IDENTITY" & vbCrLf & _
                     "Delete from sqlmanage..ET_RULES where rule_category ='" & CStr(rule_category) & "' and rule_name='" & Trim$(rule_name).Replace("'", "''") & "'" & _
                     "INSERT INTO sqlmanage..ET_RULES (rule_category, rule_name, rule_desc, rule_suffix, action_id, schedule_id, last_update, success_command, success_type, success_database, fail_command, fail_type, fail_database,sequential_rule) " & vbCr & _
                     "VALUES (" & CStr(rule_category) & ", N'" & _
                     Trim$(rule_name).Replace("'", "''") & "', N'" & _
                     Trim$(rule_desc).Replace("'", "''") & "', N'" & _
                     rule_suffix.Replace("'", "''") & "', @ActionIdentity,0, GETDATE(), N'" & _
                     Trim$(success_command).Replace("'", "''") & "', " & _
                     CStr(success_type) & ", N'" & _
                     Trim$(success_database).Replace("'", "''") & "', N'" & _
                     Trim$(fail_command).Replace("'", "''") & "', " & _
                     CStr(fail_type) & ", N'" & _
                     Trim$(fail_database).Replace("'", "''") & "'," & _
                     CStr(sequential_rule) & _
                     ")" & vbCr & _
                     "SELECT @@IDENTITY"

            ' As in the other branch, the scalar is the identity from the final SELECT, which here
            ' is the identity of the new ET_RULES row.
            intReturn = CType(Server.ServerCollection.SqlManageServer.Query.ExecuteScalar(strSQL, 60, True, "", True, Nothing), Integer)

        End If
    End Sub
#End Region

End Class
