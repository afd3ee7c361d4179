' Loads disaster-recovery (DRP) rules from tables in the sqlmanage database, along with each
' rule's destination servers and source databases, and keeps them in dictionaries keyed by name;
' rules are also keyed by id. Each collection fills itself in its constructor from a SELECT, and
' the IgnoreNull helpers turn NULL columns into fixed defaults. Every write method first calls
' ValidateSecurity for the DisasterRecoveryManager privilege and then runs SQL built by string
' concatenation, with single quotes in text values doubled. Afterwards the collection either
' reloads from the table or adds the new object itself. The item classes hold a rule id and a
' name, and their Save and Remove act only on the matching table row, never on a collection that
' holds them.
#Region "Imports"

Imports BelvoNor.Engine.Base

#End Region

''' <summary>
''' Holds every row of EZMPR_DRP_RULE as a DrpRule object, reachable by rule name or by id, and lets
''' new rules be inserted.
''' </summary>
Public Class DrpRuleCollection

#Region "Private Variables & Constructor"

    ''' <summary>
    ''' Connection and security context shared with every DrpRule this collection creates, so all of
    ''' them query the same server.
    ''' </summary>
    Private m_objServer As SQLServer
    ''' <summary>
    ''' Maps rule names to rules, using the dictionary's default comparer, which is case-sensitive.
    ''' </summary>
    Dim m_dicByString As Generic.Dictionary(Of String, DrpRule)
    ''' <summary>
    ''' Maps rule ids to the same DrpRule instances that m_dicByString holds.
    ''' </summary>
    Dim m_dicByInteger As Generic.Dictionary(Of Integer, DrpRule)

    ''' <summary>
    ''' The rules are loaded here, so a failing query makes construction itself throw.
    ''' </summary>
    Public Sub New(ByRef objServer As SQLServer)
        m_objServer = objServer
        CreateCollections()
    End Sub

#End Region

#Region "Private ReadOnly Properties"

    Private ReadOnly Property Server() As SQLServer
        Get
            Return m_objServer
        End Get
    End Property

#End Region

#Region "Public Properties"

    ''' <summary>
    ''' The dictionary is created on first access. Callers get the live object, so entries they add
    ''' or remove change only memory and never the table.
    ''' </summary>
    Public ReadOnly Property ByName() As Generic.Dictionary(Of String, DrpRule)
        Get
            If m_dicByString Is Nothing Then
                m_dicByString = New Generic.Dictionary(Of String, DrpRule)
            End If
            Return m_dicByString
        End Get
    End Property

    ''' <summary>
    ''' Works lazily like ByName. An id of 0 can appear when a row's id column is NULL.
    ''' </summary>
    Public ReadOnly Property ById() As Generic.Dictionary(Of Integer, DrpRule)
        Get
            If m_dicByInteger Is Nothing Then
                m_dicByInteger = New Generic.Dictionary(Of Integer, DrpRule)
            End If
            Return m_dicByInteger
        End Get
    End Property

#End Region

