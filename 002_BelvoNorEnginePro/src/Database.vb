' Extends the base database object with SQLManage features: remarks kept in the sqlmanage
' ET_DATABASE_DETAILS table, a status derived from the highest active alert, attachment of
' maintenance rules, and builders for backup folders and maintenance command text. Remarks and
' alert severity are cached in paired value/flag fields. Each flag is set only after a successful
' query or by its Set...Cache method, so a failed read is retried on the next access. Every
' mutating member except FixDatabaseUser calls Server.ValidateSecurity first. Some also check
' activation when not running on the SQLManage server. Most collection properties build a new
' object on every access, while Cache is created once and reused.
Imports BelvoNor.Engine.Base

Partial Public Class Database
    Inherits DatabaseBASE

#Region "Constructor"
    ''' <summary>
    ''' Passes the server and name straight to the base. The Server property below casts the stored
    ''' server with CType, which throws InvalidCastException if it is some other SQLServerBASE type.
    ''' </summary>
    Public Sub New(ByRef objServer As SQLServerBASE, ByVal strDatabaseName As String)
        MyBase.New(objServer, strDatabaseName)
    End Sub
#End Region 'Constructor

#Region "Public Members"
    ''' <summary>
    ''' Shadows hides the base property with a typed version, so code using Database sees SQLServer
    ''' members such as Query and SQLManage. Code holding a DatabaseBASE reference still gets the
    ''' base property.
    ''' </summary>
    Public Shadows ReadOnly Property Server() As SQLServer
        Get
            Return CType(MyBase.Server, SQLServer)
        End Get
    End Property

    ''' <summary>
    ''' Maps the database's highest active alert severity to a server-style status. Any severity
    ''' value outside the listed cases, or any exception, gives Disconnected.
    ''' </summary>
    Public ReadOnly Property CurrentStatus() As SQLServerBASE.CurrentStatusEnum
        Get
            Try
                Dim enuAlertSeverity As Alert.AlertSeverityEnum = Me.AlertSeverity
                ' AlertSeverity leaves m_bolAlertSeverityCache False when its query fails. The
                ' flag, not the severity returned on failure (INFORMATION), therefore tells
                ' whether the value is real, and a failed read shows as Disconnected rather than
                ' OK.
                If Not m_bolAlertSeverityCache Then Return SQLServerBASE.CurrentStatusEnum.Disconnected

                Select Case enuAlertSeverity
                    Case Alert.AlertSeverityEnum.INFORMATION, Alert.AlertSeverityEnum.SUCCEEDED
                        Return SQLServerBASE.CurrentStatusEnum.OK
                    Case Alert.AlertSeverityEnum.WARNING
                        Return SQLServerBASE.CurrentStatusEnum.WARNING
                    Case Alert.AlertSeverityEnum.ERROR
                        Return SQLServerBASE.CurrentStatusEnum.[Error]
                    Case Else
                        Return SQLServerBASE.CurrentStatusEnum.Disconnected
                End Select
            Catch ex As Exception
                Return SQLServerBASE.CurrentStatusEnum.Disconnected
            End Try
        End Get
    End Property

    ''' <summary>
    ''' Remarks value and its validity flag. The flag becomes True only after a successful read or a
    ''' call to SetRemarksCache.
    ''' </summary>
    Private m_strRemarks As String
    Private m_bolRemarksCache As Boolean
    Public Property Remarks() As String
        Get
            If Not m_bolRemarksCache Then
                Try
                    ' Reads the first remarks row for this database, with "" as the
                    ' IgnoreNullString fallback. Doubling single quotes keeps the name inside the
                    ' N'...' literal: Sales'24 is sent as N'Sales''24'.
                    m_strRemarks = IgnoreNullString(Server.Query.ExecuteScalar(String.Concat("SELECT TOP 1 [remarks] FROM sqlmanage..ET_DATABASE_DETAILS WHERE database_name = N'", Replace(Name, "'", "''"), "'")), "")
                    m_bolRemarksCache = True
                Catch ex As Exception
                    ' On failure the flag stays False, so the next get queries again instead of
                    ' keeping the empty text.
                    m_strRemarks = ""
                    'Error ignored
                End Try
            End If

            Return m_strRemarks
        End Get
        Set(ByVal strRemarks As String)
            ' The privilege check runs before the activation check, so a caller without DatabaseController
            ' rights fails before activation is looked at. The activation check is skipped on the
            ' SQLManage server itself.
            Me.Server.ValidateSecurity(PrivilegesBASE.PrivilegesEnum.DatabaseController, True)
            If Not Me.Server.SQLManage.IsSQLManageServer AndAlso Not Me.Server.SQLManage.Activation.Valid Then Throw New Exception(String.Concat("Activation error: ", CStr(Me.Server.SQLManage.Activation.Message)))

            Dim strSQLCd As String = ""
            ' Upsert in one batch: it updates this database's row if one exists and inserts it
            ' otherwise. The new text is trimmed and has its single quotes doubled, and the name
            ' is escaped the same way in all three places it appears.
            strSQLCd = String.Concat("IF EXISTS (SELECT database_name FROM sqlmanage..ET_DATABASE_DETAILS WHERE database_name = N'", Replace(Name, "'", "''"), "') BEGIN UPDATE sqlmanage..ET_DATABASE_DETAILS SET remarks = N'", Replace(Trim(strRemarks), "'", "''"), "' WHERE database_name = N'", Replace(Name, "'", "''"), "' END ELSE BEGIN INSERT INTO sqlmanage..ET_DATABASE_DETAILS (database_name, remarks) VALUES (N'", Replace(Name, "'", "''"), "', N'", Replace(Trim(strRemarks), "'", "''"), "') END")

            Me.Server.Query.ExecuteNonQuery(strSQLCd)
            ' Stores the untrimmed argument but clears the flag. The next get therefore re-reads
            ' the trimmed value actually saved in the table.
            m_strRemarks = strRemarks
            m_bolRemarksCache = False
        End Set
    End Property

    ''' <summary>
    ''' Fills the remarks cache without a query. The next Remarks get returns strRemarks, until the
    ''' setter clears the flag.
    ''' </summary>
    Public Sub SetRemarksCache(ByVal strRemarks As String)
        m_strRemarks = strRemarks
        m_bolRemarksCache = True
    End Sub

    Public ReadOnly Property PointOfTimeAvailability() As DataTable
        Get
            Try
                ' Runs the EP_POT_AVAILABLE procedure for this database. Any exception gives an
                ' empty DataTable, so callers get an empty table instead of an exception.
                Return Me.Server.Query.ExecuteDataSelect(String.Concat("EXEC sqlmanage..EP_POT_AVAILABLE @DB_NAME = N'", Replace(Name, "'", "''"), "'"), 60, "", True, Nothing)
            Catch ex As Exception
                Return New DataTable
            End Try
        End Get
    End Property

    Public ReadOnly Property ActiveAlerts() As ActiveAlertCollection
        Get
            ' Builds a new collection on every access, scoped to this server and database name.
            Return New ActiveAlertCollection(Server, Name, False, "", -1, -1)
        End Get
    End Property
#End Region 'Public Members

#Region "Maintenance - Rule Attachment"
    ''' <summary>
    ''' Default property, so db(category) works. Each use builds a fresh attachment collection for
    ''' this server, database and category, which is why the methods below call it once per rule.
    ''' </summary>
    Default Public ReadOnly Property RuleAttachment(ByVal enuRuleCategory As MaintenanceRule.RuleCategoryEnum) As MaintenanceRuleAttachCollection
        Get
            Return New MaintenanceRuleAttachCollection(Server, Me.Server.Name, Me.Name, enuRuleCategory)
        End Get
    End Property

    ''' <summary>
    ''' Picks default rules by data size, recovery model, updateability and user access. The
    ''' privilege check sits outside the Try, so a missing MaintenanceController right always
    ''' throws, whatever bolThrowExceptionOnFailure says. Failures inside the Try are swallowed
    ''' unless that flag is True, and rules attached before a failure stay attached.
    ''' </summary>
    Public Sub ApplyDefaultMaintenanceSuite(Optional ByVal bolThrowExceptionOnFailure As Boolean = False)
        Server.ValidateSecurity(PrivilegesBASE.PrivilegesEnum.MaintenanceController, True)

        Try
            ' All inputs are read once, up front and inside the Try, so a failure while reading
            ' them also follows the bolThrowExceptionOnFailure rule.
            Dim bolSB1Db As Boolean = Me.IsSB1Db
            Dim enuDatabaseRecovery As Base.DatabasePropertiesBASE.RecoveryModelEnum = Properties.Recovery
            Dim enuDatabaseUpdateability As Base.DatabasePropertiesBASE.UpdateabilityEnum = Properties.Updateability
            Dim enuDatabaseUserAccess As Base.DatabasePropertiesBASE.UserAccessEnum = Properties.UserAccess

            Dim lngDbSize As Long = Me.DataSize

            ' Smallest tier. The properties rule is attached only for Simple or Full recovery; any
            ' other model gets no properties rule but still gets the backup and optimization
            ' rules. Every rule comes from the SQLManage server's default settings, not from this
            ' database's own server.
            If lngDbSize < SizeGB(8) Then
                Select Case enuDatabaseRecovery
                    Case Base.DatabasePropertiesBASE.RecoveryModelEnum.Simple
                        RuleAttachment(MaintenanceRule.RuleCategoryEnum.Properties).Attach(Server.ServerCollection.SqlManageServer.SQLManage.Settings.DefaultRules.RulePropertiesSimple)
                    Case Base.DatabasePropertiesBASE.RecoveryModelEnum.Full
                        RuleAttachment(MaintenanceRule.RuleCategoryEnum.Properties).Attach(Server.ServerCollection.SqlManageServer.SQLManage.Settings.DefaultRules.RulePropertiesFull)
                End Select

                ' Example: a Full-recovery database below SizeGB(8) gets RulePropertiesFull,
                ' RuleBackupDataDaily, RuleBackupLogDaily and the three weekly optimization rules.
                ' It gets RuleStatisticsDaily only if IsSB1Db is True.
                RuleAttachment(MaintenanceRule.RuleCategoryEnum.Backup).Attach(Server.ServerCollection.SqlManageServer.SQLManage.Settings.DefaultRules.RuleBackupDataDaily)
                ' Every model other than Simple gets RuleBackupLogDaily here. Simple recovery gets
                ' RuleBackupDiffDaily.
                If enuDatabaseRecovery <> Base.DatabasePropertiesBASE.RecoveryModelEnum.Simple Then
                    RuleAttachment(MaintenanceRule.RuleCategoryEnum.Backup).Attach(Server.ServerCollection.SqlManageServer.SQLManage.Settings.DefaultRules.RuleBackupLogDaily)
                Else
                    RuleAttachment(MaintenanceRule.RuleCategoryEnum.Backup).Attach(Server.ServerCollection.SqlManageServer.SQLManage.Settings.DefaultRules.RuleBackupDiffDaily)
                End If

                RuleAttachment(MaintenanceRule.RuleCategoryEnum.Optimization).Attach(Server.ServerCollection.SqlManageServer.SQLManage.Settings.DefaultRules.RuleShrinkWeekly)
                RuleAttachment(MaintenanceRule.RuleCategoryEnum.Optimization).Attach(Server.ServerCollection.SqlManageServer.SQLManage.Settings.DefaultRules.RuleReindexWeekly)
                RuleAttachment(MaintenanceRule.RuleCategoryEnum.Optimization).Attach(Server.ServerCollection.SqlManageServer.SQLManage.Settings.DefaultRules.RuleIntegrityWeekly)

                If bolSB1Db Then
                    RuleAttachment(MaintenanceRule.RuleCategoryEnum.Optimization).Attach(Server.ServerCollection.SqlManageServer.SQLManage.Settings.DefaultRules.RuleStatisticsDaily)
                End If
            ElseIf lngDbSize >= SizeGB(8) And lngDbSize < SizeGB(15) Then
                ' Here the properties rule also needs a read-write, multi-user database. A
                ' Full-recovery database that is read-only or single-user gets no properties rule
                ' but still gets every backup and optimization rule below.
                If enuDatabaseRecovery = Base.DatabasePropertiesBASE.RecoveryModelEnum.Simple And enuDatabaseUpdateability = Base.DatabasePropertiesBASE.UpdateabilityEnum.Read_Write And enuDatabaseUserAccess = Base.DatabasePropertiesBASE.UserAccessEnum.Multi_User Then
                    RuleAttachment(MaintenanceRule.RuleCategoryEnum.Properties).Attach(Server.ServerCollection.SqlManageServer.SQLManage.Settings.DefaultRules.RulePropertiesSimple)
                ElseIf enuDatabaseRecovery = Base.DatabasePropertiesBASE.RecoveryModelEnum.Full And enuDatabaseUpdateability = Base.DatabasePropertiesBASE.UpdateabilityEnum.Read_Write And enuDatabaseUserAccess = Base.DatabasePropertiesBASE.UserAccessEnum.Multi_User Then
                    RuleAttachment(MaintenanceRule.RuleCategoryEnum.Properties).Attach(Server.ServerCollection.SqlManageServer.SQLManage.Settings.DefaultRules.RulePropertiesFull)
                End If

                ' Data backups drop to weekly and RuleBackupDiffDailyOnce is added. A
                ' Simple-recovery database in this tier therefore gets both
                ' RuleBackupDiffDailyOnce and RuleBackupDiffDaily.
                RuleAttachment(MaintenanceRule.RuleCategoryEnum.Backup).Attach(Server.ServerCollection.SqlManageServer.SQLManage.Settings.DefaultRules.RuleBackupDataWeekly)
                RuleAttachment(MaintenanceRule.RuleCategoryEnum.Backup).Attach(Server.ServerCollection.SqlManageServer.SQLManage.Settings.DefaultRules.RuleBackupDiffDailyOnce)
                If enuDatabaseRecovery <> Base.DatabasePropertiesBASE.RecoveryModelEnum.Simple Then
                    RuleAttachment(MaintenanceRule.RuleCategoryEnum.Backup).Attach(Server.ServerCollection.SqlManageServer.SQLManage.Settings.DefaultRules.RuleBackupLogDaily)
                Else
                    RuleAttachment(MaintenanceRule.RuleCategoryEnum.Backup).Attach(Server.ServerCollection.SqlManageServer.SQLManage.Settings.DefaultRules.RuleBackupDiffDaily)
                End If

                RuleAttachment(MaintenanceRule.RuleCategoryEnum.Optimization).Attach(Server.ServerCollection.SqlManageServer.SQLManage.Settings.DefaultRules.RuleShrinkWeekly)
                RuleAttachment(MaintenanceRule.RuleCategoryEnum.Optimization).Attach(Server.ServerCollection.SqlManageServer.SQLManage.Settings.DefaultRules.RuleReindexWeekly)
                RuleAttachment(MaintenanceRule.RuleCategoryEnum.Optimization).Attach(Server.ServerCollection.SqlManageServer.SQLManage.Settings.DefaultRules.RuleIntegrityWeekly)

                If bolSB1Db Then
                    RuleAttachment(MaintenanceRule.RuleCategoryEnum.Optimization).Attach(Server.ServerCollection.SqlManageServer.SQLManage.Settings.DefaultRules.RuleStatisticsDaily)
                End If

            ElseIf lngDbSize >= SizeGB(15) Then
                ' Largest tier, SizeGB(15) and up. It gets no properties rule, no backup rule and
                ' no integrity check: only shrink, reindex and, when IsSB1Db is True, statistics.
                RuleAttachment(MaintenanceRule.RuleCategoryEnum.Optimization).Attach(Server.ServerCollection.SqlManageServer.SQLManage.Settings.DefaultRules.RuleShrinkWeekly)
                RuleAttachment(MaintenanceRule.RuleCategoryEnum.Optimization).Attach(Server.ServerCollection.SqlManageServer.SQLManage.Settings.DefaultRules.RuleReindexWeekly)

                If bolSB1Db Then
                    RuleAttachment(MaintenanceRule.RuleCategoryEnum.Optimization).Attach(Server.ServerCollection.SqlManageServer.SQLManage.Settings.DefaultRules.RuleStatisticsDaily)
                End If
            End If
        Catch ex As Exception
            If bolThrowExceptionOnFailure Then Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Attaches each rule listed for strMaintenanceSuiteName in ET_RULES_SUITE, with the same
    ''' privilege-before-Try rule as above. Rows are handled in result order, and the first failure
    ''' stops the loop while earlier attachments remain. A suite name with no rows attaches nothing.
    ''' </summary>
    Public Sub ApplyMaintenanceSuite(ByVal strMaintenanceSuiteName As String, Optional ByVal bolThrowExceptionOnFailure As Boolean = False)
        Server.ValidateSecurity(PrivilegesBASE.PrivilegesEnum.MaintenanceController, True)

        Try
            Dim drRow As DataRow
            For Each drRow In Server.Query.ExecuteDataSelect(String.Concat("SELECT [rule_category], [rule_name] FROM sqlmanage..ET_RULES_SUITE WHERE [suite_name] = N'", Replace(strMaintenanceSuiteName, "'", "''"), "'")).Rows
                ' Rows that give "" for the name or -1 for the category, the fallbacks passed to
                ' the IgnoreNull helpers, are skipped. Example: a row (2, "NightlyBackup") becomes
                ' RuleAttachment(CType(2, RuleCategoryEnum)).Attach("NightlyBackup").
                If Not IgnoreNullString(drRow("rule_name"), "") = "" And Not IgnoreNullInteger(drRow("rule_category"), -1) = -1 Then
                    RuleAttachment(CType(IgnoreNullInteger(drRow("rule_category"), -1), MaintenanceRule.RuleCategoryEnum)).Attach(IgnoreNullString(drRow("rule_name"), ""))
                End If
            Next
        Catch ex As Exception
            If bolThrowExceptionOnFailure Then Throw ex
        End Try
    End Sub

