' Reads the SQL Server database options of one named database into enum fields, and writes an
' option back through an ALTER DATABASE statement whenever its property is set to a different
' value. The connected constructor stores the server, the name and two flags, then runs
' LoadProperties once. LoadProperties issues a single SELECT of DATABASEPROPERTYEX values, which
' CASE expressions translate into integers that line up with the enum members. Each property
' setter checks that a server and a name are present and that the value differs, and asks the
' server to validate privileges unless IsRule is set. It then executes the ALTER, writes an audit
' entry and stores the new value. The second constructor builds a detached instance from explicit
' values; with no server and no name, its setters only update the fields.
Imports System.Data
Imports System.Data.SqlClient

''' <summary>
''' Holds one database's option values, either loaded from a live server or supplied by the caller.
''' The Overridable properties let a derived class replace the read or write behaviour of any single
''' option.
''' </summary>
Public Class DatabasePropertiesBASE

#Region "Declarations"

    ''' <summary>
    ''' Stays Nothing for instances made by the value-only constructor. That is what keeps every
    ''' setter from sending statements for those instances.
    ''' </summary>
    Private m_objServer As SQLServerBASE
    ''' <summary>
    ''' Unescaped database name. Each use escapes it for its own context: apostrophes are doubled
    ''' inside the SELECT literal, and closing brackets are doubled inside the ALTER identifier.
    ''' </summary>
    Private m_strDatabaseName As String
    ''' <summary>
    ''' Exposed only through DetachRuleOnChange; none of the code here reads that property.
    ''' </summary>
    Private m_bolDetachRule As Boolean
    ''' <summary>
    ''' When True, every setter skips the Server.ValidateSecurity call and goes straight to the
    ''' ALTER statement.
    ''' </summary>
    Private m_bolIsRule As Boolean

    ''' <summary>
    ''' Each option is stored as an enum whose 0 member is UNKNOWN, so a field never assigned reads
    ''' as UNKNOWN. The fields are Protected, so a derived class that writes them directly bypasses
    ''' the ALTER and the audit done by the setters.
    ''' </summary>
    Protected m_enuStatus As StatusEnum
    Protected m_enuRecovery As RecoveryModelEnum
    Protected m_enuUserAccess As UserAccessEnum
    Protected m_enuUpdateability As UpdateabilityEnum
    Protected m_enuAutoClose As OnOffEnum
    Protected m_enuAutoCreateStatistics As OnOffEnum
    Protected m_enuAutoShrink As OnOffEnum
    Protected m_enuAutoUpdateStatistics As OnOffEnum
    Protected m_enuRecursiveTriggersEnabled As OnOffEnum
    Protected m_enuTornPageDetection As OnOffEnum
    Protected m_enuCloseCursorsOnCommit As OnOffEnum
    Protected m_enuLocalCursorDefault As CursorEnum
    Protected m_enuAnsiNullDefault As OnOffEnum
    Protected m_enuAnsiNullsEnabled As OnOffEnum
    Protected m_enuAnsiPaddingEnabled As OnOffEnum
    Protected m_enuAnsiWarningsEnabled As OnOffEnum
    Protected m_enuArithmeticAbortEnabled As OnOffEnum
    Protected m_enuNullConcat As OnOffEnum
    Protected m_enuNumericRoundAbortEnabled As OnOffEnum
    Protected m_enuQuotedIdentifiersEnabled As OnOffEnum

#End Region

#Region "Enumerators"

    ''' <summary>
    ''' Member order matters: LoadProperties maps IsLocalCursorsDefault 0 to 1 (GLOBAL) and 1 to 2
    ''' (LOCAL). The LocalCursorDefault setter sends the member name as the CURSOR_DEFAULT keyword,
    ''' so a name or order change breaks either the read or the write.
    ''' </summary>
    Public Enum CursorEnum
        UNKNOWN
        [GLOBAL]
        LOCAL
    End Enum

    ''' <summary>
    ''' OFF=1 and ON=2 match the CASE that turns a 0/1 property into 1/2, and anything else stays 0
    ''' (UNKNOWN). The brackets only escape the identifiers; ToString still returns OFF and ON,
    ''' which the setters paste into the SQL.
    ''' </summary>
    Public Enum OnOffEnum
        UNKNOWN
        [OFF]
        [ON]
    End Enum

    ''' <summary>
    ''' Values line up with the Recovery CASE in LoadProperties: SIMPLE=1, FULL=2, BULK_LOGGED=3.
    ''' The names double as the keywords after SET RECOVERY.
    ''' </summary>
    Public Enum RecoveryModelEnum
        UNKNOWN
        [SIMPLE]
        [FULL]
        [BULK_LOGGED]
    End Enum

    ''' <summary>
    ''' Values line up with the Status CASE in LoadProperties: OFFLINE=1, ONLINE=2, RESTORING=3,
    ''' RECOVERING=4, SUSPECT=5. Reordering members would silently relabel loaded states.
    ''' </summary>
    Public Enum StatusEnum
        UNKNOWN
        [OFFLINE]
        [ONLINE]
        [RESTORING]
        [RECOVERING]
        [SUSPECT]
    End Enum

    ''' <summary>
    ''' READ_ONLY=1 and READ_WRITE=2 match the Updateability CASE. The names are sent verbatim after
    ''' SET.
    ''' </summary>
    Public Enum UpdateabilityEnum
        UNKNOWN
        [READ_ONLY]
        [READ_WRITE]
    End Enum

    ''' <summary>
    ''' SINGLE_USER=1, RESTRICTED_USER=2 and MULTI_USER=3 match the UserAccess CASE. The names are
    ''' the ALTER DATABASE keywords themselves, so the setter sends them with no option prefix.
    ''' </summary>
    Public Enum UserAccessEnum
        UNKNOWN
        [SINGLE_USER]
        [RESTRICTED_USER]
        [MULTI_USER]
    End Enum

#End Region

#Region "New"

    ''' <summary>
    ''' Connected constructor. It reads all options from the server immediately, so building the
    ''' object costs one query round trip. The name must be the actual database name, because it
    ''' feeds both DATABASEPROPERTYEX and every later ALTER. ByRef has no visible effect, since the
    ''' argument is only read.
    ''' </summary>
    Public Sub New(ByRef objServer As SQLServerBASE, ByVal strDatabaseName As String, ByVal bolDetachRule As Boolean, ByVal bolIsRule As Boolean)
        m_objServer = objServer
        m_strDatabaseName = strDatabaseName
        m_bolDetachRule = bolDetachRule
        m_bolIsRule = bolIsRule
        ' Runs after the four fields are set, because the query reads DatabaseName and Server.
        ' Server is Overridable, so a derived override is called here before the derived
        ' constructor body has run.
        Call LoadProperties()
    End Sub

    ''' <summary>
    ''' Value-only constructor: it leaves the server, name and flags unset, so every setter on the
    ''' result only changes the field. The defaults are ONLINE, FULL, MULTI_USER, READ_WRITE,
    ''' AutoClose OFF, AutoCreateStatistics ON, AutoShrink OFF, AutoUpdateStatistics ON and
    ''' TornPageDetection ON. Every remaining option defaults to UNKNOWN.
    ''' </summary>
    Public Sub New(Optional ByVal enuStatus As StatusEnum = StatusEnum.ONLINE, _
                   Optional ByVal enuRecovery As RecoveryModelEnum = RecoveryModelEnum.FULL, _
                   Optional ByVal enuUserAccess As UserAccessEnum = UserAccessEnum.MULTI_USER, _
                   Optional ByVal enuUpdateability As UpdateabilityEnum = UpdateabilityEnum.READ_WRITE, _
                   Optional ByVal enuAutoClose As OnOffEnum = OnOffEnum.OFF, _
                   Optional ByVal enuAutoCreateStatistics As OnOffEnum = OnOffEnum.ON, _
                   Optional ByVal enuAutoShrink As OnOffEnum = OnOffEnum.OFF, _
                   Optional ByVal enuAutoUpdateStatistics As OnOffEnum = OnOffEnum.ON, _
                   Optional ByVal enuRecursiveTriggersEnabled As OnOffEnum = OnOffEnum.UNKNOWN, _
                   Optional ByVal enuTornPageDetection As OnOffEnum = OnOffEnum.ON, _
                   Optional ByVal enuCloseCursorsOnCommit As OnOffEnum = OnOffEnum.UNKNOWN, _
                   Optional ByVal enuLocalCursorDefault As CursorEnum = CursorEnum.UNKNOWN, _
                   Optional ByVal enuAnsiNullDefault As OnOffEnum = OnOffEnum.UNKNOWN, _
                   Optional ByVal enuAnsiNullEnabled As OnOffEnum = OnOffEnum.UNKNOWN, _
                   Optional ByVal enuAnsiPaddingEnabled As OnOffEnum = OnOffEnum.UNKNOWN, _
                   Optional ByVal enuAnsiWarningsEnabled As OnOffEnum = OnOffEnum.UNKNOWN, _
                   Optional ByVal enuArithmeticAbortEnabled As OnOffEnum = OnOffEnum.UNKNOWN, _
                   Optional ByVal enuNullConcat As OnOffEnum = OnOffEnum.UNKNOWN, _
                   Optional ByVal enuNumericRoundAbortEnabled As OnOffEnum = OnOffEnum.UNKNOWN, _
                   Optional ByVal enuQuotedIdentifiersEnabled As OnOffEnum = OnOffEnum.UNKNOWN)

        ' Plain copies in declaration order; no query is made and nothing is validated, so UNKNOWN
        ' values are accepted as given.
        m_enuStatus = enuStatus
        m_enuRecovery = enuRecovery
        m_enuUserAccess = enuUserAccess
        m_enuUpdateability = enuUpdateability
        m_enuAutoClose = enuAutoClose
        m_enuAutoCreateStatistics = enuAutoCreateStatistics
        m_enuAutoShrink = enuAutoShrink
        m_enuAutoUpdateStatistics = enuAutoUpdateStatistics
        m_enuRecursiveTriggersEnabled = enuRecursiveTriggersEnabled
        m_enuTornPageDetection = enuTornPageDetection
        m_enuCloseCursorsOnCommit = enuCloseCursorsOnCommit
        m_enuLocalCursorDefault = enuLocalCursorDefault
        m_enuAnsiNullDefault = enuAnsiNullDefault
        ' The parameter is spelled AnsiNullEnabled, but it fills the AnsiNullsEnabled field that
        ' backs the AnsiNullsEnabled property.
        m_enuAnsiNullsEnabled = enuAnsiNullEnabled
        m_enuAnsiPaddingEnabled = enuAnsiPaddingEnabled
        m_enuAnsiWarningsEnabled = enuAnsiWarningsEnabled
        m_enuArithmeticAbortEnabled = enuArithmeticAbortEnabled
        m_enuNullConcat = enuNullConcat
        m_enuNumericRoundAbortEnabled = enuNumericRoundAbortEnabled
        m_enuQuotedIdentifiersEnabled = enuQuotedIdentifiersEnabled

    End Sub

#End Region

#Region "Properties"

    ''' <summary>
    ''' LoadProperties and every setter reach the database only through this property. An override
    ''' therefore redirects all reads, ALTER statements, security checks and audit entries together.
    ''' </summary>
    Protected Overridable ReadOnly Property Server() As SQLServerBASE
        Get
            Return m_objServer
        End Get
    End Property

    ''' <summary>
    ''' Returns Nothing for value-only instances. The setters compare it with "" using VB string
    ''' rules, under which Nothing equals "", so those instances never issue statements.
    ''' </summary>
    Protected ReadOnly Property DatabaseName() As String
        Get
            Return m_strDatabaseName
        End Get
    End Property

    ''' <summary>
    ''' Returns the flag passed to the connected constructor, and False for value-only instances.
    ''' </summary>
    Protected ReadOnly Property DetachRuleOnChange() As Boolean
        Get
            Return m_bolDetachRule
        End Get
    End Property

    ''' <summary>
    ''' Consulted by each setter just before its ALTER: True skips the ValidateSecurity call, False
    ''' makes the caller's privileges be checked first.
    ''' </summary>
    Protected ReadOnly Property IsRule() As Boolean
        Get
            Return m_bolIsRule
        End Get
    End Property