#Region "Private Functions"

    'Creates the collections from SQL Server
    Private Sub CreateCollections()

        ' Both dictionaries are emptied first, so a reload after AddNew replaces entries instead
        ' of colliding with the old keys.
        ById.Clear()
        ByName.Clear()

        ' Rows come back sorted by name, so the dictionaries are filled in that order.
        For Each row As DataRow In Server.Query.ExecuteDataSelect("SELECT * FROM sqlmanage..EZMPR_DRP_RULE ORDER BY [drp_rule_name] ASC", 60, "", True, Nothing).Rows

            ' NULL columns become 0, "" or False, except force_backup_expiration_days, which
            ' defaults to 1. The integer columns are passed straight into the enum parameters of
            ' Add, so a NULL drp_type arrives as the enum member whose value is 0.
            Add(IgnoreNullInteger(row("id"), 0), _
                IgnoreNullString(row("drp_rule_name"), ""), _
                IgnoreNullBoolean(row("enabled"), False), _
                IgnoreNullString(row("source_server_name"), ""), _
                IgnoreNullString(row("destination_name_suffix"), ""), _
                IgnoreNullInteger(row("drp_type"), 0), _
                IgnoreNullInteger(row("drp_backup_type"), 0), _
                IgnoreNullInteger(row("drp_push_backup_type"), 0), _
                IgnoreNullString(row("force_backup_location"), ""), _
                IgnoreNullInteger(row("force_backup_expiration_days"), 1), _
                IgnoreNullBoolean(row("full_backup_if_needed"), False), _
                IgnoreNullInteger(row("freq_type"), 0), _
                IgnoreNullInteger(row("freq_interval"), 0), _
                IgnoreNullInteger(row("freq_subday_type"), 0), _
                IgnoreNullInteger(row("freq_subday_interval"), 0), _
                IgnoreNullInteger(row("freq_relative_interval"), 0), _
                IgnoreNullInteger(row("freq_recurrence_factor"), 0), _
                IgnoreNullInteger(row("active_start_date"), 0), _
                IgnoreNullInteger(row("active_end_date"), 0), _
                IgnoreNullInteger(row("active_start_time"), 0), _
                IgnoreNullInteger(row("active_end_time"), 0))

        Next

    End Sub

    Private Sub Add(ByVal intDrpRuleId As Integer, ByVal strDrpRuleName As String, ByVal bolDrpRuleEnabled As Boolean, ByVal strSourceServerName As String, ByVal strDestinationDatabaseNameSuffix As String, ByVal enuDrpType As DrpRule.DrpTypeEnum, ByVal enuDrpBackupType As DrpRule.DrpBackupTypeEnum, ByVal enuDrpPushBackupType As DrpRule.DrpPushBackupTypeEnum, ByVal strForceBackupLocation As String, ByVal intForceBackupExpirationDays As Integer, ByVal bolInitiateFullBackupIfNeeded As Boolean, ByVal intFreqType As Integer, ByVal intFreqInterval As Integer, ByVal intFreqSubdayType As Integer, ByVal intFreqSubdayInterval As Integer, ByVal intFreqRelativeInterval As Integer, ByVal intFreqRecurrenceFactor As Integer, ByVal intActiveStartDate As Integer, ByVal intActiveEndDate As Integer, ByVal intActiveStartTime As Integer, ByVal intActiveEndTime As Integer)
        ' Both dictionaries hold the same DrpRule instance, so state changed through ByName is
        ' also seen through ById. A repeated name or id makes
        ' Dictionary.Add throw and stops the load partway, leaving ByName one entry ahead of ById.
        ByName.Add(strDrpRuleName, New DrpRule(Server, intDrpRuleId, strDrpRuleName, bolDrpRuleEnabled, strSourceServerName, strDestinationDatabaseNameSuffix, enuDrpType, enuDrpBackupType, enuDrpPushBackupType, strForceBackupLocation, intForceBackupExpirationDays, bolInitiateFullBackupIfNeeded, intFreqType, intFreqInterval, intFreqSubdayType, intFreqSubdayInterval, intFreqRelativeInterval, intFreqRecurrenceFactor, intActiveStartDate, intActiveEndDate, intActiveStartTime, intActiveEndTime))
        ById.Add(intDrpRuleId, ByName(strDrpRuleName))
    End Sub

#End Region