#End Region 'Maintenance - Rule Attachment

#Region "Maintenance - Restore / Fix"
    ''' <summary>
    ''' Flag this class never computes: it starts False and holds whatever a caller last assigned.
    ''' </summary>
    Private m_bolHasAttachments As Boolean
    Public Property HasAttachments() As Boolean
        Get
            Return m_bolHasAttachments
        End Get
        Set(ByVal bolHasAttachments As Boolean)
            m_bolHasAttachments = bolHasAttachments
        End Set
    End Property

    ''' <summary>
    ''' Ignores objParam and runs the parameterless overload, including its privilege check.
    ''' </summary>
    Public Sub RemoveAllDatabaseAlerts(ByVal objParam As Object)
        RemoveAllDatabaseAlerts()
    End Sub

    Public Sub RemoveAllDatabaseAlerts()
        Server.ValidateSecurity(PrivilegesBASE.PrivilegesEnum.NotificationController, True)
        ' Deletes the alert configuration rows for this database, where applies_to holds the
        ' DATABASE enum value as an integer. Rows in ET_ALERTS, which AlertSeverity reads, are not
        ' touched, and the cached severity is not cleared.
        Me.Server.Query.ExecuteNonQuery(String.Concat("DELETE sqlmanage..ET_ALERTS_CFG WHERE applies_to = ", CType(CustomAlertDefinition.AlertAppliesToEnum.DATABASE, Integer), " AND applies_to_name = N'", Replace(Name, "'", "''"), "'"))
    End Sub

    ''' <summary>
    ''' Needs DatabaseAdministrator rights and, except on the SQLManage server, a valid activation.
    ''' Either failure throws before the base class does any work.
    ''' </summary>
    Public Overrides Sub CloseUnfinishedRestore()
        Server.ValidateSecurity(PrivilegesBASE.PrivilegesEnum.DatabaseAdministrator, True)
        If Not Me.Server.SQLManage.IsSQLManageServer AndAlso Not Me.Server.SQLManage.Activation.Valid Then Throw New Exception(String.Concat("Activation key is invalid (", CStr(Me.Server.SQLManage.Activation.Message), ")"))
        MyBase.CloseUnfinishedRestore()
    End Sub

    Public Overrides Function FixDatabaseUser(ByVal strUserName As String) As Boolean
        ' Only the activation check guards this override; no privilege is validated here before
        ' the base call. On failure the activation message is appended to the exception text.
        If Not Me.Server.SQLManage.IsSQLManageServer AndAlso Not Me.Server.SQLManage.Activation.Valid Then Throw New Exception("Activation error: " & Me.Server.SQLManage.Activation.Message)

        Return MyBase.FixDatabaseUser(strUserName)
    End Function