#End Region

#Region "Functions & Subroutines"

    ''' <summary>
    ''' Builds one batch that declares a name variable and selects every option in a single row. It
    ''' then copies the row into the fields, with the enum values chosen by CASE expressions on the
    ''' server.
    ''' </summary>
    Private Sub LoadProperties()

        Dim strSQL As String = ""

        ' The name is assigned to a T-SQL variable once, so the literal appears a single time
        ' rather than inside each of the DATABASEPROPERTYEX calls.
        strSQL &= "DECLARE @DB_NAME NVARCHAR(128) " & vbNewLine
        ' Doubling apostrophes keeps the name inside the N'...' literal. For example, O'Brien
        ' becomes N'O''Brien', and the variable then holds O'Brien exactly.
        strSQL &= "SET @DB_NAME = N'" & Replace(DatabaseName, "'", "''") & "' " & vbNewLine
        strSQL &= "SELECT " & vbNewLine
        ' DATABASEPROPERTYEX returns sql_variant, so the value is cast to NVARCHAR before the text
        ' comparisons. Example: a database reported as RESTORING yields 3, which becomes
        ' StatusEnum.RESTORING below. A NULL or unlisted result falls to ELSE 0, which is UNKNOWN.
        strSQL &= "(CASE CAST(DATABASEPROPERTYEX(@DB_NAME, N'Status') AS NVARCHAR(80)) WHEN N'ONLINE' THEN 2 WHEN N'OFFLINE' THEN 1 WHEN N'RESTORING' THEN 3 WHEN N'RECOVERING' THEN 4 WHEN N'SUSPECT' THEN 5 ELSE 0 END) AS N'Status', " & vbNewLine
        ' Same text-to-number pattern for the recovery model: SIMPLE gives 1, FULL gives 2,
        ' BULK_LOGGED gives 3, anything else gives 0.
        strSQL &= "(CASE CAST(DATABASEPROPERTYEX(@DB_NAME, N'Recovery') AS NVARCHAR(80)) WHEN N'SIMPLE' THEN 1 WHEN N'FULL' THEN 2 WHEN N'BULK_LOGGED' THEN 3 ELSE 0 END) AS N'Recovery', " & vbNewLine
        strSQL &= "(CASE CAST(DATABASEPROPERTYEX(@DB_NAME, N'UserAccess') AS NVARCHAR(80)) WHEN N'SINGLE_USER' THEN 1 WHEN N'RESTRICTED_USER' THEN 2 WHEN N'MULTI_USER' THEN 3 ELSE 0 END) AS N'UserAccess', " & vbNewLine
        strSQL &= "(CASE CAST(DATABASEPROPERTYEX(@DB_NAME, N'Updateability') AS NVARCHAR(80)) WHEN N'READ_ONLY' THEN 1 WHEN N'READ_WRITE' THEN 2 ELSE 0 END) AS N'Updateability', " & vbNewLine
        ' The Is* properties come back as 1 or 0 (or NULL), so they are cast to INT and shifted by
        ' one. 0 becomes 1 (OFF), 1 becomes 2 (ON), and NULL becomes 0 (UNKNOWN). Every following
        ' Is* column repeats this mapping.
        strSQL &= "(CASE CAST(DATABASEPROPERTYEX(@DB_NAME, N'IsAutoClose') AS INT) WHEN 0 THEN 1 WHEN 1 THEN 2 ELSE 0 END) AS N'IsAutoClose', " & vbNewLine
        strSQL &= "(CASE CAST(DATABASEPROPERTYEX(@DB_NAME, N'IsAutoCreateStatistics') AS INT) WHEN 0 THEN 1 WHEN 1 THEN 2 ELSE 0 END) AS N'IsAutoCreateStatistics', " & vbNewLine
        strSQL &= "(CASE CAST(DATABASEPROPERTYEX(@DB_NAME, N'IsAutoShrink') AS INT) WHEN 0 THEN 1 WHEN 1 THEN 2 ELSE 0 END) AS N'IsAutoShrink', " & vbNewLine
        strSQL &= "(CASE CAST(DATABASEPROPERTYEX(@DB_NAME, N'IsAutoUpdateStatistics') AS INT) WHEN 0 THEN 1 WHEN 1 THEN 2 ELSE 0 END) AS N'IsAutoUpdateStatistics', " & vbNewLine
        strSQL &= "(CASE CAST(DATABASEPROPERTYEX(@DB_NAME, N'IsRecursiveTriggersEnabled') AS INT) WHEN 0 THEN 1 WHEN 1 THEN 2 ELSE 0 END) AS N'IsRecursiveTriggersEnabled', " & vbNewLine
        strSQL &= "(CASE CAST(DATABASEPROPERTYEX(@DB_NAME, N'IsTornPageDetectionEnabled') AS INT) WHEN 0 THEN 1 WHEN 1 THEN 2 ELSE 0 END) AS N'IsTornPageDetectionEnabled', " & vbNewLine
        strSQL &= "(CASE CAST(DATABASEPROPERTYEX(@DB_NAME, N'IsCloseCursorsOnCommitEnabled') AS INT) WHEN 0 THEN 1 WHEN 1 THEN 2 ELSE 0 END) AS N'IsCloseCursorsOnCommitEnabled', " & vbNewLine
        ' Reuses the 0/1 shift, but its target is CursorEnum, so 1 means GLOBAL and 2 means LOCAL
        ' instead of OFF and ON.
        strSQL &= "(CASE CAST(DATABASEPROPERTYEX(@DB_NAME, N'IsLocalCursorsDefault') AS INT) WHEN 0 THEN 1 WHEN 1 THEN 2 ELSE 0 END) AS N'IsLocalCursorsDefault', " & vbNewLine
        strSQL &= "(CASE CAST(DATABASEPROPERTYEX(@DB_NAME, N'IsAnsiNullDefault') AS INT) WHEN 0 THEN 1 WHEN 1 THEN 2 ELSE 0 END) AS N'IsAnsiNullDefault', " & vbNewLine
        strSQL &= "(CASE CAST(DATABASEPROPERTYEX(@DB_NAME, N'IsAnsiNullsEnabled') AS INT) WHEN 0 THEN 1 WHEN 1 THEN 2 ELSE 0 END) AS N'IsAnsiNullsEnabled', " & vbNewLine
        strSQL &= "(CASE CAST(DATABASEPROPERTYEX(@DB_NAME, N'IsAnsiPaddingEnabled') AS INT) WHEN 0 THEN 1 WHEN 1 THEN 2 ELSE 0 END) AS N'IsAnsiPaddingEnabled', " & vbNewLine
        strSQL &= "(CASE CAST(DATABASEPROPERTYEX(@DB_NAME, N'IsAnsiWarningsEnabled') AS INT) WHEN 0 THEN 1 WHEN 1 THEN 2 ELSE 0 END) AS N'IsAnsiWarningsEnabled', " & vbNewLine
        strSQL &= "(CASE CAST(DATABASEPROPERTYEX(@DB_NAME, N'IsArithmeticAbortEnabled') AS INT) WHEN 0 THEN 1 WHEN 1 THEN 2 ELSE 0 END) AS N'IsArithmeticAbortEnabled', " & vbNewLine
        strSQL &= "(CASE CAST(DATABASEPROPERTYEX(@DB_NAME, N'IsNullConcat') AS INT) WHEN 0 THEN 1 WHEN 1 THEN 2 ELSE 0 END) AS N'IsNullConcat', " & vbNewLine
        strSQL &= "(CASE CAST(DATABASEPROPERTYEX(@DB_NAME, N'IsNumericRoundAbortEnabled') AS INT) WHEN 0 THEN 1 WHEN 1 THEN 2 ELSE 0 END) AS N'IsNumericRoundAbortEnabled', " & vbNewLine
        ' Last column, so there is no trailing comma. The column aliases here are read back by
        ' name in the loop below and must match those strings exactly.
        strSQL &= "(CASE CAST(DATABASEPROPERTYEX(@DB_NAME, N'IsQuotedIdentifiersEnabled') AS INT) WHEN 0 THEN 1 WHEN 1 THEN 2 ELSE 0 END) AS N'IsQuotedIdentifiersEnabled'"

        ' A SELECT with no FROM clause returns exactly one row, so the loop body runs once. If it
        ' somehow got no rows, the fields would keep their initial value of 0, which reads as
        ' UNKNOWN.
        For Each dtrCurrent As DataRow In Server.Query.ExecuteDataSelect(strSQL, 60, "", True, Nothing).Rows
            ' The integer produced by the CASE is assigned straight to the enum field, so 2
            ' becomes StatusEnum.ONLINE. The UNKNOWN member passed to IgnoreNullInteger is the
            ' fallback for each column.
            m_enuStatus = IgnoreNullInteger(dtrCurrent.Item("Status"), StatusEnum.UNKNOWN)
            m_enuRecovery = IgnoreNullInteger(dtrCurrent.Item("Recovery"), RecoveryModelEnum.UNKNOWN)
            m_enuUserAccess = IgnoreNullInteger(dtrCurrent.Item("UserAccess"), UserAccessEnum.UNKNOWN)
            m_enuUpdateability = IgnoreNullInteger(dtrCurrent.Item("Updateability"), UpdateabilityEnum.UNKNOWN)
            m_enuAutoClose = IgnoreNullInteger(dtrCurrent.Item("IsAutoClose"), OnOffEnum.UNKNOWN)
            m_enuAutoCreateStatistics = IgnoreNullInteger(dtrCurrent.Item("IsAutoCreateStatistics"), OnOffEnum.UNKNOWN)
            m_enuAutoShrink = IgnoreNullInteger(dtrCurrent.Item("IsAutoShrink"), OnOffEnum.UNKNOWN)
            m_enuAutoUpdateStatistics = IgnoreNullInteger(dtrCurrent.Item("IsAutoUpdateStatistics"), OnOffEnum.UNKNOWN)
            m_enuRecursiveTriggersEnabled = IgnoreNullInteger(dtrCurrent.Item("IsRecursiveTriggersEnabled"), OnOffEnum.UNKNOWN)
            m_enuTornPageDetection = IgnoreNullInteger(dtrCurrent.Item("IsTornPageDetectionEnabled"), OnOffEnum.UNKNOWN)
            m_enuCloseCursorsOnCommit = IgnoreNullInteger(dtrCurrent.Item("IsCloseCursorsOnCommitEnabled"), OnOffEnum.UNKNOWN)
            ' The IsLocalCursorsDefault column lands in a CursorEnum field, so its 1/2 values read
            ' as GLOBAL/LOCAL.
            m_enuLocalCursorDefault = IgnoreNullInteger(dtrCurrent.Item("IsLocalCursorsDefault"), CursorEnum.UNKNOWN)
            m_enuAnsiNullDefault = IgnoreNullInteger(dtrCurrent.Item("IsAnsiNullDefault"), OnOffEnum.UNKNOWN)
            m_enuAnsiNullsEnabled = IgnoreNullInteger(dtrCurrent.Item("IsAnsiNullsEnabled"), OnOffEnum.UNKNOWN)
            m_enuAnsiPaddingEnabled = IgnoreNullInteger(dtrCurrent.Item("IsAnsiPaddingEnabled"), OnOffEnum.UNKNOWN)
            m_enuAnsiWarningsEnabled = IgnoreNullInteger(dtrCurrent.Item("IsAnsiWarningsEnabled"), OnOffEnum.UNKNOWN)
            m_enuArithmeticAbortEnabled = IgnoreNullInteger(dtrCurrent.Item("IsArithmeticAbortEnabled"), OnOffEnum.UNKNOWN)
            m_enuNullConcat = IgnoreNullInteger(dtrCurrent.Item("IsNullConcat"), OnOffEnum.UNKNOWN)
            m_enuNumericRoundAbortEnabled = IgnoreNullInteger(dtrCurrent.Item("IsNumericRoundAbortEnabled"), OnOffEnum.UNKNOWN)
            m_enuQuotedIdentifiersEnabled = IgnoreNullInteger(dtrCurrent.Item("IsQuotedIdentifiersEnabled"), OnOffEnum.UNKNOWN)
            ' Stops after the first row, so only that row's values are ever applied.
            Exit For
        Next

    End Sub

#Region "Administrative Properties"

    ''' <summary>
    ''' Category groups this property with the other administrative options in a property browser,
    ''' and Description supplies the help text shown there. The getter returns the loaded or
    ''' last-set value without querying the server again.
    ''' </summary>
    <System.ComponentModel.Category("Administrative Properties")> _
    <System.ComponentModel.Description("Database status." & vbNewLine & _
                                       "UNKNOWN = failed to retrieve property value" & vbNewLine & _
                                       "ONLINE = database is available for query" & vbNewLine & _
                                       "OFFLINE = database was explicitly taken offline" & vbNewLine & _
                                       "RESTORING = database is being restored" & vbNewLine & _
                                       "RECOVERING = database is recovering and not yet ready for queries" & vbNewLine & _
                                       "SUSPECT = database cannot be recovered")> _
    Public Overridable Property Status() As StatusEnum
        Get
            Return m_enuStatus
        End Get
        Set(ByVal value As StatusEnum)
            ' All three conditions must hold: a server, a non-empty name, and a value different
            ' from the stored one. Setting the current value therefore sends no statement and
            ' writes no audit entry.
            If Not Server Is Nothing And DatabaseName <> "" AndAlso m_enuStatus <> value Then
                ' Status is one of the four options that demand the DatabaseAdministrator
                ' privilege. The second argument is passed as True to every ValidateSecurity call
                ' in this class.
                If IsRule = False Then Server.ValidateSecurity(PrivilegesBASE.PrivilegesEnum.DatabaseAdministrator, True)
                ' value.ToString gives the member name, so setting OFFLINE on a database named a]b
                ' sends ALTER DATABASE [a]]b] SET OFFLINE WITH ROLLBACK IMMEDIATE. ROLLBACK
                ' IMMEDIATE rolls back other connections' open transactions instead of waiting for
                ' them to finish.
                Server.Query.ExecuteNonQuery("ALTER DATABASE [" & Replace(DatabaseName, "]", "]]") & "] SET " & value.ToString & " WITH ROLLBACK IMMEDIATE", 6000, "", Nothing)
                ' Written only after the ALTER call has returned, so a throwing ALTER leaves no
                ' audit entry.
                Server.Audit("Database Properties", "Change database property [Status]", "Database Status changed to [" & value.ToString & "]", DatabaseName, "")
            End If
            ' Assigned last, so if the security check, the ALTER or the audit throws, the field
            ' keeps its old value. When the guard is false, the value is stored without contacting
            ' the server.
            m_enuStatus = value
        End Set
    End Property

    ''' <summary>
    ''' Recovery model option; it follows the same guard, security check, ALTER, audit and store
    ''' sequence as Status.
    ''' </summary>
    <System.ComponentModel.Category("Administrative Properties")> _
    <System.ComponentModel.Description("Recovery model for the database." & vbNewLine & _
                                       "UNKNOWN = failed to retrieve property value" & vbNewLine & _
                                       "FULL = database log holds all modifications to the data" & vbNewLine & _
                                       "BULK_LOGGED = database log holds transaction level modifications to the data" & vbNewLine & _
                                       "SIMPLE = database log holds nothing")> _
    Public Overridable Property Recovery() As RecoveryModelEnum
        Get
            Return m_enuRecovery
        End Get
        Set(ByVal value As RecoveryModelEnum)
            ' Unchanged values skip the statement, and instances without a server or name only
            ' store the new value.
            If Not Server Is Nothing And DatabaseName <> "" AndAlso m_enuRecovery <> value Then
                If IsRule = False Then Server.ValidateSecurity(PrivilegesBASE.PrivilegesEnum.DatabaseAdministrator, True)
                ' Here the member name follows the RECOVERY keyword. For example, BULK_LOGGED
                ' sends SET RECOVERY BULK_LOGGED, so the enum names must stay valid T-SQL recovery
                ' models.
                Server.Query.ExecuteNonQuery("ALTER DATABASE [" & Replace(DatabaseName, "]", "]]") & "] SET RECOVERY " & value.ToString & " WITH ROLLBACK IMMEDIATE", 6000, "", Nothing)
                Server.Audit("Database Properties", "Change database property [Recovery]", "Database Recovery changed to [" & value.ToString & "]", DatabaseName, "")
            End If
            m_enuRecovery = value
        End Set
    End Property

    ''' <summary>
    ''' User access option; it needs DatabaseAdministrator unless IsRule is set.
    ''' </summary>
    <System.ComponentModel.Category("Administrative Properties")> _
    <System.ComponentModel.Description("Indicates which users can access the database." & vbNewLine & _
                                       "UNKNOWN = failed to retrieve property value" & vbNewLine & _
                                       "SINGLE_USER = only one db_owner, dbcreator, or sysadmin user at a time" & vbNewLine & _
                                       "BULK_LOGGED = database log holds transaction level modifications to the data" & vbNewLine & _
                                       "RESTRICTED_USER = only members of db_owner, dbcreator, and sysadmin roles")> _
    Public Overridable Property UserAccess() As UserAccessEnum
        Get
            Return m_enuUserAccess
        End Get
        Set(ByVal value As UserAccessEnum)
            If Not Server Is Nothing And DatabaseName <> "" AndAlso m_enuUserAccess <> value Then
                If IsRule = False Then Server.ValidateSecurity(PrivilegesBASE.PrivilegesEnum.DatabaseAdministrator, True)
                ' The member name alone is the option, so MULTI_USER sends ALTER DATABASE [name]
                ' SET MULTI_USER WITH ROLLBACK IMMEDIATE. ROLLBACK IMMEDIATE lets a switch to
                ' SINGLE_USER proceed without waiting on other connections' open transactions.
                Server.Query.ExecuteNonQuery("ALTER DATABASE [" & Replace(DatabaseName, "]", "]]") & "] SET " & value.ToString & " WITH ROLLBACK IMMEDIATE", 6000, "", Nothing)
                Server.Audit("Database Properties", "Change database property [UserAccess]", "Database UserAccess changed to [" & value.ToString & "]", DatabaseName, "")
            End If
            m_enuUserAccess = value
        End Set
    End Property

    ''' <summary>
    ''' Read-only or read-write option; it needs DatabaseAdministrator unless IsRule is set.
    ''' </summary>
    <System.ComponentModel.Category("Administrative Properties")> _
    <System.ComponentModel.Description("Indicates whether data can be modified." & vbNewLine & _
                                       "UNKNOWN = failed to retrieve property value" & vbNewLine & _
                                       "READ_ONLY = data can be read but not modified" & vbNewLine & _
                                       "READ_WRITE = data can be read and modified")> _
    Public Overridable Property Updateability() As UpdateabilityEnum
        Get
            Return m_enuUpdateability
        End Get
        Set(ByVal value As UpdateabilityEnum)
            If Not Server Is Nothing And DatabaseName <> "" AndAlso m_enuUpdateability <> value Then
                If IsRule = False Then Server.ValidateSecurity(PrivilegesBASE.PrivilegesEnum.DatabaseAdministrator, True)
                ' As with UserAccess, READ_ONLY or READ_WRITE is sent on its own after SET.
                Server.Query.ExecuteNonQuery("ALTER DATABASE [" & Replace(DatabaseName, "]", "]]") & "] SET " & value.ToString & " WITH ROLLBACK IMMEDIATE", 6000, "", Nothing)
                Server.Audit("Database Properties", "Change database property [Updateability]", "Database Updateability changed to [" & value.ToString & "]", DatabaseName, "")
            End If
            m_enuUpdateability = value
        End Set
    End Property

    ''' <summary>
    ''' From here on, the setters demand DatabaseController rather than the DatabaseAdministrator
    ''' level that the four options above require.
    ''' </summary>
    <System.ComponentModel.Category("Administrative Properties")> _
    <System.ComponentModel.Description("Database shuts down cleanly and frees resources after the last user exits." & vbNewLine & _
                                       "UNKNOWN = failed to retrieve property value")> _
    Public Overridable Property AutoClose() As OnOffEnum
        Get
            Return m_enuAutoClose
        End Get
        Set(ByVal value As OnOffEnum)
            If Not Server Is Nothing And DatabaseName <> "" AndAlso m_enuAutoClose <> value Then
                ' Skipped when IsRule is True; otherwise it runs before any statement is sent.
                If IsRule = False Then Server.ValidateSecurity(PrivilegesBASE.PrivilegesEnum.DatabaseController, True)
                ' OnOffEnum.ToString gives OFF or ON, so turning the option on sends SET
                ' AUTO_CLOSE ON WITH ROLLBACK IMMEDIATE.
                Server.Query.ExecuteNonQuery("ALTER DATABASE [" & Replace(DatabaseName, "]", "]]") & "] SET AUTO_CLOSE " & value.ToString & " WITH ROLLBACK IMMEDIATE", 6000, "", Nothing)
                Server.Audit("Database Properties", "Change database property [AutoClose]", "Database AutoClose changed to [" & value.ToString & "]", DatabaseName, "")
            End If
            m_enuAutoClose = value
        End Set
    End Property

    ''' <summary>
    ''' Backed by the IsAutoCreateStatistics column, and written with the AUTO_CREATE_STATISTICS
    ''' keyword.
    ''' </summary>
    <System.ComponentModel.Category("Administrative Properties")> _
    <System.ComponentModel.Description("Existing statistics are automatically updated when the statistics become out-of-date because the data in the tables has changed." & vbNewLine & _
                                       "UNKNOWN = failed to retrieve property value")> _
    Public Overridable Property AutoCreateStatistics() As OnOffEnum
        Get
            Return m_enuAutoCreateStatistics
        End Get
        Set(ByVal value As OnOffEnum)
            If Not Server Is Nothing And DatabaseName <> "" AndAlso m_enuAutoCreateStatistics <> value Then
                If IsRule = False Then Server.ValidateSecurity(PrivilegesBASE.PrivilegesEnum.DatabaseController, True)
                Server.Query.ExecuteNonQuery("ALTER DATABASE [" & Replace(DatabaseName, "]", "]]") & "] SET AUTO_CREATE_STATISTICS " & value.ToString & " WITH ROLLBACK IMMEDIATE", 6000, "", Nothing)
                Server.Audit("Database Properties", "Change database property [AutoCreateStatistics]", "Database AutoCreateStatistics changed to [" & value.ToString & "]", DatabaseName, "")
            End If
            m_enuAutoCreateStatistics = value
        End Set
    End Property

    ''' <summary>
    ''' Backed by the IsAutoShrink column, and written as SET AUTO_SHRINK OFF or ON.
    ''' </summary>
    <System.ComponentModel.Category("Administrative Properties")> _
    <System.ComponentModel.Description("Database files are candidates for automatic periodic shrinking." & vbNewLine & _
                                       "UNKNOWN = failed to retrieve property value")> _
    Public Overridable Property AutoShrink() As OnOffEnum
        Get
            Return m_enuAutoShrink
        End Get
        Set(ByVal value As OnOffEnum)
            If Not Server Is Nothing And DatabaseName <> "" AndAlso m_enuAutoShrink <> value Then
                If IsRule = False Then Server.ValidateSecurity(PrivilegesBASE.PrivilegesEnum.DatabaseController, True)
                Server.Query.ExecuteNonQuery("ALTER DATABASE [" & Replace(DatabaseName, "]", "]]") & "] SET AUTO_SHRINK " & value.ToString & " WITH ROLLBACK IMMEDIATE", 6000, "", Nothing)
                Server.Audit("Database Properties", "Change database property [AutoShrink]", "Database AutoShrink changed to [" & value.ToString & "]", DatabaseName, "")
            End If
            m_enuAutoShrink = value
        End Set
    End Property

    ''' <summary>
    ''' Backed by the IsAutoUpdateStatistics column, and written as SET AUTO_UPDATE_STATISTICS OFF
    ''' or ON.
    ''' </summary>
    <System.ComponentModel.Category("Administrative Properties")> _
    <System.ComponentModel.Description("Auto update statistics database option is enabled." & vbNewLine & _
                                       "UNKNOWN = failed to retrieve property value")> _
    Public Overridable Property AutoUpdateStatistics() As OnOffEnum
        Get
            Return m_enuAutoUpdateStatistics
        End Get
        Set(ByVal value As OnOffEnum)
            If Not Server Is Nothing And DatabaseName <> "" AndAlso m_enuAutoUpdateStatistics <> value Then
                If IsRule = False Then Server.ValidateSecurity(PrivilegesBASE.PrivilegesEnum.DatabaseController, True)
                Server.Query.ExecuteNonQuery("ALTER DATABASE [" & Replace(DatabaseName, "]", "]]") & "] SET AUTO_UPDATE_STATISTICS " & value.ToString & " WITH ROLLBACK IMMEDIATE", 6000, "", Nothing)
                Server.Audit("Database Properties", "Change database property [AutoUpdateStatistics]", "Database AutoUpdateStatistics changed to [" & value.ToString & "]", DatabaseName, "")
            End If
            m_enuAutoUpdateStatistics = value
        End Set
    End Property

    ''' <summary>
    ''' Backed by the IsRecursiveTriggersEnabled column, and written with the RECURSIVE_TRIGGERS
    ''' keyword.
    ''' </summary>
    <System.ComponentModel.Category("Administrative Properties")> _
    <System.ComponentModel.Description("Recursive firing of triggers is enabled." & vbNewLine & _
                                       "UNKNOWN = failed to retrieve property value")> _
    Public Overridable Property RecursiveTriggersEnabled() As OnOffEnum
        Get
            Return m_enuRecursiveTriggersEnabled
        End Get
        Set(ByVal value As OnOffEnum)
            If Not Server Is Nothing And DatabaseName <> "" AndAlso m_enuRecursiveTriggersEnabled <> value Then
                If IsRule = False Then Server.ValidateSecurity(PrivilegesBASE.PrivilegesEnum.DatabaseController, True)
                Server.Query.ExecuteNonQuery("ALTER DATABASE [" & Replace(DatabaseName, "]", "]]") & "] SET RECURSIVE_TRIGGERS " & value.ToString & " WITH ROLLBACK IMMEDIATE", 6000, "", Nothing)
                Server.Audit("Database Properties", "Change database property [RecursiveTriggersEnabled]", "Database RecursiveTriggersEnabled changed to [" & value.ToString & "]", DatabaseName, "")
            End If
            m_enuRecursiveTriggersEnabled = value
        End Set
    End Property

    ''' <summary>
    ''' The property name TornPageDetectionEnabled differs from its field m_enuTornPageDetection.
    ''' The value is read from IsTornPageDetectionEnabled and written as SET TORN_PAGE_DETECTION.
    ''' </summary>
    <System.ComponentModel.Category("Administrative Properties")> _
    <System.ComponentModel.Description("Microsoft® SQL Server™ detects incomplete I/O operations caused by power failures or other system outages." & vbNewLine & _
                                       "UNKNOWN = failed to retrieve property value")> _
    Public Overridable Property TornPageDetectionEnabled() As OnOffEnum
        Get
            Return m_enuTornPageDetection
        End Get
        Set(ByVal value As OnOffEnum)
            If Not Server Is Nothing And DatabaseName <> "" AndAlso m_enuTornPageDetection <> value Then
                If IsRule = False Then Server.ValidateSecurity(PrivilegesBASE.PrivilegesEnum.DatabaseController, True)
                Server.Query.ExecuteNonQuery("ALTER DATABASE [" & Replace(DatabaseName, "]", "]]") & "] SET TORN_PAGE_DETECTION " & value.ToString & " WITH ROLLBACK IMMEDIATE", 6000, "", Nothing)
                Server.Audit("Database Properties", "Change database property [TornPageDetectionEnabled]", "Database TornPageDetectionEnabled changed to [" & value.ToString & "]", DatabaseName, "")
            End If
            m_enuTornPageDetection = value
        End Set
    End Property

#End Region

#Region "Application Properties"

    ''' <summary>
    ''' Options in this region are grouped separately in a property browser. Their audit entries
    ''' still use the "Database Properties" category, like the administrative ones.
    ''' </summary>
    <System.ComponentModel.Category("Application Properties")> _
    <System.ComponentModel.Description("Cursors that are open when a transaction is committed are closed." & vbNewLine & _
                                       "UNKNOWN = failed to retrieve property value")> _
    Public Overridable Property CloseCursorsOnCommit() As OnOffEnum
        Get
            Return m_enuCloseCursorsOnCommit
        End Get
        Set(ByVal value As OnOffEnum)
            If Not Server Is Nothing And DatabaseName <> "" AndAlso m_enuCloseCursorsOnCommit <> value Then
                If IsRule = False Then Server.ValidateSecurity(PrivilegesBASE.PrivilegesEnum.DatabaseController, True)
                ' The property is named CloseCursorsOnCommit, but the T-SQL option keyword is
                ' CURSOR_CLOSE_ON_COMMIT.
                Server.Query.ExecuteNonQuery("ALTER DATABASE [" & Replace(DatabaseName, "]", "]]") & "] SET CURSOR_CLOSE_ON_COMMIT " & value.ToString & " WITH ROLLBACK IMMEDIATE", 6000, "", Nothing)
                Server.Audit("Database Properties", "Change database property [CloseCursorsOnCommit]", "Database CloseCursorsOnCommit changed to [" & value.ToString & "]", DatabaseName, "")
            End If
            m_enuCloseCursorsOnCommit = value
        End Set
    End Property

    ''' <summary>
    ''' The only application option typed as CursorEnum rather than OnOffEnum. It is read from
    ''' IsLocalCursorsDefault.
    ''' </summary>
    <System.ComponentModel.Category("Application Properties")> _
    <System.ComponentModel.Description("Cursor declarations default to LOCAL." & vbNewLine & _
                                       "UNKNOWN = failed to retrieve property value")> _
    Public Overridable Property LocalCursorDefault() As CursorEnum
        Get
            Return m_enuLocalCursorDefault
        End Get
        Set(ByVal value As CursorEnum)
            If Not Server Is Nothing And DatabaseName <> "" AndAlso m_enuLocalCursorDefault <> value Then
                If IsRule = False Then Server.ValidateSecurity(PrivilegesBASE.PrivilegesEnum.DatabaseController, True)
                ' GLOBAL or LOCAL is sent after CURSOR_DEFAULT. For example, LOCAL produces ALTER
                ' DATABASE [name] SET CURSOR_DEFAULT LOCAL WITH ROLLBACK IMMEDIATE.
                Server.Query.ExecuteNonQuery("ALTER DATABASE [" & Replace(DatabaseName, "]", "]]") & "] SET CURSOR_DEFAULT " & value.ToString & " WITH ROLLBACK IMMEDIATE", 6000, "", Nothing)
                Server.Audit("Database Properties", "Change database property [LocalCursorDefault]", "Database LocalCursorDefault changed to [" & value.ToString & "]", DatabaseName, "")
            End If
            m_enuLocalCursorDefault = value
        End Set
    End Property

    ''' <summary>
    ''' Read from IsAnsiNullDefault, and written with the ANSI_NULL_DEFAULT keyword.
    ''' </summary>
    <System.ComponentModel.Category("Application Properties")> _
    <System.ComponentModel.Description("Database follows SQL-92 rules for allowing null values." & vbNewLine & _
                                       "UNKNOWN = failed to retrieve property value")> _
    Public Overridable Property AnsiNullDefault() As OnOffEnum
        Get
            Return m_enuAnsiNullDefault
        End Get
        Set(ByVal value As OnOffEnum)
            If Not Server Is Nothing And DatabaseName <> "" AndAlso m_enuAnsiNullDefault <> value Then
                If IsRule = False Then Server.ValidateSecurity(PrivilegesBASE.PrivilegesEnum.DatabaseController, True)
                Server.Query.ExecuteNonQuery("ALTER DATABASE [" & Replace(DatabaseName, "]", "]]") & "] SET ANSI_NULL_DEFAULT " & value.ToString & " WITH ROLLBACK IMMEDIATE", 6000, "", Nothing)
                Server.Audit("Database Properties", "Change database property [AnsiNullDefault]", "Database AnsiNullDefault changed to [" & value.ToString & "]", DatabaseName, "")
            End If
            m_enuAnsiNullDefault = value
        End Set
    End Property

    ''' <summary>
    ''' Read from IsAnsiNullsEnabled, and written with the ANSI_NULLS keyword.
    ''' </summary>
    <System.ComponentModel.Category("Application Properties")> _
    <System.ComponentModel.Description("All comparisons to a null evaluate to unknown." & vbNewLine & _
                                       "UNKNOWN = failed to retrieve property value")> _
    Public Overridable Property AnsiNullsEnabled() As OnOffEnum
        Get
            Return m_enuAnsiNullsEnabled
        End Get
        Set(ByVal value As OnOffEnum)
            If Not Server Is Nothing And DatabaseName <> "" AndAlso m_enuAnsiNullsEnabled <> value Then
                If IsRule = False Then Server.ValidateSecurity(PrivilegesBASE.PrivilegesEnum.DatabaseController, True)
                Server.Query.ExecuteNonQuery("ALTER DATABASE [" & Replace(DatabaseName, "]", "]]") & "] SET ANSI_NULLS " & value.ToString & " WITH ROLLBACK IMMEDIATE", 6000, "", Nothing)
                Server.Audit("Database Properties", "Change database property [AnsiNullsEnabled]", "Database AnsiNullsEnabled changed to [" & value.ToString & "]", DatabaseName, "")
            End If
            m_enuAnsiNullsEnabled = value
        End Set
    End Property

    ''' <summary>
    ''' Read from IsAnsiPaddingEnabled, and written with the ANSI_PADDING keyword.
    ''' </summary>
    <System.ComponentModel.Category("Application Properties")> _
    <System.ComponentModel.Description("Strings are padded to the same length before comparison or insert." & vbNewLine & _
                                       "UNKNOWN = failed to retrieve property value")> _
    Public Overridable Property AnsiPaddingEnabled() As OnOffEnum
        Get
            Return m_enuAnsiPaddingEnabled
        End Get
        Set(ByVal value As OnOffEnum)
            If Not Server Is Nothing And DatabaseName <> "" AndAlso m_enuAnsiPaddingEnabled <> value Then
                If IsRule = False Then Server.ValidateSecurity(PrivilegesBASE.PrivilegesEnum.DatabaseController, True)
                Server.Query.ExecuteNonQuery("ALTER DATABASE [" & Replace(DatabaseName, "]", "]]") & "] SET ANSI_PADDING " & value.ToString & " WITH ROLLBACK IMMEDIATE", 6000, "", Nothing)
                Server.Audit("Database Properties", "Change database property [AnsiPaddingEnabled]", "Database AnsiPaddingEnabled changed to [" & value.ToString & "]", DatabaseName, "")
            End If
            m_enuAnsiPaddingEnabled = value
        End Set
    End Property

    ''' <summary>
    ''' Read from IsAnsiWarningsEnabled, and written with the ANSI_WARNINGS keyword.
    ''' </summary>
    <System.ComponentModel.Category("Application Properties")> _
    <System.ComponentModel.Description("Error or warning messages are issued when standard error conditions occur." & vbNewLine & _
                                       "UNKNOWN = failed to retrieve property value")> _
    Public Overridable Property AnsiWarningsEnabled() As OnOffEnum
        Get
            Return m_enuAnsiWarningsEnabled
        End Get
        Set(ByVal value As OnOffEnum)
            If Not Server Is Nothing And DatabaseName <> "" AndAlso m_enuAnsiWarningsEnabled <> value Then
                If IsRule = False Then Server.ValidateSecurity(PrivilegesBASE.PrivilegesEnum.DatabaseController, True)
                Server.Query.ExecuteNonQuery("ALTER DATABASE [" & Replace(DatabaseName, "]", "]]") & "] SET ANSI_WARNINGS " & value.ToString & " WITH ROLLBACK IMMEDIATE", 6000, "", Nothing)
                Server.Audit("Database Properties", "Change database property [AnsiWarningsEnabled]", "Database AnsiWarningsEnabled changed to [" & value.ToString & "]", DatabaseName, "")
            End If
            m_enuAnsiWarningsEnabled = value
        End Set
    End Property

    ''' <summary>
    ''' Read from IsArithmeticAbortEnabled, but written with the shorter T-SQL keyword ARITHABORT.
    ''' </summary>
    <System.ComponentModel.Category("Application Properties")> _
    <System.ComponentModel.Description("Queries are terminated when an overflow or divide-by-zero error occurs during query execution." & vbNewLine & _
                                       "UNKNOWN = failed to retrieve property value")> _
    Public Overridable Property ArithmeticAbortEnabled() As OnOffEnum
        Get
            Return m_enuArithmeticAbortEnabled
        End Get
        Set(ByVal value As OnOffEnum)
            If Not Server Is Nothing And DatabaseName <> "" AndAlso m_enuArithmeticAbortEnabled <> value Then
                If IsRule = False Then Server.ValidateSecurity(PrivilegesBASE.PrivilegesEnum.DatabaseController, True)
                ' The T-SQL keyword differs from the property name, but the audit text below
                ' records the property name ArithmeticAbortEnabled.
                Server.Query.ExecuteNonQuery("ALTER DATABASE [" & Replace(DatabaseName, "]", "]]") & "] SET ARITHABORT " & value.ToString & " WITH ROLLBACK IMMEDIATE", 6000, "", Nothing)
                Server.Audit("Database Properties", "Change database property [ArithmeticAbortEnabled]", "Database ArithmeticAbortEnabled changed to [" & value.ToString & "]", DatabaseName, "")
            End If
            m_enuArithmeticAbortEnabled = value
        End Set
    End Property

    ''' <summary>
    ''' Read from IsNullConcat, and written with the CONCAT_NULL_YIELDS_NULL keyword.
    ''' </summary>
    <System.ComponentModel.Category("Application Properties")> _
    <System.ComponentModel.Description("Null concatenation operand yields NULL." & vbNewLine & _
                                       "UNKNOWN = failed to retrieve property value")> _
    Public Overridable Property NullConcat() As OnOffEnum
        Get
            Return m_enuNullConcat
        End Get
        Set(ByVal value As OnOffEnum)
            If Not Server Is Nothing And DatabaseName <> "" AndAlso m_enuNullConcat <> value Then
                If IsRule = False Then Server.ValidateSecurity(PrivilegesBASE.PrivilegesEnum.DatabaseController, True)
                ' Setting ON sends SET CONCAT_NULL_YIELDS_NULL ON. The audit entry names the
                ' change NullConcat rather than the T-SQL option.
                Server.Query.ExecuteNonQuery("ALTER DATABASE [" & Replace(DatabaseName, "]", "]]") & "] SET CONCAT_NULL_YIELDS_NULL " & value.ToString & " WITH ROLLBACK IMMEDIATE", 6000, "", Nothing)
                Server.Audit("Database Properties", "Change database property [NullConcat]", "Database NullConcat changed to [" & value.ToString & "]", DatabaseName, "")
            End If
            m_enuNullConcat = value
        End Set
    End Property

    ''' <summary>
    ''' Read from IsNumericRoundAbortEnabled, and written with the NUMERIC_ROUNDABORT keyword.
    ''' </summary>
    <System.ComponentModel.Category("Application Properties")> _
    <System.ComponentModel.Description("Errors are generated when loss of precision occurs in expressions." & vbNewLine & _
                                       "UNKNOWN = failed to retrieve property value")> _
    Public Overridable Property NumericRoundAbortEnabled() As OnOffEnum
        Get
            Return m_enuNumericRoundAbortEnabled
        End Get
        Set(ByVal value As OnOffEnum)
            If Not Server Is Nothing And DatabaseName <> "" AndAlso m_enuNumericRoundAbortEnabled <> value Then
                If IsRule = False Then Server.ValidateSecurity(PrivilegesBASE.PrivilegesEnum.DatabaseController, True)
                Server.Query.ExecuteNonQuery("ALTER DATABASE [" & Replace(DatabaseName, "]", "]]") & "] SET NUMERIC_ROUNDABORT " & value.ToString & " WITH ROLLBACK IMMEDIATE", 6000, "", Nothing)
                Server.Audit("Database Properties", "Change database property [NumericRoundAbortEnabled]", "Database NumericRoundAbortEnabled changed to [" & value.ToString & "]", DatabaseName, "")
            End If
            m_enuNumericRoundAbortEnabled = value
        End Set
    End Property

    ''' <summary>
    ''' Read from IsQuotedIdentifiersEnabled, and written with the singular QUOTED_IDENTIFIER
    ''' keyword.
    ''' </summary>
    <System.ComponentModel.Category("Application Properties")> _
    <System.ComponentModel.Description("Double quotation marks can be used on identifiers." & vbNewLine & _
                                       "UNKNOWN = failed to retrieve property value")> _
    Public Overridable Property QuotedIdentifiersEnabled() As OnOffEnum
        Get
            Return m_enuQuotedIdentifiersEnabled
        End Get
        Set(ByVal value As OnOffEnum)
            If Not Server Is Nothing And DatabaseName <> "" AndAlso m_enuQuotedIdentifiersEnabled <> value Then
                If IsRule = False Then Server.ValidateSecurity(PrivilegesBASE.PrivilegesEnum.DatabaseController, True)
                ' Like every setter here, the statement text is rebuilt on each call from the
                ' current DatabaseName, with closing brackets doubled.
                Server.Query.ExecuteNonQuery("ALTER DATABASE [" & Replace(DatabaseName, "]", "]]") & "] SET QUOTED_IDENTIFIER " & value.ToString & " WITH ROLLBACK IMMEDIATE", 6000, "", Nothing)
                Server.Audit("Database Properties", "Change database property [QuotedIdentifiersEnabled]", "Database QuotedIdentifiersEnabled changed to [" & value.ToString & "]", DatabaseName, "")
            End If
            ' The last setter follows the same rule as the rest: the field changes only after the
            ' guarded server work finishes, or straight away for an unconnected instance.
            m_enuQuotedIdentifiersEnabled = value
        End Set
    End Property

#End Region

#End Region

End Class