#Region "Write Methods"

    'Adds a new DRP rule to SQL Server
    Public Sub AddNew(ByVal strDrpRuleName As String, ByVal bolDrpRuleEnabled As Boolean, ByVal strSourceServerName As String, ByVal strDestinationDatabaseNameSuffix As String, ByVal enuDrpType As DrpRule.DrpTypeEnum, ByVal enuDrpBackupType As DrpRule.DrpBackupTypeEnum, ByVal enuDrpPushBackupType As DrpRule.DrpPushBackupTypeEnum, ByVal strForceBackupLocation As String, ByVal intForceBackupExpirationDays As Integer, ByVal bolInitiateFullBackupIfNeeded As Boolean, ByVal intFreqType As Integer, ByVal intFreqInterval As Integer, ByVal intFreqSubdayType As Integer, ByVal intFreqSubdayInterval As Integer, ByVal intFreqRelativeInterval As Integer, ByVal intFreqRecurrenceFactor As Integer, ByVal intActiveStartDate As Integer, ByVal intActiveEndDate As Integer, ByVal intActiveStartTime As Integer, ByVal intActiveEndTime As Integer)

        ' The privilege check runs before the duplicate test and before any SQL is sent.
        Server.ValidateSecurity(PrivilegesBASE.PrivilegesEnum.DisasterRecoveryManager, True)

        ' The duplicate test only consults the names loaded at the last reload. Because the
        ' comparison is case-sensitive, "Rule1" and "rule1" both pass it.
        If ByName.ContainsKey(strDrpRuleName) Then Throw New Exception("The DRP rule '" & strDrpRuleName & "' already exists")

        Dim strSQL As String = ""

        ' The id column is not in the insert list, so the new rule's id becomes known only once
        ' CreateCollections reads the table again. Enum and integer values are concatenated as
        ' their numeric text, and only the four string values are quoted.
        strSQL = "INSERT INTO sqlmanage..EZMPR_DRP_RULE " & _
            "(drp_rule_name, enabled, source_server_name, destination_name_suffix, drp_type, drp_backup_type, drp_push_backup_type, force_backup_location, force_backup_expiration_days, full_backup_if_needed, freq_type, freq_interval, freq_subday_type, freq_subday_interval, freq_relative_interval, freq_recurrence_factor, active_start_date, active_end_date, active_start_time, active_end_time) " & _
            "VALUES (N'" & _
            strDrpRuleName.Replace("'", "''") & _
            "', " & _
            BooleanToBit(bolDrpRuleEnabled) & _
            ", N'" & _
            strSourceServerName.Replace("'", "''") & _
            "', N'" & _
            strDestinationDatabaseNameSuffix.Replace("'", "''") & _
            "', " & _
            enuDrpType & _
            ", " & _
            enuDrpBackupType & _
            ", " & _
            enuDrpPushBackupType & _
            ", N'" & _
            strForceBackupLocation.Replace("'", "''") & _
            "', " & _
            intForceBackupExpirationDays & _
            ", " & _
            BooleanToBit(bolInitiateFullBackupIfNeeded) & _
            ", " & _
            intFreqType & _
            ", " & _
            intFreqInterval & _
            ", " & _
            intFreqSubdayType & _
            ", " & _
            intFreqSubdayInterval & _
            ", " & _
            intFreqRelativeInterval & _
            ", " & _
            intFreqRecurrenceFactor & _
            ", " & _
            intActiveStartDate & _
            ", " & _
            intActiveEndDate & _
            ", " & _
            intActiveStartTime & _
            ", " & _
            intActiveEndTime & ")"

        ' The SQL runs before the reload, so if it throws, the dictionaries keep their previous
        ' contents.
        Server.Query.ExecuteNonQuery(strSQL, 60, "", Nothing)
        ' A full reload builds new DrpRule objects for every rule, so any DrpRule a caller held
        ' from before no longer belongs to ByName or ById.
        CreateCollections()
    End Sub
#End Region

End Class

''' <summary>
''' One destination server linked to one DRP rule. Its Save and Remove write to
''' EZMPR_DRP_RULE_DESTINATION_SERVERS, matching on the rule id and server name.
''' </summary>
Public Class DrpRuleDestinationServer