#End Region

#Region "Status"
    ''' <summary>
    ''' Cached severity and its flag. The flag is set by a successful query or by
    ''' SetAlertSeverityCache, and is cleared only by AlertSeverityCacheClear. Once cached, the
    ''' value stays the same until cleared.
    ''' </summary>
    Private m_enuAlertSeverity As Alert.AlertSeverityEnum
    Private m_bolAlertSeverityCache As Boolean
    Public ReadOnly Property AlertSeverity() As Alert.AlertSeverityEnum
        Get
            If Not m_bolAlertSeverityCache Then
                Try
                    ' TOP 1 with ORDER BY severity DESC picks the highest severity among this
                    ' database's active alerts. The returned value is cast straight to
                    ' AlertSeverityEnum.
                    m_enuAlertSeverity = CType(Server.Query.ExecuteScalar(String.Concat("SELECT TOP 1 [severity] FROM sqlmanage..ET_ALERTS WHERE applies_to = ", CType(CustomAlertDefinition.AlertAppliesToEnum.DATABASE, Integer), " AND applies_to_name = N'", Replace(Name, "'", "''"), "' AND current_status = ", CType(Alert.AlertStatusEnum.ACTIVE, Integer), " ORDER BY severity DESC"), 60, True, "", True, Nothing), Alert.AlertSeverityEnum)
                    m_bolAlertSeverityCache = True
                Catch ex As Exception
                    ' On failure the severity reads as INFORMATION but the flag stays False.
                    ' CurrentStatus treats this as Disconnected, and the next get retries the
                    ' query.
                    m_enuAlertSeverity = Alert.AlertSeverityEnum.INFORMATION
                End Try
            End If

            Return m_enuAlertSeverity
        End Get
    End Property

    ''' <summary>
    ''' Presets the severity so AlertSeverity and CurrentStatus answer without a query.
    ''' </summary>
    Public Sub SetAlertSeverityCache(ByVal enuAlertSeverity As Alert.AlertSeverityEnum)
        Me.m_enuAlertSeverity = enuAlertSeverity
        Me.m_bolAlertSeverityCache = True
    End Sub

    ''' <summary>
    ''' Forces the next AlertSeverity read to query again. DatabaseCache.UpdateCacheStatus calls
    ''' this before reading CurrentStatus.
    ''' </summary>
    Public Sub AlertSeverityCacheClear()
        Me.m_bolAlertSeverityCache = False
    End Sub

    Public ReadOnly Property StatusActiveAlerts() As SQLServer.ServerStatusActiveAlerts
        Get
            Return New SQLServer.ServerStatusActiveAlerts(Server, Name)
        End Get
    End Property
