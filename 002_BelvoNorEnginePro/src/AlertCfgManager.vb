' Builds and edits an in-memory model of alert settings read from the sqlmanage database on one
' server. When the server reports IsSQLManageServer, settings are read from the rules table into
' server and database rule collections, and a second table is read to attach servers and databases
' to those rules. Otherwise settings are read from the per-alert table into server categories and
' per-database category collections. The constructor loads everything at once, and the collection
' properties create their containers on first use. RefreshAlertCfgValuesCache discards and
' rebuilds the containers, UpgradePreviousAlertsConfiguration renames legacy alert names in the
' tables, and the SetAlert methods replace single entries in the category collections.
Imports BelvoNor.Engine.Base.SQLManageModule

''' -----------------------------------------------------------------------------
''' Project	 : BelvoNor Engine Pro
''' Class	 : AlertCfgManager
''' 
''' -----------------------------------------------------------------------------
''' <summary>
''' The main class to manipulate alerts configurations/settings.
''' </summary>
''' -----------------------------------------------------------------------------
Public Class AlertCfgManager

#Region " Variables "

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' The server object to be queried for data.
    ''' </summary>
    ''' -----------------------------------------------------------------------------
    Private m_objServer As SQLServer 'The server to be queried for data

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Collection containing all databases alert categories.
    ''' </summary>
    ''' -----------------------------------------------------------------------------
    Private m_dicDatabaseAlertsCategories As Generic.Dictionary(Of String, AlertCfgCategoryCollection)

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Collection containing the server level alert categories.
    ''' </summary>
    ''' -----------------------------------------------------------------------------
    Private m_colServerAlertsCategories As AlertCfgCategoryCollection

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Collection containing all alert rules applied on the server level.
    ''' </summary>
    ''' -----------------------------------------------------------------------------
    Private m_colServerAlertRules As AlertCfgRuleCollection

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Collection containing all alert rules applied on the database level.
    ''' </summary>
    ''' -----------------------------------------------------------------------------
    Private m_colDatabaseAlertRules As AlertCfgRuleCollection

#End Region

#Region " Constructors "

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Create a new instance of the class.
    ''' </summary>
    ''' <param name="objServer">Server object to pass to the class.</param>
    ''' -----------------------------------------------------------------------------
    Public Sub New(ByRef objServer As SQLServer)

        ' The server reference has to be stored before LoadCfgValues runs. Every query and every
        ' lazily created collection inside the load reads it back through the Server property, so
        ' swapping these two lines would make the load start with no server.
        m_objServer = objServer

        ' Loading happens eagerly, so constructing an instance issues one SELECT, or two in rule
        ' mode, against sqlmanage. Nothing here catches errors, so anything the queries raise
        ' propagates out of New. Later changes in the tables are only seen after
        ' RefreshAlertCfgValuesCache.
        Call LoadCfgValues()

    End Sub

#End Region