#Region "Private Variables & Constructor"

    Private m_objServer As SQLServer
    Private m_intDrpRuleId As Integer
    ''' <summary>
    ''' This name is part of the row key used by both Save and Remove.
    ''' </summary>
    Private m_strDestinationServerName As String

    Public Sub New(ByRef objServer As SQLServer, ByVal intDrpRuleId As Integer, ByVal strDestinationServerName As String)
        m_objServer = objServer
        m_intDrpRuleId = intDrpRuleId
        m_strDestinationServerName = strDestinationServerName
    End Sub

#End Region

#Region "Private ReadOnly Properties"

    Private ReadOnly Property Server() As SQLServer
        Get
            Return m_objServer
        End Get
    End Property

    ''' <summary>
    ''' Private, so callers can read only the server name, not the rule it belongs to.
    ''' </summary>
    Private ReadOnly Property DrpRuleId() As Integer
        Get
            Return m_intDrpRuleId
        End Get
    End Property

#End Region

#Region "Public Properties"

    Public ReadOnly Property Name() As String
        Get
            Return m_strDestinationServerName
        End Get
    End Property

#End Region

#Region "Write Methods"

    ''' <summary>
    ''' Calling Save more than once inserts at most one row, because the INSERT is guarded by IF NOT
    ''' EXISTS on the same id and name pair.
    ''' </summary>
    Public Sub Save()
        Server.ValidateSecurity(PrivilegesBASE.PrivilegesEnum.DisasterRecoveryManager, True)

        Dim strSQL As String = ""

        ' The name's quotes are doubled in both the EXISTS test and the INSERT, so for example
        ' SRV'01 becomes N'SRV''01' in each place and both statements match the same row.
        strSQL = "IF NOT EXISTS (SELECT * FROM sqlmanage..EZMPR_DRP_RULE_DESTINATION_SERVERS WHERE [drp_rule_id] = " & DrpRuleId.ToString & " AND [destination_server_name] = N'" & Name.Replace("'", "''") & "') " & vbCrLf & _
                    " INSERT INTO sqlmanage..EZMPR_DRP_RULE_DESTINATION_SERVERS ([drp_rule_id], [destination_server_name]) VALUES (" & DrpRuleId.ToString & ", N'" & Name.Replace("'", "''") & "')"

        Server.Query.ExecuteNonQuery(strSQL, 60, "", Nothing)
    End Sub

    ''' <summary>
    ''' Only the table row is deleted. A DrpRuleDestinationServerCollection that holds this object
    ''' keeps listing it until a new collection is built.
    ''' </summary>
    Public Sub Remove()
        Server.ValidateSecurity(PrivilegesBASE.PrivilegesEnum.DisasterRecoveryManager, True)

        With Server.Query
            .ExecuteNonQuery("DELETE sqlmanage..EZMPR_DRP_RULE_DESTINATION_SERVERS WHERE [drp_rule_id] = " & DrpRuleId.ToString & " AND [destination_server_name] = N'" & Name.Replace("'", "''") & "'", 60, "", Nothing)
        End With
    End Sub

#End Region
End Class

''' <summary>
''' A dictionary of one rule's destination servers, keyed by server name and filled from the table
''' when it is constructed.
''' </summary>
Public Class DrpRuleDestinationServerCollection
    Inherits Generic.Dictionary(Of String, DrpRuleDestinationServer)