#End Region 'Status

#Region "Backup / Restore / Shrink / Reindex / Integrity Check"
    ''' <summary>
    ''' Resolves the data, log and differential backup folders for one database from the server's
    ''' advanced settings, once, when the object is built. The paths do not follow later changes to
    ''' those settings.
    ''' </summary>
    Public Class DefaultBackupFolder
        Private m_objServer As SQLServer
        Private m_strDatabaseName As String

        Private m_strDataFolder As String
        Private m_strLogFolder As String
        Private m_strDiffFolder As String
        Private m_bolUnc As Boolean

        Public Sub New(ByRef objServer As SQLServer, ByVal strDatabaseName As String, ByVal bolUnc As Boolean)
            Me.m_objServer = objServer
            Me.m_strDatabaseName = strDatabaseName
            Me.m_bolUnc = bolUnc

            GetInformation()
        End Sub

        ''' <summary>
        ''' Builds the base folder, then appends optional server and database subfolders, then
        ''' per-type or date subfolders. If BackupFolderType and BackupFolderDate are both False,
        ''' Data, Log and Differential stay Nothing. If both are True, the date folders replace the
        ''' type folders.
        ''' </summary>
        Private Sub GetInformation()
            Dim strDefaultBackupFolder As String = ""
            Dim objAdvancedSettings As AdvancedSettings = Server.AdvancedSettings
            strDefaultBackupFolder = objAdvancedSettings.DefaultBackupFolder

            ' An empty setting falls back to the SQL Server default backup location. The trailing
            ' backslash makes the later Concat calls join segments correctly.
            If strDefaultBackupFolder = "" Then strDefaultBackupFolder = Me.Server.SQLDefaultBackupLocation
            If Not Right(strDefaultBackupFolder, 1) = "\" Then strDefaultBackupFolder = String.Concat(strDefaultBackupFolder, "\")
            ' Turns a drive path into an administrative share path: with MachineName SRV1,
            ' "D:\Backup\" becomes "\\SRV1\D$\Backup\". It takes the first character as the drive
            ' letter and skips the first three ("D:\"), so it expects a drive-letter path. A path
            ' already starting with \\ is left as it is.
            If m_bolUnc AndAlso Not Left(strDefaultBackupFolder, 2) = "\\" Then strDefaultBackupFolder = String.Concat("\\", Me.Server.MachineName, "\", strDefaultBackupFolder.Substring(0, 1), "$\", strDefaultBackupFolder.Substring(3, strDefaultBackupFolder.Length - 3))
            ' Example: with both subfolder options and BackupFolderType on, NameForFiles "SRV1"
            ' and database "Sales", Data becomes "\\SRV1\D$\Backup\SRV1\Sales\DATA\".
            If objAdvancedSettings.BackupFolderServer Then strDefaultBackupFolder = String.Concat(strDefaultBackupFolder, Me.Server.NameForFiles, "\")
            If objAdvancedSettings.BackupFolderDatabase Then strDefaultBackupFolder = String.Concat(strDefaultBackupFolder, Me.DatabaseName, "\")

            If objAdvancedSettings.BackupFolderType Then
                m_strDataFolder = String.Concat(strDefaultBackupFolder, "DATA\")
                m_strLogFolder = String.Concat(strDefaultBackupFolder, "LOG\")
                m_strDiffFolder = String.Concat(strDefaultBackupFolder, "DIFF\")
            End If

            If objAdvancedSettings.BackupFolderDate Then
                ' All three folders share one folder named by TranslateDateToInteger(Now), taken
                ' while the object is built.
                m_strDataFolder = String.Concat(strDefaultBackupFolder, SQLManageModule.TranslateDateToInteger(Now), "\")
                m_strLogFolder = String.Concat(strDefaultBackupFolder, SQLManageModule.TranslateDateToInteger(Now), "\")
                m_strDiffFolder = String.Concat(strDefaultBackupFolder, SQLManageModule.TranslateDateToInteger(Now), "\")
            End If
        End Sub

        ''' <summary>
        ''' The nested class's own Server, separate from Database.Server.
        ''' </summary>
        Private ReadOnly Property Server() As SQLServer
            Get
                Return m_objServer
            End Get
        End Property

        Private ReadOnly Property DatabaseName() As String
            Get
                Return m_strDatabaseName
            End Get
        End Property

        Public ReadOnly Property Data() As String
            Get
                Return m_strDataFolder
            End Get
        End Property

        Public ReadOnly Property Log() As String
            Get
                Return m_strLogFolder
            End Get
        End Property

        Public ReadOnly Property Differential() As String
            Get
                Return m_strDiffFolder
            End Get
        End Property
    End Class

    ''' <summary>
    ''' These overrides pass this database's Name, plus their own arguments unchanged, to the
    ''' matching DatabaseCommands function and return what it builds.
    ''' </summary>
    Public Overrides Function UpdateStatisticsCommand() As String
        Return DatabaseCommands.UpdateStatisticsCommand(Name)
    End Function
    Public Overrides Function BackupCommand(ByVal enuBackupType As DatabaseBASE.BackupTypeEnum, ByVal strLocation As String, ByVal intTTL As Integer, ByVal strEncryptionKey As String, ByVal strFtpLocation As String, ByVal strCopyLocation As String, ByVal bolShowProgress As Boolean, ByVal intBlockSize As Integer, ByVal intBufferCount As Integer, ByVal intMaxTransferSize As Integer, ByVal intCompressionLevel As Integer, ByVal strBackupDescription As String, ByVal intNumberOfThreads As Integer, ByVal enuBackupTo As Base.DatabaseBASE.BackupToEnum, ByVal strTsmManagementClass As String, ByVal bolIncludeDateAndTimeInName As Boolean) As String
        Return DatabaseCommands.BackupCommand(Name, enuBackupType, strLocation, intTTL, strEncryptionKey, strFtpLocation, strCopyLocation, bolShowProgress, intBlockSize, intBufferCount, intMaxTransferSize, intCompressionLevel, strBackupDescription, intNumberOfThreads, enuBackupTo, strTsmManagementClass, bolIncludeDateAndTimeInName)
    End Function
    Public Overrides Function IndexOptimizationCommand(ByVal bolWithRebuild As Boolean, ByVal intRebuildFill As Integer, ByVal bolWithSimpleRecovery As Boolean, ByVal intScanDensityMargin As Integer, ByVal bolImmediateShrinkWhenFinished As Boolean) As Object
        Return DatabaseCommands.IndexOptimizationCommand(Name, bolWithRebuild, intRebuildFill, bolWithSimpleRecovery, intScanDensityMargin, bolImmediateShrinkWhenFinished)
    End Function
    Public Overrides Function ShrinkDatabaseCommand(ByVal bolShrinkLog As Boolean, ByVal bolShrinkDatabase As Boolean, ByVal intFreeSpaceInDatabase As Integer, ByVal intDesiredLogSize As Integer) As String
        Return DatabaseCommands.ShrinkDatabaseCommand(Name, bolShrinkLog, bolShrinkDatabase, intFreeSpaceInDatabase, intDesiredLogSize)
    End Function
    Public Overrides Function IntegrityCheckCommand(ByVal enuRepairType As DatabaseBASE.IntegrityRepairType, ByVal bolWithIndex As Boolean) As String
        ' The result of DatabaseCommands.IntegrityCheckCommand is converted to String with CType
        ' here.
        Return CType(DatabaseCommands.IntegrityCheckCommand(Name, enuRepairType, bolWithIndex), String)
    End Function

    ''' <summary>
    ''' Shadows the base member and builds a new collection for the given backup set id on each
    ''' call.
    ''' </summary>
    Public Shadows Function RestoreFileList(ByVal intBackupSetId As Integer) As BackupHistoryForRestoreCollection
        Return New BackupHistoryForRestoreCollection(Server, Name, intBackupSetId)
    End Function

    Public Shadows ReadOnly Property Summary() As DatabaseSummary
        Get
            Return New DatabaseSummary(Server, Me)
        End Get
    End Property

    ''' <summary>
    ''' Always the UNC form (bolUnc True). It is built anew on each access, so the advanced settings
    ''' are read each time.
    ''' </summary>
    Public ReadOnly Property DefaultBackupFoldersRemote() As DefaultBackupFolder
        Get
            Return New DefaultBackupFolder(Server, Name, True)
        End Get
    End Property

    Private m_objDatabaseCache As DatabaseCache
    Public ReadOnly Property Cache() As DatabaseCache
        Get
            ' Created on first access and reused for the life of this Database object. Its values
            ' change only when UpdateAllCache runs.
            If m_objDatabaseCache Is Nothing Then m_objDatabaseCache = New DatabaseCache(Me)
            Return m_objDatabaseCache
        End Get
    End Property

    Public ReadOnly Property AlertCfg() As AlertCfgCategoryCollection
        Get
            ' Uses the SQLManage object of this database's own server, keyed by database name.
            Return Server.SQLManage.AlertCfgManager(Me.Name)
        End Get
    End Property

    Public ReadOnly Property AttachedNotificationRuleName() As String
        Get
            ' Searches the database-level alert rules held by the SQLManage server. It returns the
            ' first rule whose attached servers include this server (names compared through
            ' ToUpper) and whose attached databases contain this database's Name. The empty If
            ' branch skips other servers, and "" means no rule matched.
            For Each objAlertCfgRule As AlertCfgRule In Me.Server.ServerCollection.SqlManageServer.SQLManage.AlertCfgManager.AlertRules(CustomAlertDefinition.AlertAppliesToEnum.DATABASE).Values
                For Each objRuleAttachedServer As AlertRuleAttachedServer In objAlertCfgRule.AttachedServers.Values
                    If Not objRuleAttachedServer.Name.ToUpper = Me.Server.Name.ToUpper Then
                    ElseIf objRuleAttachedServer.AttachedDatabases.ContainsKey(Me.Name) Then
                        Return objAlertCfgRule.Name
                    End If
                Next
            Next
            Return ""
        End Get
    End Property
#End Region 'Backup / Restore / Shrink / Reindex / Integrity Check

End Class