#Region " Properties "

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Gets the server object. 
    ''' </summary>
    ''' -----------------------------------------------------------------------------
    Private ReadOnly Property Server() As SQLServer
        Get
            ' Every other member of this class reads the server through this property rather than
            ' the field, so this getter is the single read point for m_objServer.
            Return Me.m_objServer
        End Get
    End Property

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Gets the base table to query.
    ''' </summary>
    ''' <returns>The base table to query, depending whether SQLManage is installed or not.</returns>
    ''' -----------------------------------------------------------------------------
    Private ReadOnly Property BaseTable() As String
        Get

            ' The table is chosen from the same IsSQLManageServer flag that IsAlertRule reads. The
            ' rows LoadCfgValues reads and the branch that parses them therefore come from the
            ' same test. A SQLManage server yields "SELECT * FROM sqlmanage..ET_ALERTS_RULES", and
            ' any other server yields "SELECT * FROM sqlmanage..ET_ALERTS_CFG".
            If Me.Server.SQLManage.IsSQLManageServer Then
                Return "ET_ALERTS_RULES"
            Else
                Return "ET_ALERTS_CFG"
            End If

        End Get
    End Property

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Determines whether alerts are defined as rules.
    ''' </summary>
    ''' -----------------------------------------------------------------------------
    Public ReadOnly Property IsAlertRule() As Boolean
        Get
            ' Rule mode switches LoadCfgValues to the rule collections and enables its attachment
            ' pass. UpgradePreviousAlertsConfiguration makes the same choice of script, but it
            ' reads the flag directly instead of through this property.
            Return Me.Server.SQLManage.IsSQLManageServer
        End Get
    End Property

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Indexer to View a specific database alert categories collection.
    ''' </summary>
    ''' <param name="strDatabaseName">The unique database name to query.</param>
    ''' -----------------------------------------------------------------------------
    Default Public ReadOnly Property DatabasesAlertsCategories(ByVal strDatabaseName As String) As AlertCfgCategoryCollection
        Get

            ' Acts as get-or-create: an unknown database name gets an empty DATABASE-level
            ' category collection stored under that name. Reading the indexer therefore never
            ' fails on a missing key, but each read with a new name grows
            ' AllDatabasesAlertsCategories. Keys use the Dictionary's default case-sensitive
            ' comparer, so "Sales" and "sales" become two entries, and a Nothing name makes the
            ' dictionary throw.
            If Not Me.AllDatabasesAlertsCategories.ContainsKey(strDatabaseName) Then
                Me.AllDatabasesAlertsCategories.Add(strDatabaseName, New AlertCfgCategoryCollection(Me.Server, CustomAlertDefinition.AlertAppliesToEnum.DATABASE, ""))
            End If

            ' The stored instance is returned, not a copy. Categories a caller adds to it become
            ' part of the cached model seen by later lookups and by the SetAlertDatabase methods.
            Return Me.AllDatabasesAlertsCategories(strDatabaseName)

        End Get
    End Property

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Gets all database alert categories collection hash table.
    ''' </summary>
    ''' -----------------------------------------------------------------------------
    Public ReadOnly Property AllDatabasesAlertsCategories() As Generic.Dictionary(Of String, AlertCfgCategoryCollection)
        Get

            ' The map is created on first access instead of in the constructor. This lets
            ' RefreshAlertCfgValuesCache drop it by setting the field to Nothing, and the next
            ' read, whether from the indexer or from LoadCfgValues, starts again with an empty
            ' dictionary.
            If Me.m_dicDatabaseAlertsCategories Is Nothing Then
                Me.m_dicDatabaseAlertsCategories = New Generic.Dictionary(Of String, AlertCfgCategoryCollection)
            End If

            Return Me.m_dicDatabaseAlertsCategories

        End Get
    End Property

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Gets the server alert categories collection.
    ''' </summary>
    ''' -----------------------------------------------------------------------------
    Public ReadOnly Property ServerAlertsCategories() As AlertCfgCategoryCollection
        Get

            ' Same lazy pattern as the database map: after a refresh, the first read builds an
            ' empty SERVER-level category collection, which LoadCfgValues and SetAlertServer then
            ' fill.
            If Me.m_colServerAlertsCategories Is Nothing Then
                Me.m_colServerAlertsCategories = New AlertCfgCategoryCollection(Me.Server, CustomAlertDefinition.AlertAppliesToEnum.SERVER, "")
            End If

            Return Me.m_colServerAlertsCategories

        End Get
    End Property

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Gets the server alert rules collection.
    ''' </summary>
    ''' -----------------------------------------------------------------------------
    Public ReadOnly Property ServerAlertRules() As AlertCfgRuleCollection
        Get

            ' Lazily created container for SERVER-level rules. In this class it is read by
            ' LoadCfgValues in rule mode and through AlertRules, and both get a collection rather
            ' than Nothing because of this check.
            If Me.m_colServerAlertRules Is Nothing Then
                Me.m_colServerAlertRules = New AlertCfgRuleCollection(Me.Server, CustomAlertDefinition.AlertAppliesToEnum.SERVER)
            End If

            Return Me.m_colServerAlertRules

        End Get
    End Property

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Gets the database alert rules collection.
    ''' </summary>
    ''' -----------------------------------------------------------------------------
    Public ReadOnly Property DatabaseAlertRules() As AlertCfgRuleCollection
        Get

            ' Counterpart for DATABASE-level rules. The attachment pass reaches it through
            ' AlertRules when a row's applies_to equals the DATABASE value.
            If Me.m_colDatabaseAlertRules Is Nothing Then
                Me.m_colDatabaseAlertRules = New AlertCfgRuleCollection(Me.Server, CustomAlertDefinition.AlertAppliesToEnum.DATABASE)
            End If

            Return Me.m_colDatabaseAlertRules

        End Get
    End Property

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Gets the alert rules collection for a specific level (server or database).
    ''' </summary>
    ''' <param name="enuAppliesTo">The level the alert rules apply to.</param>
    ''' -----------------------------------------------------------------------------
    Public ReadOnly Property AlertRules(ByVal enuAppliesTo As CustomAlertDefinition.AlertAppliesToEnum) As AlertCfgRuleCollection
        Get

            ' Maps a level to its rule collection, so the attachment pass can pick the collection
            ' straight from the integer applies_to column. Any value other than SERVER or DATABASE
            ' returns Nothing instead of a collection.
            Select Case enuAppliesTo
                Case CustomAlertDefinition.AlertAppliesToEnum.SERVER
                    Return Me.ServerAlertRules

                Case CustomAlertDefinition.AlertAppliesToEnum.DATABASE
                    Return Me.DatabaseAlertRules

                Case Else
                    Return Nothing

            End Select

        End Get
    End Property

#End Region

#Region " Methods "

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Parse and load all the configured values.
    ''' </summary>
    ''' -----------------------------------------------------------------------------
    Private Sub LoadCfgValues()

        ' One row variable is shared by both loops below. The first pass builds alerts from the
        ' base table, and the second pass, in rule mode only, attaches servers and databases to
        ' rules already held in the rule collections.
        Dim drRow As DataRow

        ' Every row of the base table is read with no filter or ordering, so rows are applied in
        ' whatever order the server returns them. When two rows share an alert name inside the
        ' same container, only the first row seen is kept, because of the ContainsKey checks
        ' below.
        For Each drRow In Me.Server.Query.ExecuteDataSelect("SELECT * FROM sqlmanage.." & Me.BaseTable).Rows

            ' Rows whose alert_category comes back empty are ignored, since every container below
            ' is reached through a category name.
            If Not IgnoreNullString(drRow.Item("alert_category")) = "" Then

                ' Rule mode is tested again for every row, but the test depends only on the
                ' server's IsSQLManageServer flag and not on the row itself.
                If Me.IsAlertRule Then
                    'This server/environment alert is configured using rules

                    Select Case IgnoreNullInteger(drRow.Item("applies_to"))

                        ' applies_to is read as an integer and compared with the enum values. A
                        ' row matching neither SERVER nor DATABASE falls through this Select Case,
                        ' which has no Case Else, and is skipped without notice.
                        Case CustomAlertDefinition.AlertAppliesToEnum.SERVER

                            ' For a server rule row, the rule is looked up by rule_name in
                            ' ServerAlertRules, then its category by alert_category. The alert is
                            ' added only if that category has no alert with this alert_name yet.
                            ' For example, two rows (R1, Cat1, A) produce one alert, while rows
                            ' (R1, Cat1, A) and (R2, Cat1, A) produce one alert in each rule.
                            If Not Me.ServerAlertRules(IgnoreNullString(drRow.Item("rule_name"))).Categories(IgnoreNullString(drRow.Item("alert_category"))).Alerts.ContainsKey(IgnoreNullString(drRow.Item("alert_name"))) Then

                                ' The id column is read with -1 passed as the helper's second
                                ' argument. Severity is cast from its stored integer with CType,
                                ' which does not check the value against the enum's defined
                                ' members, so an unlisted number is kept as is. The nine param
                                ' columns are packed, in order, into one AlertCfgParamCollection.
                                Me.ServerAlertRules(IgnoreNullString(drRow.Item("rule_name"))).Categories(IgnoreNullString(drRow.Item("alert_category"))).Alerts.Add(IgnoreNullInteger(drRow.Item("id"), -1), IgnoreNullString(drRow.Item("alert_name")), _
                                                                                                            IgnoreNullString(drRow.Item("applies_to_name")), CType(IgnoreNullInteger(drRow.Item("severity")), Alert.AlertSeverityEnum), IgnoreNullBoolean(drRow.Item("email")), _
                                                                                                            IgnoreNullString(drRow.Item("email_group")), IgnoreNullBoolean(drRow.Item("event_log")), IgnoreNullBoolean(drRow.Item("snmp")), _
                                                                                                            IgnoreNullInteger(drRow.Item("time_based_interval")), New AlertCfgParamCollection(IgnoreNullString(drRow.Item("param1")), IgnoreNullString(drRow.Item("param2")), _
                                                                                                            IgnoreNullString(drRow.Item("param3")), IgnoreNullString(drRow.Item("param4")), IgnoreNullString(drRow.Item("param5")), IgnoreNullString(drRow.Item("param6")), _
                                                                                                            IgnoreNullString(drRow.Item("param7")), IgnoreNullString(drRow.Item("param8")), IgnoreNullString(drRow.Item("param9"))))

                            End If

                        ' Database rule rows go to DatabaseAlertRules and are keyed the same way:
                        ' rule, then category, then alert name. Here applies_to_name is only
                        ' stored on the alert and does not choose a container, unlike the
                        ' per-alert database case further down.
                        Case CustomAlertDefinition.AlertAppliesToEnum.DATABASE

                            If Not Me.DatabaseAlertRules(IgnoreNullString(drRow.Item("rule_name"))).Categories(IgnoreNullString(drRow.Item("alert_category"))).Alerts.ContainsKey(IgnoreNullString(drRow.Item("alert_name"))) Then

                                ' The argument order matches the server rule call above exactly.
                                ' Any change to the Add signature has to be made in all four Add
                                ' calls of this loop.
                                Me.DatabaseAlertRules(IgnoreNullString(drRow.Item("rule_name"))).Categories(IgnoreNullString(drRow.Item("alert_category"))).Alerts.Add(IgnoreNullInteger(drRow.Item("id"), -1), IgnoreNullString(drRow.Item("alert_name")), _
                                                                                                                IgnoreNullString(drRow.Item("applies_to_name")), CType(IgnoreNullInteger(drRow.Item("severity")), Alert.AlertSeverityEnum), IgnoreNullBoolean(drRow.Item("email")), _
                                                                                                                IgnoreNullString(drRow.Item("email_group")), IgnoreNullBoolean(drRow.Item("event_log")), IgnoreNullBoolean(drRow.Item("snmp")), _
                                                                                                                IgnoreNullInteger(drRow.Item("time_based_interval")), New AlertCfgParamCollection(IgnoreNullString(drRow.Item("param1")), IgnoreNullString(drRow.Item("param2")), _
                                                                                                                IgnoreNullString(drRow.Item("param3")), IgnoreNullString(drRow.Item("param4")), IgnoreNullString(drRow.Item("param5")), IgnoreNullString(drRow.Item("param6")), _
                                                                                                                IgnoreNullString(drRow.Item("param7")), IgnoreNullString(drRow.Item("param8")), IgnoreNullString(drRow.Item("param9"))))

                            End If

                    End Select

                Else
                    'This server/environment is configured using individual alert settings

                    Select Case IgnoreNullInteger(drRow.Item("applies_to"))

                        ' Without rules, server alerts sit directly under ServerAlertsCategories,
                        ' keyed by category and then alert name, with no rule level in between.
                        Case CustomAlertDefinition.AlertAppliesToEnum.SERVER

                            If Not Me.ServerAlertsCategories(IgnoreNullString(drRow.Item("alert_category"))).Alerts.ContainsKey(IgnoreNullString(drRow.Item("alert_name"))) Then

                                ' The column mapping is the same as in the rule branches. The
                                ' row's applies_to_name is passed on even for server alerts,
                                ' whereas SetAlertServer passes an empty string in that position.
                                Me.ServerAlertsCategories(IgnoreNullString(drRow.Item("alert_category"))).Alerts.Add(IgnoreNullInteger(drRow.Item("id"), -1), IgnoreNullString(drRow.Item("alert_name")), _
                                                                                        IgnoreNullString(drRow.Item("applies_to_name")), CType(IgnoreNullInteger(drRow.Item("severity")), Alert.AlertSeverityEnum), _
                                                                                        IgnoreNullBoolean(drRow.Item("email")), IgnoreNullString(drRow.Item("email_group")), IgnoreNullBoolean(drRow.Item("event_log")), _
                                                                                        IgnoreNullBoolean(drRow.Item("snmp")), IgnoreNullInteger(drRow.Item("time_based_interval")), New AlertCfgParamCollection(IgnoreNullString(drRow.Item("param1")), _
                                                                                        IgnoreNullString(drRow.Item("param2")), IgnoreNullString(drRow.Item("param3")), IgnoreNullString(drRow.Item("param4")), IgnoreNullString(drRow.Item("param5")), _
                                                                                        IgnoreNullString(drRow.Item("param6")), IgnoreNullString(drRow.Item("param7")), IgnoreNullString(drRow.Item("param8")), IgnoreNullString(drRow.Item("param9"))))

                            End If

                        ' Per-alert database rows are first split by database. applies_to_name
                        ' picks the collection through the get-or-create indexer, so a row for a
                        ' database not seen before creates its collection at this point.
                        Case CustomAlertDefinition.AlertAppliesToEnum.DATABASE

                            ' Worked example: rows (DATABASE, "DB1", "Cat1", "A") and (DATABASE,
                            ' "DB2", "Cat1", "A") both load, one under each database. A second
                            ' ("DB1", "Cat1", "A") row is skipped by this ContainsKey check.
                            If Not Me.DatabasesAlertsCategories(IgnoreNullString(drRow.Item("applies_to_name")))(IgnoreNullString(drRow.Item("alert_category"))).Alerts.ContainsKey(IgnoreNullString(drRow.Item("alert_name"))) Then

                                ' The same applies_to_name value serves as the dictionary key and
                                ' as the alert's own applies-to name, so the two are identical for
                                ' database alerts loaded here.
                                Me.DatabasesAlertsCategories(IgnoreNullString(drRow.Item("applies_to_name")))(IgnoreNullString(drRow.Item("alert_category"))).Alerts.Add(IgnoreNullInteger(drRow.Item("id"), -1), IgnoreNullString(drRow.Item("alert_name")), _
                                                                                                IgnoreNullString(drRow.Item("applies_to_name")), CType(IgnoreNullInteger(drRow.Item("severity")), Alert.AlertSeverityEnum), _
                                                                                                IgnoreNullBoolean(drRow.Item("email")), IgnoreNullString(drRow.Item("email_group")), IgnoreNullBoolean(drRow.Item("event_log")), _
                                                                                                IgnoreNullBoolean(drRow.Item("snmp")), IgnoreNullInteger(drRow.Item("time_based_interval")), New AlertCfgParamCollection(IgnoreNullString(drRow.Item("param1")), _
                                                                                                IgnoreNullString(drRow.Item("param2")), IgnoreNullString(drRow.Item("param3")), IgnoreNullString(drRow.Item("param4")), IgnoreNullString(drRow.Item("param5")), _
                                                                                                IgnoreNullString(drRow.Item("param6")), IgnoreNullString(drRow.Item("param7")), IgnoreNullString(drRow.Item("param8")), IgnoreNullString(drRow.Item("param9"))))

                            End If

                    End Select

                End If

            End If

        Next

        ' Attachments are only read in rule mode. In the per-alert layout nothing below runs, and
        ' the rule collections are left untouched by the load.
        If Me.IsAlertRule Then

            'Parse all attached servers/databases/distributors
            Dim objTempAlertRule As AlertCfgRule

            ' The subquery keeps only attachment rows whose rule_name appears in ET_ALERTS_RULES.
            ' The ORDER BY groups rows by level, rule, server and database, but the duplicate
            ' checks below give the same result in any order.
            For Each drRow In Me.Server.Query.ExecuteDataSelect("SELECT * FROM sqlmanage..ET_ALERTS_RULES_ATTACH WHERE rule_name IN (SELECT DISTINCT [rule_name] FROM sqlmanage..ET_ALERTS_RULES) ORDER BY [applies_to], [rule_name], [server_name], [database_name]").Rows

                ' A row without a server name is skipped entirely, including any database_name it
                ' carries, because databases are only stored beneath a server.
                If Not IgnoreNullString(drRow.Item("server_name")) = "" Then

                    ' AlertRules picks the SERVER or DATABASE rule collection from the row's
                    ' applies_to. The row is used only if that collection already holds a rule of
                    ' this name, because this pass never creates rules.
                    If Me.AlertRules(IgnoreNullInteger(drRow.Item("applies_to"))).ContainsKey(IgnoreNullString(drRow.Item("rule_name"))) Then

                        ' The rule is fetched once and reused for both the server step and the
                        ' database step, so every attachment from this row lands on the same rule
                        ' object.
                        objTempAlertRule = Me.AlertRules(IgnoreNullInteger(drRow.Item("applies_to")))(IgnoreNullString(drRow.Item("rule_name")))

                        ' Each server is attached once per rule. Later rows for the same rule and
                        ' server only add databases beneath it.
                        If Not objTempAlertRule.AttachedServers.ContainsKey(IgnoreNullString(drRow.Item("server_name"))) Then

                            objTempAlertRule.AttachedServers.Add(IgnoreNullString(drRow.Item("server_name")))

                        End If

                        ' An empty database_name means the row attaches only the server. A
                        ' non-empty value adds that database beneath the server.
                        If Not IgnoreNullString(drRow.Item("database_name")) = "" Then

                            ' AttachedServers is indexed through AttachedServerKey(server_name),
                            ' not by the name itself. The server was added just above if it was
                            ' missing. Example: rows (R1, S1, ""), (R1, S1, D1), (R1, S1, D2) and
                            ' (R1, S1, D1) leave R1 with server S1 holding D1 and D2 once each.
                            If Not objTempAlertRule.AttachedServers(objTempAlertRule.AttachedServerKey(IgnoreNullString(drRow.Item("server_name")))).AttachedDatabases.ContainsKey(IgnoreNullString(drRow.Item("database_name"))) Then

                                ' The database is added under the same resolved server key. The
                                ' ContainsKey check above keeps repeated rows from adding it
                                ' twice.
                                objTempAlertRule.AttachedServers(objTempAlertRule.AttachedServerKey(IgnoreNullString(drRow.Item("server_name")))).AttachedDatabases.Add(IgnoreNullString(drRow.Item("database_name")))

                            End If

                        End If

                    End If

                End If

            Next

        End If

    End Sub

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Refresh the previously saved alert configuration values.
    ''' </summary>
    ''' -----------------------------------------------------------------------------
    Public Sub RefreshAlertCfgValuesCache()

        'Lazy loading
        Me.m_dicDatabaseAlertsCategories = Nothing
        ' Resetting every cached container before the reload matters because LoadCfgValues only
        ' adds entries that are missing. Without this reset, rows deleted from the tables would
        ' stay in memory, and changed rows would keep their old values because the ContainsKey
        ' checks skip them.
        Me.m_colServerAlertsCategories = Nothing
        Me.m_colServerAlertRules = Nothing
        ' Collections handed out before this call stay with whoever holds them, but they are no
        ' longer the ones this instance returns. Callers need to fetch them again through the
        ' properties after a refresh.
        Me.m_colDatabaseAlertRules = Nothing
        'Lazy loading

        Call Me.LoadCfgValues()

    End Sub

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Upgrades previous alerts configurations to the latest version due to severities changes made in version 3.3.0.1
    ''' </summary>
    ''' <returns>True if data has been upgraded, False otherwise</returns>
    ''' -----------------------------------------------------------------------------
    Public Function UpgradePreviousAlertsConfiguration() As Boolean

        ' One T-SQL batch is built according to the mode, run as a single scalar query, and its
        ' result tells whether the tables were changed. The method does not reload this instance's
        ' collections, so they keep the old alert names until RefreshAlertCfgValuesCache runs.
        Dim strSQL As String = ""

        ' Rule mode only touches ET_ALERTS_RULES and checks it against EZMPR_ALERT_DEF. The other
        ' mode touches ET_ALERTS_CFG and ET_ALERTS and checks both against EZMPS_ALERT_DEF.
        If Me.Server.SQLManage.IsSQLManageServer Then
            ' The batch renames only when the table has rows and at least one alert_name is absent
            ' from the definition table. Each UPDATE then maps one old name to a new name and sets
            ' its category. @UPGRADE_FLAG becomes 1 as soon as that block runs, even if none of
            ' the UPDATEs matches a row, and the final SELECT returns the flag. A rerun after a
            ' full rename returns 0, provided every new name exists in the definition table.
            strSQL = "DECLARE @UPGRADE_FLAG INT " & vbNewLine & _
                     "SET @UPGRADE_FLAG = 0 " & vbNewLine & vbNewLine & _
                     "IF EXISTS (SELECT * FROM sqlmanage..ET_ALERTS_RULES) " & vbNewLine & _
                     "BEGIN " & vbNewLine & _
                     " IF EXISTS (SELECT * FROM sqlmanage..ET_ALERTS_RULES WHERE alert_name NOT IN (SELECT DISTINCT [alert_name] FROM sqlmanage..EZMPR_ALERT_DEF)) " & vbNewLine & _
                     " BEGIN " & vbNewLine & _
                     "  UPDATE sqlmanage..ET_ALERTS_RULES SET alert_name = N'DB_BR_02_BackupOccurredMonitor', alert_category = N'Backup & Restore' WHERE alert_name = N'DatabaseBackupMonitor' " & vbNewLine & _
                     "  UPDATE sqlmanage..ET_ALERTS_RULES SET alert_name = N'DB_BR_03_BackupMonitorNoData', alert_category = N'Backup & Restore' WHERE alert_name = N'DatabaseBackupNoData' " & vbNewLine & _
                     "  UPDATE sqlmanage..ET_ALERTS_RULES SET alert_name = N'DB_BR_07_BackupMonitorNoDiff', alert_category = N'Backup & Restore' WHERE alert_name = N'DatabaseBackupNoDiff' " & vbNewLine & _
                     "  UPDATE sqlmanage..ET_ALERTS_RULES SET alert_name = N'DB_BR_05_BackupMonitorNoLog', alert_category = N'Backup & Restore' WHERE alert_name = N'DatabaseBackupNoLog' " & vbNewLine & _
                     "  UPDATE sqlmanage..ET_ALERTS_RULES SET alert_name = N'DB_BR_04_BackupMonitorOldData', alert_category = N'Backup & Restore' WHERE alert_name = N'DatabaseBackupOldData' " & vbNewLine & _
                     "  UPDATE sqlmanage..ET_ALERTS_RULES SET alert_name = N'DB_BR_08_BackupMonitorOldDiff', alert_category = N'Backup & Restore' WHERE alert_name = N'DatabaseBackupOldDiff' " & vbNewLine & _
                     "  UPDATE sqlmanage..ET_ALERTS_RULES SET alert_name = N'DB_BR_06_BackupMonitorOldLog', alert_category = N'Backup & Restore' WHERE alert_name = N'DatabaseBackupOldLog' " & vbNewLine & _
                     "  UPDATE sqlmanage..ET_ALERTS_RULES SET alert_name = N'DB_BR_01_RestoreOccurredMonitor', alert_category = N'Backup & Restore' WHERE alert_name = N'DatabaseRestoreMonitor' " & vbNewLine & _
                     "  UPDATE sqlmanage..ET_ALERTS_RULES SET alert_name = N'DB_DD_01_BlockingMonitor', alert_category = N'Database Diagnostics' WHERE alert_name = N'DatabaseBlocking' " & vbNewLine & _
                     "  UPDATE sqlmanage..ET_ALERTS_RULES SET alert_name = N'DB_DD_02_AnyLockMonitor', alert_category = N'Database Diagnostics' WHERE alert_name = N'DatabaseLocking' " & vbNewLine & _
                     "  UPDATE sqlmanage..ET_ALERTS_RULES SET alert_name = N'DB_DD_03_TypeLockMonitor', alert_category = N'Database Diagnostics' WHERE alert_name = N'DatabaseLockingObject' " & vbNewLine & _
                     "  UPDATE sqlmanage..ET_ALERTS_RULES SET alert_name = N'DB_DD_04_ModeLockMonitor', alert_category = N'Database Diagnostics' WHERE alert_name = N'DatabaseLockingType' " & vbNewLine & _
                     "  UPDATE sqlmanage..ET_ALERTS_RULES SET alert_name = N'DB_DF_04_LogDataSameDrive', alert_category = N'Database Files' WHERE alert_name = N'DatabaseFilesSameDrive' " & vbNewLine & _
                     "  UPDATE sqlmanage..ET_ALERTS_RULES SET alert_name = N'DB_DF_02_DataSizeMonitor', alert_category = N'Database Files' WHERE alert_name = N'DatabaseSizeData' " & vbNewLine & _
                     "  UPDATE sqlmanage..ET_ALERTS_RULES SET alert_name = N'DB_DF_03_LogSizeMonitor', alert_category = N'Database Files' WHERE alert_name = N'DatabaseSizeLog' " & vbNewLine & _
                     "  UPDATE sqlmanage..ET_ALERTS_RULES SET alert_name = N'DB_DF_05_LogDataSizeMonitor', alert_category = N'Database Files' WHERE alert_name = N'DatabaseSizeLogData' " & vbNewLine & _
                     "  UPDATE sqlmanage..ET_ALERTS_RULES SET alert_name = N'DB_DF_01_TotalSizeMonitor', alert_category = N'Database Files' WHERE alert_name = N'DatabaseSizeTotal' " & vbNewLine & _
                     "  UPDATE sqlmanage..ET_ALERTS_RULES SET alert_name = N'DB_DP_02_RecoveryMonitor', alert_category = N'Database Properties' WHERE alert_name = N'DatabasePropertyRecoveryModel' " & vbNewLine & _
                     "  UPDATE sqlmanage..ET_ALERTS_RULES SET alert_name = N'DB_DP_01_StatusMonitor', alert_category = N'Database Properties' WHERE alert_name = N'DatabasePropertyStatus' " & vbNewLine & _
                     "  UPDATE sqlmanage..ET_ALERTS_RULES SET alert_name = N'DB_DP_04_UpdateabilityMonitor', alert_category = N'Database Properties' WHERE alert_name = N'DatabasePropertyUpdateability' " & vbNewLine & _
                     "  UPDATE sqlmanage..ET_ALERTS_RULES SET alert_name = N'DB_DP_03_UserAccessMonitor', alert_category = N'Database Properties' WHERE alert_name = N'DatabasePropertyUserAccess' " & vbNewLine & _
                     "  UPDATE sqlmanage..ET_ALERTS_RULES SET alert_name = N'SR_SO_01_AnyJobMonitor', alert_category = N'Scheduled Operations' WHERE alert_name = N'ServerAllJobs' " & vbNewLine & _
                     "  UPDATE sqlmanage..ET_ALERTS_RULES SET alert_name = N'SR_SD_01_BlockingMonitor', alert_category = N'Server Diagnostics' WHERE alert_name = N'ServerBlocking' " & vbNewLine & _
                     "  UPDATE sqlmanage..ET_ALERTS_RULES SET alert_name = N'SR_SD_03_TypeLockMonitor', alert_category = N'Server Diagnostics' WHERE alert_name = N'ServerLocking' " & vbNewLine & _
                     "  UPDATE sqlmanage..ET_ALERTS_RULES SET alert_name = N'SR_SD_03_TypeLockMonitor', alert_category = N'Server Diagnostics' WHERE alert_name = N'ServerLockingObject' " & vbNewLine & _
                     "  UPDATE sqlmanage..ET_ALERTS_RULES SET alert_name = N'SR_SD_04_ModeLockMonitor', alert_category = N'Server Diagnostics' WHERE alert_name = N'ServerLockingType' " & vbNewLine & _
                     "  UPDATE sqlmanage..ET_ALERTS_RULES SET alert_name = N'SR_DM_01_DeletedDatabases', alert_category = N'Database Monitoring' WHERE alert_name = N'ServerDatabasesMonitorDel' " & vbNewLine & _
                     "  UPDATE sqlmanage..ET_ALERTS_RULES SET alert_name = N'SR_DM_02_CreatedDatabases', alert_category = N'Database Monitoring' WHERE alert_name = N'ServerDatabasesMonitorNew' " & vbNewLine & _
                     "  UPDATE sqlmanage..ET_ALERTS_RULES SET alert_name = N'SR_LD_01_AnyDriveMonitor', alert_category = N'Logical Drives' WHERE alert_name = N'ServerLogicalDrive' " & vbNewLine & _
                     "  UPDATE sqlmanage..ET_ALERTS_RULES SET alert_name = N'SR_SM_01_FreeMemoryMonitor', alert_category = N'Memory' WHERE alert_name = N'ServerMemory' " & vbNewLine & _
                     "  UPDATE sqlmanage..ET_ALERTS_RULES SET alert_name = N'SR_SP_01_TotalCpuMonitor', alert_category = N'Processor' WHERE alert_name = N'ServerProcessor' " & vbNewLine & _
                     "  SET @UPGRADE_FLAG = 1 " & vbNewLine & _
                     " END " & vbNewLine & _
                     "END " & vbNewLine & _
                     vbNewLine & _
                     "SELECT @UPGRADE_FLAG"
        Else
            ' Two guarded blocks share one flag. ET_ALERTS_CFG is renamed through its
            ' alert_category column and ET_ALERTS through its category column, and the flag ends
            ' at 1 if either block ran. For example, if unknown names exist only in ET_ALERTS, the
            ' first block is skipped, the second runs, and the batch returns 1.
            strSQL = "DECLARE @UPGRADE_FLAG INT " & vbNewLine & _
                     "SET @UPGRADE_FLAG = 0 " & vbNewLine & vbNewLine & _
                     "IF EXISTS (SELECT * FROM sqlmanage..ET_ALERTS_CFG) " & vbNewLine & _
                     "BEGIN " & vbNewLine & _
                     " IF EXISTS (SELECT * FROM sqlmanage..ET_ALERTS_CFG WHERE alert_name NOT IN (SELECT DISTINCT [alert_name] FROM sqlmanage..EZMPS_ALERT_DEF)) " & vbNewLine & _
                     " BEGIN " & vbNewLine & _
                     "  UPDATE sqlmanage..ET_ALERTS_CFG SET alert_name = N'DB_BR_02_BackupOccurredMonitor', alert_category = N'Backup & Restore' WHERE alert_name = N'DatabaseBackupMonitor' " & vbNewLine & _
                     "  UPDATE sqlmanage..ET_ALERTS_CFG SET alert_name = N'DB_BR_03_BackupMonitorNoData', alert_category = N'Backup & Restore' WHERE alert_name = N'DatabaseBackupNoData' " & vbNewLine & _
                     "  UPDATE sqlmanage..ET_ALERTS_CFG SET alert_name = N'DB_BR_07_BackupMonitorNoDiff', alert_category = N'Backup & Restore' WHERE alert_name = N'DatabaseBackupNoDiff' " & vbNewLine & _
                     "  UPDATE sqlmanage..ET_ALERTS_CFG SET alert_name = N'DB_BR_05_BackupMonitorNoLog', alert_category = N'Backup & Restore' WHERE alert_name = N'DatabaseBackupNoLog' " & vbNewLine & _
                     "  UPDATE sqlmanage..ET_ALERTS_CFG SET alert_name = N'DB_BR_04_BackupMonitorOldData', alert_category = N'Backup & Restore' WHERE alert_name = N'DatabaseBackupOldData' " & vbNewLine & _
                     "  UPDATE sqlmanage..ET_ALERTS_CFG SET alert_name = N'DB_BR_08_BackupMonitorOldDiff', alert_category = N'Backup & Restore' WHERE alert_name = N'DatabaseBackupOldDiff' " & vbNewLine & _
                     "  UPDATE sqlmanage..ET_ALERTS_CFG SET alert_name = N'DB_BR_06_BackupMonitorOldLog', alert_category = N'Backup & Restore' WHERE alert_name = N'DatabaseBackupOldLog' " & vbNewLine & _
                     "  UPDATE sqlmanage..ET_ALERTS_CFG SET alert_name = N'DB_BR_01_RestoreOccurredMonitor', alert_category = N'Backup & Restore' WHERE alert_name = N'DatabaseRestoreMonitor' " & vbNewLine & _
                     "  UPDATE sqlmanage..ET_ALERTS_CFG SET alert_name = N'DB_DD_01_BlockingMonitor', alert_category = N'Database Diagnostics' WHERE alert_name = N'DatabaseBlocking' " & vbNewLine & _
                     "  UPDATE sqlmanage..ET_ALERTS_CFG SET alert_name = N'DB_DD_02_AnyLockMonitor', alert_category = N'Database Diagnostics' WHERE alert_name = N'DatabaseLocking' " & vbNewLine & _
                     "  UPDATE sqlmanage..ET_ALERTS_CFG SET alert_name = N'DB_DD_03_TypeLockMonitor', alert_category = N'Database Diagnostics' WHERE alert_name = N'DatabaseLockingObject' " & vbNewLine & _
                     "  UPDATE sqlmanage..ET_ALERTS_CFG SET alert_name = N'DB_DD_04_ModeLockMonitor', alert_category = N'Database Diagnostics' WHERE alert_name = N'DatabaseLockingType' " & vbNewLine & _
                     "  UPDATE sqlmanage..ET_ALERTS_CFG SET alert_name = N'DB_DF_04_LogDataSameDrive', alert_category = N'Database Files' WHERE alert_name = N'DatabaseFilesSameDrive' " & vbNewLine & _
                     "  UPDATE sqlmanage..ET_ALERTS_CFG SET alert_name = N'DB_DF_02_DataSizeMonitor', alert_category = N'Database Files' WHERE alert_name = N'DatabaseSizeData' " & vbNewLine & _
                     "  UPDATE sqlmanage..ET_ALERTS_CFG SET alert_name = N'DB_DF_03_LogSizeMonitor', alert_category = N'Database Files' WHERE alert_name = N'DatabaseSizeLog' " & vbNewLine & _
                     "  UPDATE sqlmanage..ET_ALERTS_CFG SET alert_name = N'DB_DF_05_LogDataSizeMonitor', alert_category = N'Database Files' WHERE alert_name = N'DatabaseSizeLogData' " & vbNewLine & _
                     "  UPDATE sqlmanage..ET_ALERTS_CFG SET alert_name = N'DB_DF_01_TotalSizeMonitor', alert_category = N'Database Files' WHERE alert_name = N'DatabaseSizeTotal' " & vbNewLine & _
                     "  UPDATE sqlmanage..ET_ALERTS_CFG SET alert_name = N'DB_DP_02_RecoveryMonitor', alert_category = N'Database Properties' WHERE alert_name = N'DatabasePropertyRecoveryModel' " & vbNewLine & _
                     "  UPDATE sqlmanage..ET_ALERTS_CFG SET alert_name = N'DB_DP_01_StatusMonitor', alert_category = N'Database Properties' WHERE alert_name = N'DatabasePropertyStatus' " & vbNewLine & _
                     "  UPDATE sqlmanage..ET_ALERTS_CFG SET alert_name = N'DB_DP_04_UpdateabilityMonitor', alert_category = N'Database Properties' WHERE alert_name = N'DatabasePropertyUpdateability' " & vbNewLine & _
                     "  UPDATE sqlmanage..ET_ALERTS_CFG SET alert_name = N'DB_DP_03_UserAccessMonitor', alert_category = N'Database Properties' WHERE alert_name = N'DatabasePropertyUserAccess' " & vbNewLine & _
                     "  UPDATE sqlmanage..ET_ALERTS_CFG SET alert_name = N'SR_SO_01_AnyJobMonitor', alert_category = N'Scheduled Operations' WHERE alert_name = N'ServerAllJobs' " & vbNewLine & _
                     "  UPDATE sqlmanage..ET_ALERTS_CFG SET alert_name = N'SR_SD_01_BlockingMonitor', alert_category = N'Server Diagnostics' WHERE alert_name = N'ServerBlocking' " & vbNewLine & _
                     "  UPDATE sqlmanage..ET_ALERTS_CFG SET alert_name = N'SR_SD_03_TypeLockMonitor', alert_category = N'Server Diagnostics' WHERE alert_name = N'ServerLocking' " & vbNewLine & _
                     "  UPDATE sqlmanage..ET_ALERTS_CFG SET alert_name = N'SR_SD_03_TypeLockMonitor', alert_category = N'Server Diagnostics' WHERE alert_name = N'ServerLockingObject' " & vbNewLine & _
                     "  UPDATE sqlmanage..ET_ALERTS_CFG SET alert_name = N'SR_SD_04_ModeLockMonitor', alert_category = N'Server Diagnostics' WHERE alert_name = N'ServerLockingType' " & vbNewLine & _
                     "  UPDATE sqlmanage..ET_ALERTS_CFG SET alert_name = N'SR_DM_01_DeletedDatabases', alert_category = N'Database Monitoring' WHERE alert_name = N'ServerDatabasesMonitorDel' " & vbNewLine & _
                     "  UPDATE sqlmanage..ET_ALERTS_CFG SET alert_name = N'SR_DM_02_CreatedDatabases', alert_category = N'Database Monitoring' WHERE alert_name = N'ServerDatabasesMonitorNew' " & vbNewLine & _
                     "  UPDATE sqlmanage..ET_ALERTS_CFG SET alert_name = N'SR_LD_01_AnyDriveMonitor', alert_category = N'Logical Drives' WHERE alert_name = N'ServerLogicalDrive' " & vbNewLine & _
                     "  UPDATE sqlmanage..ET_ALERTS_CFG SET alert_name = N'SR_SM_01_FreeMemoryMonitor', alert_category = N'Memory' WHERE alert_name = N'ServerMemory' " & vbNewLine & _
                     "  UPDATE sqlmanage..ET_ALERTS_CFG SET alert_name = N'SR_SP_01_TotalCpuMonitor', alert_category = N'Processor' WHERE alert_name = N'ServerProcessor' " & vbNewLine & _
                     "  SET @UPGRADE_FLAG = 1 " & vbNewLine & _
                     " END " & vbNewLine & _
                     "END " & vbNewLine & _
                     vbNewLine & _
                     "IF EXISTS (SELECT * FROM sqlmanage..ET_ALERTS) " & vbNewLine & _
                     "BEGIN " & vbNewLine & _
                     " IF EXISTS (SELECT * FROM sqlmanage..ET_ALERTS WHERE alert_name NOT IN (SELECT DISTINCT alert_name FROM sqlmanage..EZMPS_ALERT_DEF)) " & vbNewLine & _
                     " BEGIN " & vbNewLine & _
                     "  UPDATE sqlmanage..ET_ALERTS SET alert_name = N'DB_BR_02_BackupOccurredMonitor', category = N'Backup & Restore' WHERE alert_name = N'DatabaseBackupMonitor' " & vbNewLine & _
                     "  UPDATE sqlmanage..ET_ALERTS SET alert_name = N'DB_BR_03_BackupMonitorNoData', category = N'Backup & Restore' WHERE alert_name = N'DatabaseBackupNoData' " & vbNewLine & _
                     "  UPDATE sqlmanage..ET_ALERTS SET alert_name = N'DB_BR_07_BackupMonitorNoDiff', category = N'Backup & Restore' WHERE alert_name = N'DatabaseBackupNoDiff' " & vbNewLine & _
                     "  UPDATE sqlmanage..ET_ALERTS SET alert_name = N'DB_BR_05_BackupMonitorNoLog', category = N'Backup & Restore' WHERE alert_name = N'DatabaseBackupNoLog' " & vbNewLine & _
                     "  UPDATE sqlmanage..ET_ALERTS SET alert_name = N'DB_BR_04_BackupMonitorOldData', category = N'Backup & Restore' WHERE alert_name = N'DatabaseBackupOldData' " & vbNewLine & _
                     "  UPDATE sqlmanage..ET_ALERTS SET alert_name = N'DB_BR_08_BackupMonitorOldDiff', category = N'Backup & Restore' WHERE alert_name = N'DatabaseBackupOldDiff' " & vbNewLine & _
                     "  UPDATE sqlmanage..ET_ALERTS SET alert_name = N'DB_BR_06_BackupMonitorOldLog', category = N'Backup & Restore' WHERE alert_name = N'DatabaseBackupOldLog' " & vbNewLine & _
                     "  UPDATE sqlmanage..ET_ALERTS SET alert_name = N'DB_BR_01_RestoreOccurredMonitor', category = N'Backup & Restore' WHERE alert_name = N'DatabaseRestoreMonitor' " & vbNewLine & _
                     "  UPDATE sqlmanage..ET_ALERTS SET alert_name = N'DB_DD_01_BlockingMonitor', category = N'Database Diagnostics' WHERE alert_name = N'DatabaseBlocking' " & vbNewLine & _
                     "  UPDATE sqlmanage..ET_ALERTS SET alert_name = N'DB_DD_02_AnyLockMonitor', category = N'Database Diagnostics' WHERE alert_name = N'DatabaseLocking' " & vbNewLine & _
                     "  UPDATE sqlmanage..ET_ALERTS SET alert_name = N'DB_DD_03_TypeLockMonitor', category = N'Database Diagnostics' WHERE alert_name = N'DatabaseLockingObject' " & vbNewLine & _
                     "  UPDATE sqlmanage..ET_ALERTS SET alert_name = N'DB_DD_04_ModeLockMonitor', category = N'Database Diagnostics' WHERE alert_name = N'DatabaseLockingType' " & vbNewLine & _
                     "  UPDATE sqlmanage..ET_ALERTS SET alert_name = N'DB_DF_04_LogDataSameDrive', category = N'Database Files' WHERE alert_name = N'DatabaseFilesSameDrive' " & vbNewLine & _
                     "  UPDATE sqlmanage..ET_ALERTS SET alert_name = N'DB_DF_02_DataSizeMonitor', category = N'Database Files' WHERE alert_name = N'DatabaseSizeData' " & vbNewLine & _
                     "  UPDATE sqlmanage..ET_ALERTS SET alert_name = N'DB_DF_03_LogSizeMonitor', category = N'Database Files' WHERE alert_name = N'DatabaseSizeLog' " & vbNewLine & _
                     "  UPDATE sqlmanage..ET_ALERTS SET alert_name = N'DB_DF_05_LogDataSizeMonitor', category = N'Database Files' WHERE alert_name = N'DatabaseSizeLogData' " & vbNewLine & _
                     "  UPDATE sqlmanage..ET_ALERTS SET alert_name = N'DB_DF_01_TotalSizeMonitor', category = N'Database Files' WHERE alert_name = N'DatabaseSizeTotal' " & vbNewLine & _
                     "  UPDATE sqlmanage..ET_ALERTS SET alert_name = N'DB_DP_02_RecoveryMonitor', category = N'Database Properties' WHERE alert_name = N'DatabasePropertyRecoveryModel' " & vbNewLine & _
                     "  UPDATE sqlmanage..ET_ALERTS SET alert_name = N'DB_DP_01_StatusMonitor', category = N'Database Properties' WHERE alert_name = N'DatabasePropertyStatus' " & vbNewLine & _
                     "  UPDATE sqlmanage..ET_ALERTS SET alert_name = N'DB_DP_04_UpdateabilityMonitor', category = N'Database Properties' WHERE alert_name = N'DatabasePropertyUpdateability' " & vbNewLine & _
                     "  UPDATE sqlmanage..ET_ALERTS SET alert_name = N'DB_DP_03_UserAccessMonitor', category = N'Database Properties' WHERE alert_name = N'DatabasePropertyUserAccess' " & vbNewLine & _
                     "  UPDATE sqlmanage..ET_ALERTS SET alert_name = N'SR_SO_01_AnyJobMonitor', category = N'Scheduled Operations' WHERE alert_name = N'ServerAllJobs' " & vbNewLine & _
                     "  UPDATE sqlmanage..ET_ALERTS SET alert_name = N'SR_SD_01_BlockingMonitor', category = N'Server Diagnostics' WHERE alert_name = N'ServerBlocking' " & vbNewLine & _
                     "  UPDATE sqlmanage..ET_ALERTS SET alert_name = N'SR_SD_03_TypeLockMonitor', category = N'Server Diagnostics' WHERE alert_name = N'ServerLocking' " & vbNewLine & _
                     "  UPDATE sqlmanage..ET_ALERTS SET alert_name = N'SR_SD_03_TypeLockMonitor', category = N'Server Diagnostics' WHERE alert_name = N'ServerLockingObject' " & vbNewLine & _
                     "  UPDATE sqlmanage..ET_ALERTS SET alert_name = N'SR_SD_04_ModeLockMonitor', category = N'Server Diagnostics' WHERE alert_name = N'ServerLockingType' " & vbNewLine & _
                     "  UPDATE sqlmanage..ET_ALERTS SET alert_name = N'SR_DM_01_DeletedDatabases', category = N'Database Monitoring' WHERE alert_name = N'ServerDatabasesMonitorDel' " & vbNewLine & _
                     "  UPDATE sqlmanage..ET_ALERTS SET alert_name = N'SR_DM_02_CreatedDatabases', category = N'Database Monitoring' WHERE alert_name = N'ServerDatabasesMonitorNew' " & vbNewLine & _
                     "  UPDATE sqlmanage..ET_ALERTS SET alert_name = N'SR_LD_01_AnyDriveMonitor', category = N'Logical Drives' WHERE alert_name = N'ServerLogicalDrive' " & vbNewLine & _
                     "  UPDATE sqlmanage..ET_ALERTS SET alert_name = N'SR_SM_01_FreeMemoryMonitor', category = N'Memory' WHERE alert_name = N'ServerMemory' " & vbNewLine & _
                     "  UPDATE sqlmanage..ET_ALERTS SET alert_name = N'SR_SP_01_TotalCpuMonitor', category = N'Processor' WHERE alert_name = N'ServerProcessor' " & vbNewLine & _
                     "  SET @UPGRADE_FLAG = 1 " & vbNewLine & _
                     " END " & vbNewLine & _
                     "END " & vbNewLine & _
                     vbNewLine & _
                     "SELECT @UPGRADE_FLAG"
        End If

        ' Only a scalar that converts to 1 counts as upgraded. A result of 0, or anything else the
        ' helper turns into a value other than 1, returns False.
        If IgnoreNullInteger(Me.Server.Query.ExecuteScalar(strSQL, 60, True, "", True, Nothing), -1) = 1 Then
            'If 1 reload settings
            Return True
        Else
            Return False
        End If

    End Function

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Set a server/environment alert based on an AlertCfg object.
    ''' </summary>
    ''' <param name="objAlertCfgSource">AlertCfg object containing all the alert properties.</param>
    ''' -----------------------------------------------------------------------------
    Public Sub SetAlertServer(ByVal objAlertCfgSource As AlertCfg)

        ' Server alerts set here go only into the category collections, never into
        ' ServerAlertRules, whatever IsAlertRule reports. A missing category is created first,
        ' using the source object's AppliesTo rather than the fixed SERVER level that the other
        ' overload uses.
        If Not Me.ServerAlertsCategories.ContainsKey(objAlertCfgSource.Category) Then
            Me.ServerAlertsCategories.Add(objAlertCfgSource.Category, New AlertCfgCategory(Me.Server, objAlertCfgSource.AppliesTo, objAlertCfgSource.Category, ""))
        End If

        ' When the category already has an alert with this name, RemoveSecure is called on that
        ' alert before Add. Add then runs in every case.
        If Me.ServerAlertsCategories(objAlertCfgSource.Category).Alerts.ContainsKey(objAlertCfgSource.Name) Then
            Me.ServerAlertsCategories(objAlertCfgSource.Category).Alerts(objAlertCfgSource.Name).RemoveSecure()
        End If

        ' This overload passes no id and an empty applies-to name, and it passes
        ' objAlertCfgSource.Params as it is instead of building a new AlertCfgParamCollection.
        Me.ServerAlertsCategories(objAlertCfgSource.Category).Alerts.Add(objAlertCfgSource.Name, "", objAlertCfgSource.Severity, objAlertCfgSource.Email, objAlertCfgSource.EmailGroup, objAlertCfgSource.EventLog, objAlertCfgSource.Snmp, objAlertCfgSource.TimeBasedInterval, objAlertCfgSource.Params)

    End Sub

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Set a server/environment alert based on a series of alert properties.
    ''' </summary>
    ''' <param name="strCategoryName">Name of the alert category.</param>
    ''' <param name="strRuleName">Name of the alert rule.</param>
    ''' <param name="strAlertName">Name of the alert.</param>
    ''' <param name="enuSeverity">Severity level.</param>
    ''' <param name="bolEmail">State of email setting.</param>
    ''' <param name="strEmailGroup">Email group.</param>
    ''' <param name="bolEventLog">State of event log setting.</param>
    ''' <param name="bolSnmp">State of SNMP setting.</param>
    ''' <param name="intTimeBasedInterval">Time interval (in minutes) between checks.</param>
    ''' <param name="strParam1">First parameter.</param>
    ''' <param name="strParam2">Second parameter.</param>
    ''' <param name="strParam3">Third parameter.</param>
    ''' <param name="strParam4">Fourth parameter.</param>
    ''' <param name="strParam5">Fifth parameter.</param>
    ''' <param name="strParam6">Sixth parameter.</param>
    ''' <param name="strParam7">Seventh parameter.</param>
    ''' <param name="strParam8">Eighth parameter.</param>
    ''' <param name="strParam9">Nineth parameter.</param>
    ''' -----------------------------------------------------------------------------
    Public Sub SetAlertServer(ByVal strCategoryName As String, ByVal strRuleName As String, ByVal strAlertName As String, ByVal enuSeverity As Alert.AlertSeverityEnum, ByVal bolEmail As Boolean, ByVal strEmailGroup As String, _
                              ByVal bolEventLog As Boolean, ByVal bolSnmp As Boolean, ByVal intTimeBasedInterval As Integer, ByVal strParam1 As String, ByVal strParam2 As String, _
                              ByVal strParam3 As String, ByVal strParam4 As String, ByVal strParam5 As String, ByVal strParam6 As String, ByVal strParam7 As String, _
                              ByVal strParam8 As String, ByVal strParam9 As String)

        ' The flow matches the AlertCfg overload, but the category is created with a fixed SERVER
        ' level, and the nine parameter strings are packed into a new AlertCfgParamCollection.
        If Not Me.ServerAlertsCategories.ContainsKey(strCategoryName) Then
            Me.ServerAlertsCategories.Add(strCategoryName, New AlertCfgCategory(Me.Server, CustomAlertDefinition.AlertAppliesToEnum.SERVER, strCategoryName, ""))
        End If

        ' Replacement follows the same order as the other overload: RemoveSecure on the existing
        ' alert, then Add with the new settings.
        If Me.ServerAlertsCategories(strCategoryName).Alerts.ContainsKey(strAlertName) Then
            Me.ServerAlertsCategories(strCategoryName).Alerts(strAlertName).RemoveSecure()
        End If

        ' An empty string is passed where the loader passes applies_to_name, so server alerts
        ' created here carry no applies-to name.
        Me.ServerAlertsCategories(strCategoryName).Alerts.Add(strAlertName, "", enuSeverity, bolEmail, strEmailGroup, bolEventLog, bolSnmp, intTimeBasedInterval, New AlertCfgParamCollection(strParam1, strParam2, strParam3, strParam4, strParam5, strParam6, strParam7, strParam8, strParam9))

    End Sub

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Set a database alert based on an AlertCfg object.
    ''' </summary>
    ''' <param name="strDatabaseName">Name of the database.</param>
    ''' <param name="objAlertCfgSource">AlertCfg object containing all the alert properties.</param>
    ''' -----------------------------------------------------------------------------
    Public Sub SetAlertDatabase(ByVal strDatabaseName As String, ByVal objAlertCfgSource As AlertCfg)

        ' The database indexer creates the per-database collection on demand, so this works for a
        ' database with no alerts loaded yet. The category is then created inside it when missing,
        ' with AppliesTo taken from the source object.
        If Not Me.DatabasesAlertsCategories(strDatabaseName).ContainsKey(objAlertCfgSource.Category) Then
            Me.DatabasesAlertsCategories(strDatabaseName).Add(objAlertCfgSource.Category, New AlertCfgCategory(Me.Server, objAlertCfgSource.AppliesTo, objAlertCfgSource.Category, ""))
        End If

        ' Each step reads the collection again through the indexer. After the first call the
        ' database entry exists, so all three steps work on the same stored collection.
        If Me.DatabasesAlertsCategories(strDatabaseName)(objAlertCfgSource.Category).Alerts.ContainsKey(objAlertCfgSource.Name) Then
            Me.DatabasesAlertsCategories(strDatabaseName)(objAlertCfgSource.Category).Alerts(objAlertCfgSource.Name).RemoveSecure()
        End If

        ' strDatabaseName serves as the alert's applies-to name as well as the dictionary key.
        ' This matches how the loader stores database alerts from applies_to_name.
        Me.DatabasesAlertsCategories(strDatabaseName)(objAlertCfgSource.Category).Alerts.Add(objAlertCfgSource.Name, strDatabaseName, objAlertCfgSource.Severity, objAlertCfgSource.Email, objAlertCfgSource.EmailGroup, objAlertCfgSource.EventLog, objAlertCfgSource.Snmp, objAlertCfgSource.TimeBasedInterval, objAlertCfgSource.Params)

    End Sub

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Set a database alert based on a series of alert properties.
    ''' </summary>
    ''' <param name="strDatabaseName">Name of the database.</param>
    ''' <param name="strCategoryName">Name of the alert category.</param>
    ''' <param name="strRuleName">Name of the alert rule.</param>
    ''' <param name="strAlertName">Name of the alert.</param>
    ''' <param name="enuSeverity">Severity level.</param>
    ''' <param name="bolEmail">State of email setting.</param>
    ''' <param name="strEmailGroup">Email group.</param>
    ''' <param name="bolEventLog">State of event log setting.</param>
    ''' <param name="bolSnmp">State of SNMP setting.</param>
    ''' <param name="intTimeBasedInterval">Time interval (in minutes) between checks.</param>
    ''' <param name="strParam1">First parameter.</param>
    ''' <param name="strParam2">Second parameter.</param>
    ''' <param name="strParam3">Third parameter.</param>
    ''' <param name="strParam4">Fourth parameter.</param>
    ''' <param name="strParam5">Fifth parameter.</param>
    ''' <param name="strParam6">Sixth parameter.</param>
    ''' <param name="strParam7">Seventh parameter.</param>
    ''' <param name="strParam8">Eighth parameter.</param>
    ''' <param name="strParam9">Nineth parameter.</param>
    ''' -----------------------------------------------------------------------------
    Public Sub SetAlertDatabase(ByVal strDatabaseName As String, ByVal strCategoryName As String, ByVal strRuleName As String, ByVal strAlertName As String, ByVal enuSeverity As Alert.AlertSeverityEnum, ByVal bolEmail As Boolean, ByVal strEmailGroup As String, _
                              ByVal bolEventLog As Boolean, ByVal bolSnmp As Boolean, ByVal intTimeBasedInterval As Integer, ByVal strParam1 As String, ByVal strParam2 As String, _
                              ByVal strParam3 As String, ByVal strParam4 As String, ByVal strParam5 As String, ByVal strParam6 As String, ByVal strParam7 As String, _
                              ByVal strParam8 As String, ByVal strParam9 As String)

        ' Category creation here uses a fixed DATABASE level, in contrast to the AlertCfg
        ' overload, which copies AppliesTo from its source object.
        If Not Me.DatabasesAlertsCategories(strDatabaseName).ContainsKey(strCategoryName) Then
            Me.DatabasesAlertsCategories(strDatabaseName).Add(strCategoryName, New AlertCfgCategory(Me.Server, CustomAlertDefinition.AlertAppliesToEnum.DATABASE, strCategoryName, ""))
        End If

        ' The database key is compared case-sensitively by the Dictionary's default comparer. The
        ' name must therefore match the one used at load time for an existing alert to be found
        ' and replaced rather than added to a separate entry.
        If Me.DatabasesAlertsCategories(strDatabaseName)(strCategoryName).Alerts.ContainsKey(strAlertName) Then
            Me.DatabasesAlertsCategories(strDatabaseName)(strCategoryName).Alerts(strAlertName).RemoveSecure()
        End If

        ' The nine parameter strings are packed in the same order the loader uses for the param1
        ' to param9 columns.
        Me.DatabasesAlertsCategories(strDatabaseName)(strCategoryName).Alerts.Add(strAlertName, strDatabaseName, enuSeverity, bolEmail, strEmailGroup, bolEventLog, bolSnmp, intTimeBasedInterval, New AlertCfgParamCollection(strParam1, strParam2, strParam3, strParam4, strParam5, strParam6, strParam7, strParam8, strParam9))

    End Sub

#End Region

End Class