#Region "Private Variables & Constructor"

    Private m_objServer As SQLServer
    Private m_intDrpRuleId As Integer

    ''' <summary>
    ''' The rule id is fixed for the object's lifetime and scopes both the load and every insert.
    ''' </summary>
    Public Sub New(ByRef objServer As SQLServer, ByVal intDrpRuleId As Integer)
        m_objServer = objServer
        m_intDrpRuleId = intDrpRuleId

        ' CreateCollection is private and is called only here, so seeing rows written elsewhere
        ' requires a new collection object.
        CreateCollection()
    End Sub

#End Region

#Region "Private ReadOnly Properties"

    Private ReadOnly Property Server() As SQLServer
        Get
            Return m_objServer
        End Get
    End Property

    Private ReadOnly Property DrpRuleId() As Integer
        Get
            Return m_intDrpRuleId
        End Get
    End Property

#End Region

#Region "Private Functions"

    'Creates the collections from SQL Server
    Private Sub CreateCollection()

        ' Entries are cleared first, so loading always starts from an empty dictionary.
        Clear()

        ' Only rows for this rule id are read. A NULL server name becomes the key "", so two such
        ' rows would make Add throw on the duplicate key.
        For Each row As DataRow In Server.Query.ExecuteDataSelect("SELECT * FROM sqlmanage..EZMPR_DRP_RULE_DESTINATION_SERVERS WHERE [drp_rule_id] = " & DrpRuleId.ToString & " ORDER BY [destination_server_name] ASC", 60, "", True, Nothing).Rows

            Add(IgnoreNullString(row("destination_server_name"), ""), New DrpRuleDestinationServer(Server, DrpRuleId, IgnoreNullString(row("destination_server_name"), "")))

        Next
    End Sub


#End Region

#Region "Write Methods"

    ''' <summary>
    ''' An existing name is skipped without error, whereas DrpRuleCollection.AddNew throws on a
    ''' duplicate name.
    ''' </summary>
    Public Sub AddNew(ByVal strDestinationServerName As String)

        Server.ValidateSecurity(PrivilegesBASE.PrivilegesEnum.DisasterRecoveryManager, True)

        If Not ContainsKey(strDestinationServerName) Then
            ' The row is inserted before the dictionary entry is added, so if the SQL throws, the
            ' dictionary is left unchanged.
            Server.Query.ExecuteNonQuery("INSERT INTO sqlmanage..EZMPR_DRP_RULE_DESTINATION_SERVERS (drp_rule_id, destination_server_name) VALUES (" & DrpRuleId & ", N'" & strDestinationServerName.Replace("'", "''") & "')", 60, "", Nothing)
            ' The new object is built from the same name used as its key, which keeps the key in
            ' step with DrpRuleDestinationServer.Name.
            Add(strDestinationServerName, New DrpRuleDestinationServer(Server, DrpRuleId, strDestinationServerName))
        End If
    End Sub

#End Region
End Class

''' <summary>
''' One source database of a DRP rule, together with its data, log and differential backup folders.
''' Its Save and Remove act on the matching row of EZMPR_DRP_RULE_SOURCE_DATABASES.
''' </summary>
Public Class DrpRuleSourceDatabase

#Region "Private Variables & Constructor"

    Private m_objServer As SQLServer
    Private m_intDrpRuleId As Integer
    Private m_strSourceDatabaseName As String
    ''' <summary>
    ''' Folder values are set only in the constructor, so they show what was loaded or passed in,
    ''' not later writes.
    ''' </summary>
    Private m_strSourceDatabaseBackupFolderData As String
    Private m_strSourceDatabaseBackupFolderLog As String
    Private m_strSourceDatabaseBackupFolderDiff As String

    Public Sub New(ByRef objServer As SQLServer, ByVal intDrpRuleId As Integer, ByVal strSourceDatabaseName As String, ByVal strSourceDatabaseBackupFolderData As String, ByVal strSourceDatabaseBackupFolderLog As String, ByVal strSourceDatabaseBackupFolderDiff As String)
        m_objServer = objServer
        m_intDrpRuleId = intDrpRuleId
        m_strSourceDatabaseName = strSourceDatabaseName
        m_strSourceDatabaseBackupFolderData = strSourceDatabaseBackupFolderData
        m_strSourceDatabaseBackupFolderLog = strSourceDatabaseBackupFolderLog
        m_strSourceDatabaseBackupFolderDiff = strSourceDatabaseBackupFolderDiff
    End Sub

#End Region

#Region "Private ReadOnly Properties"

    Private ReadOnly Property Server() As SQLServer
        Get
            Return m_objServer
        End Get
    End Property

#End Region

#Region "Public ReadOnly Properties"

    Public ReadOnly Property DrpRuleId() As Integer
        Get
            Return m_intDrpRuleId
        End Get
    End Property

    Public ReadOnly Property Name() As String
        Get
            Return m_strSourceDatabaseName
        End Get
    End Property

    Public ReadOnly Property BackupFolderData() As String
        Get
            Return m_strSourceDatabaseBackupFolderData
        End Get
    End Property

    Public ReadOnly Property BackupFolderLog() As String
        Get
            Return m_strSourceDatabaseBackupFolderLog
        End Get
    End Property

    Public ReadOnly Property BackupFolderDiff() As String
        Get
            Return m_strSourceDatabaseBackupFolderDiff
        End Get
    End Property

#End Region

#Region "Write Methods"

    ''' <summary>
    ''' Writes the folders this object already holds. This inserts the row when it is missing and
    ''' rewrites the same values when it exists.
    ''' </summary>
    Public Sub Save()
        Save(BackupFolderData, BackupFolderLog, BackupFolderDiff)
    End Sub

    ''' <summary>
    ''' Inserts or updates depending on whether the rule id and database name pair exists. The new
    ''' folders go only to the table; the BackupFolder properties still return the constructor's
    ''' values afterwards.
    ''' </summary>
    Public Sub Save(ByVal strBackupFolderData As String, ByVal strBackupFolderLog As String, ByVal strBackupFolderDiff As String)

        Server.ValidateSecurity(PrivilegesBASE.PrivilegesEnum.DisasterRecoveryManager, True)

        Dim strSQL As String = ""

        ' The IF and ELSE branches run as one batch, so the check and the write are sent in a
        ' single ExecuteNonQuery call.
        strSQL = "IF NOT EXISTS (SELECT * FROM sqlmanage..EZMPR_DRP_RULE_SOURCE_DATABASES WHERE [drp_rule_id] = " & DrpRuleId.ToString & " AND [source_database_name] = N'" & Name.Replace("'", "''") & "') " & vbCrLf & _
                    " INSERT INTO sqlmanage..EZMPR_DRP_RULE_SOURCE_DATABASES ([drp_rule_id], [source_database_name], [backup_folder_data], [backup_folder_log], [backup_folder_diff]) VALUES (" & _
                    DrpRuleId.ToString & ", N'" & _
                    Name.Replace("'", "''") & "', N'" & _
                    strBackupFolderData.Replace("'", "''") & "', N'" & _
                    strBackupFolderLog.Replace("'", "''") & "', N'" & _
                    strBackupFolderDiff.Replace("'", "''") & "') " & vbCrLf & _
                "ELSE " & vbCrLf & _
                    " UPDATE sqlmanage..EZMPR_DRP_RULE_SOURCE_DATABASES SET [backup_folder_data] = N'" & _
                    strBackupFolderData.Replace("'", "''") & "', [backup_folder_log] = N'" & _
                    strBackupFolderLog.Replace("'", "''") & "', [backup_folder_diff] = N'" & _
                    strBackupFolderDiff.Replace("'", "''") & "' WHERE [drp_rule_id] = " & DrpRuleId.ToString & " AND [source_database_name] = N'" & _
                    Name.Replace("'", "''") & "'"

        Server.Query.ExecuteNonQuery(strSQL, 60, "", Nothing)

    End Sub

    ''' <summary>
    ''' Deletes only the table row. Any DrpRuleSourceDatabaseCollection holding this object still
    ''' lists it.
    ''' </summary>
    Public Sub Remove()
        Server.ValidateSecurity(PrivilegesBASE.PrivilegesEnum.DisasterRecoveryManager, True)

        With Server.Query
            .ExecuteNonQuery("DELETE sqlmanage..EZMPR_DRP_RULE_SOURCE_DATABASES WHERE [drp_rule_id] = " & DrpRuleId.ToString & " AND [source_database_name] = N'" & Name.Replace("'", "''") & "'", 60, "", Nothing)
        End With
    End Sub

#End Region

End Class

''' <summary>
''' A dictionary of one rule's source databases, keyed by database name and loaded with their backup
''' folders when it is constructed.
''' </summary>
Public Class DrpRuleSourceDatabaseCollection
    Inherits Generic.Dictionary(Of String, DrpRuleSourceDatabase)

#Region "Private Variables & Constructor"

    Private m_objServer As SQLServer
    Private m_intDrpRuleId As Integer

    Public Sub New(ByRef objServer As SQLServer, ByVal intDrpRuleId As Integer)
        m_objServer = objServer
        m_intDrpRuleId = intDrpRuleId

        CreateCollection()
    End Sub

#End Region

#Region "Private ReadOnly Properties"

    Private ReadOnly Property Server() As SQLServer
        Get
            Return m_objServer
        End Get
    End Property

    Private ReadOnly Property DrpRuleId() As Integer
        Get
            Return m_intDrpRuleId
        End Get
    End Property

#End Region

#Region "Private Functions"

    'Creates the collections from SQL Server
    Private Sub CreateCollection()

        Clear()

        For Each row As DataRow In Server.Query.ExecuteDataSelect("SELECT * FROM sqlmanage..EZMPR_DRP_RULE_SOURCE_DATABASES WHERE [drp_rule_id] = " & DrpRuleId.ToString & " ORDER BY [source_database_name] ASC", 60, "", True, Nothing).Rows

            ' The database name is read twice, once for the key and once for the object, and NULL
            ' folder columns become empty strings.
            Add(IgnoreNullString(row("source_database_name"), ""), New DrpRuleSourceDatabase(Server, DrpRuleId, IgnoreNullString(row("source_database_name"), ""), IgnoreNullString(row("backup_folder_data"), ""), IgnoreNullString(row("backup_folder_log"), ""), IgnoreNullString(row("backup_folder_diff"), "")))

        Next
    End Sub


#End Region

#Region "Write Methods"

    ''' <summary>
    ''' Acts as an upsert: a known name updates the folders of the existing row, and an unknown name
    ''' inserts a new row.
    ''' </summary>
    Public Sub AddNew(ByVal strSourceDatabaseName As String, ByVal strFolderData As String, ByVal strFolderLog As String, ByVal strFolderDiff As String)

        Server.ValidateSecurity(PrivilegesBASE.PrivilegesEnum.DisasterRecoveryManager, True)

        ' The choice between UPDATE and INSERT rests on the names in memory, not on what the table
        ' currently holds.
        If ContainsKey(strSourceDatabaseName) Then
            Server.Query.ExecuteNonQuery("UPDATE sqlmanage..EZMPR_DRP_RULE_SOURCE_DATABASES SET backup_folder_data = N'" & _
                                         strFolderData.Replace("'", "''") & _
                                         "', backup_folder_log = N'" & _
                                         strFolderLog.Replace("'", "''") & _
                                         "', backup_folder_diff = N'" & _
                                         strFolderDiff.Replace("'", "''") & _
                                         "' WHERE [drp_rule_id] = " & DrpRuleId & _
                                         " AND [source_database_name] = N'" & strSourceDatabaseName.Replace("'", "''") & "'", 60, "", Nothing)
            ' DrpRuleSourceDatabase has no setters, so the collection is reloaded to pick up the
            ' new folders. This replaces every entry object, not only the updated one.
            CreateCollection()
        Else
            Server.Query.ExecuteNonQuery("INSERT INTO sqlmanage..EZMPR_DRP_RULE_SOURCE_DATABASES (drp_rule_id, source_database_name, backup_folder_data, backup_folder_log, backup_folder_diff) VALUES (" & DrpRuleId & ", N'" & _
                strSourceDatabaseName.Replace("'", "''") & "', N'" & _
                strFolderData.Replace("'", "''") & "', N'" & _
                strFolderLog.Replace("'", "''") & "', N'" & _
                strFolderDiff.Replace("'", "''") & "')", 60, "", Nothing)
            ' Adding in place avoids a reload, but the entry is in memory only if the INSERT above
            ' did not throw.
            Add(strSourceDatabaseName, New DrpRuleSourceDatabase(Server, DrpRuleId, strSourceDatabaseName, strFolderData, strFolderLog, strFolderDiff))
        End If
    End Sub

#End Region

End Class
